Imports System.Reflection

''' <summary>
''' Creates the main form as Sub Main does, without raising Load (the trial check stays in
''' force), and reaches its private handlers and the controls' protected event raisers.
''' </summary>
Friend Module FormDriver

    Friend ReadOnly TestFolder As String = Path.Combine(Path.GetTempPath(), "sqlquerytool-tests")

    Sub New()
        ' Keeps the favourites and connection.udl of the tests out of the user's own folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", TestFolder)
        If Directory.Exists(TestFolder) Then Directory.Delete(TestFolder, True)
        Directory.CreateDirectory(TestFolder)
    End Sub

    ''' <summary>
    ''' The form as Sub Main creates it; its Load handler is taken off, since showing the form
    ''' (as the trial check does) would raise Load and read the test runner's command line.
    ''' </summary>
    Friend Function NewForm() As SqlQueryToolForm
        Dim form As New SqlQueryToolForm
        RemoveHandler form.Load, CType([Delegate].CreateDelegate(GetType(EventHandler), form, "SqlQueryToolForm_Load"), EventHandler)
        Return form
    End Function

    Friend Function WriteTestFile(ByVal name As String, ByVal text As String) As String
        Dim file As String = Path.Combine(TestFolder, name)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    Friend Function CallMember(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim types As Type() = Array.ConvertAll(args, Function(arg) arg.GetType())
        Dim method As MethodInfo = target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic, Type.DefaultBinder, types, Nothing)
        Return method.Invoke(target, args)
    End Function

    Friend Function FieldOf(ByVal form As SqlQueryToolForm, ByVal name As String) As String
        Return CStr(GetType(SqlQueryToolForm).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form))
    End Function

End Module

''' <summary>
''' Answers the modal dialogs that a job opens, in turn, by clicking the button with the given
''' text, from a timer that ticks inside each dialog's modal loop.
''' </summary>
Friend Class DialogAnswers
    Private WithEvents m_timer As New Timer()
    Private ReadOnly m_buttons As Queue(Of String)
    Friend ReadOnly Answered As New List(Of Form)

    Friend Sub New(ByVal ParamArray buttons() As String)
        m_buttons = New Queue(Of String)(buttons)
        m_timer.Interval = 100
        m_timer.Start()
    End Sub

    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        For Each dialog As Form In Application.OpenForms
            Dim button As Button = findButton(dialog, m_buttons.Peek())
            If dialog.Modal AndAlso button IsNot Nothing Then
                m_buttons.Dequeue()
                Answered.Add(dialog)
                If m_buttons.Count = 0 Then m_timer.Stop()
                button.PerformClick()
                Return
            End If
        Next
    End Sub

    Private Shared Function findButton(ByVal parent As Control, ByVal text As String) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso Replace(child.Text, "&", "") = text Then Return CType(child, Button)
            Dim found As Button = findButton(child, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function
End Class
