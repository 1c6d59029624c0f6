''' <summary>
''' Checks the trial and About dialogs; a DialogAnswers made before each action clicks OK in the
''' modal form, and Answered shows which form opened.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub TrialCheckWithoutTrialFileShowsTrialFormAndClosesTheProgram()
        Dim form = NewForm()
        Dim answers As New DialogAnswers("OK")

        CallMember(form, "checkTrialExpiration")

        Assert.IsType(Of TrialForm)(Assert.Single(answers.Answered))
        ' Without a trial file the check also closes the main form.
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutOpensOverTheFormAndClosesWithOK()
        Dim form = NewForm()
        Dim answers As New DialogAnswers("OK")

        form.miHelpAbout.PerformClick()

        Dim about = Assert.IsType(Of AboutForm)(Assert.Single(answers.Answered))
        Assert.StartsWith("Version ", about.lblVersion.Text)
    End Sub

End Class
