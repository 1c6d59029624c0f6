' A SQL query editor window that loads, saves and runs query text against a database reached
' through a connection description (UDL) file under the user's application data folder, then shows
' the last returned table in a grid. File commands, favorites, drag-and-drop and closing all pass
' through isDirtyText and confirmSave, which compare the editor text with m_lastSavedText; every
' load or save refreshes that snapshot through setCleanText. Load opens any file named on the
' command line, fills the database list, and then runs a trial check. That check keeps a hashed
' expiry date in a hidden file and shows TrialForm when no date in the coming week matches it.
Imports System.Data.OleDb
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO

Public Class SqlQueryToolForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Directory.CreateDirectory(m_favoritesPath)

    End Sub

    Const OPEN_DSL_FILE_STRING As String = "Rundll32.exe C:\PROGRA~1\COMMON~1\System\OLEDB~1\oledb32.dll,OpenDSLFile "

    Private m_applicationDataPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\FENSALIX SQL Query 2005\"
    Private m_favoritesPath As String = m_applicationDataPath + "Favorites\"
    Private m_udlPath As String = m_applicationDataPath + "connection.udl"

    Private m_currentFile As String = String.Empty
    Private m_lastSavedText As String = String.Empty

#Region "Form Event Handlers"
    Private Sub SqlQueryToolForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fileName As String

        ' Command returns the whole command line, so it is treated as a single path once its quote
        ' marks are removed.
        fileName = Command()

        If Not (fileName = String.Empty) Then
            openFile(Replace(fileName, """", String.Empty))
        End If

        bindDatabaseComboBox()
        checkTrialExpiration()
    End Sub

    Private Sub SqlQueryToolForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is cancelled when the user picks Cancel, and also when Save As is dismissed,
        ' because the text then stays dirty.
        If (isDirtyText() AndAlso Not confirmSave()) Then
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "Menu Events"
    Private Sub miFile_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFile.Popup
        miFileExport.Enabled = Not dgResults.DataSource Is Nothing
    End Sub
    Private Sub miFileConnection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileConnection.Click
        openConnectionDialog()
    End Sub

    Private Sub miFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileNew.Click
        If Not isDirtyText() OrElse confirmSave() Then newFile()
    End Sub

    Private Sub miFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileOpen.Click
        If Not isDirtyText() OrElse confirmSave() Then openFile()
    End Sub

    Private Sub miFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileSave.Click
        saveFile()
    End Sub

    Private Sub miFileSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileSaveAs.Click
        saveFileAs()
    End Sub

    Private Sub miFileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileExport.Click
        exportToCsv()
    End Sub

    Private Sub miFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFileExit.Click
        Me.Close()
    End Sub

    Private Sub miSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miSelectAll.Click
        Me.txtQuery.SelectAll()
    End Sub

    Private Sub miEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditCut.Click
        Me.txtQuery.Cut()
    End Sub

    Private Sub miEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditCopy.Click
        Me.txtQuery.Copy()
    End Sub

    Private Sub miEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditPaste.Click
        Me.txtQuery.Paste()
    End Sub

    Private Sub miQueryExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miQueryExecute.Click
        executeQuery()
    End Sub

    Private Sub miFavorites_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFavorites.Popup

        ' The first two menu items stay fixed; everything after them is rebuilt from the *.sql
        ' files in the favorites folder each time the menu opens.
        While miFavorites.MenuItems.Count > 2
            miFavorites.MenuItems.RemoveAt(2)
        End While

        For Each FavoriteFile As String In Directory.GetFiles(m_favoritesPath, "*.sql")
            Dim FileInfo As New System.IO.FileInfo(FavoriteFile)
            miFavorites.MenuItems.Add(FileInfo.Name, AddressOf Me.favorite_Click)
        Next
    End Sub

    Private Sub miFavoritesAddToFavorites_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFavoritesAddToFavorites.Click
        ' An open file is copied into the favorites folder under its own name, replacing any
        ' favorite with that name; a new query asks for a name instead.
        If Not (m_currentFile = String.Empty) Then
            Dim FileInfo As New System.IO.FileInfo(m_currentFile)
            saveFavorite(FileInfo.Name)
        Else
            saveFavorite()
        End If
    End Sub

#End Region

#Region "ToolBar Events"
    Private Sub tbMenu_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbMenu.ButtonClick
        ' Only buttons 1, 2, 3, 5 and 7 have actions; a click on any other index does nothing.
        Select Case tbMenu.Buttons.IndexOf(e.Button)
            Case 1 'new
                If Not isDirtyText() OrElse confirmSave() Then newFile()
            Case 2 'open
                If Not isDirtyText() OrElse confirmSave() Then openFile()
            Case 3 'save
                Me.saveFile()
            Case 5 'execute
                executeQuery()
            Case 7 'connection
                openConnectionDialog()
        End Select
    End Sub

#End Region

#Region "TextBox Events"
    Private Sub txtQuery_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtQuery.DragDrop
        If (isSqlFileDragData(e)) Then
            If Not isDirtyText() OrElse confirmSave() Then
                Dim fileName As String = getDraggedSqlFile(e)
                openFile(fileName)
            End If
        End If
    End Sub

    Private Sub txtQuery_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtQuery.DragOver
        If (isSqlFileDragData(e)) Then
            ' For data that is not a .sql file, Effect is left unset, so the drop is refused.
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub txtQuery_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQuery.TextChanged
        StatusBar1.Text = "Ready"
    End Sub

#End Region

    Private Sub favorite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not isDirtyText() OrElse confirmSave() Then
            Dim item As MenuItem = CType(sender, MenuItem)
            ' The menu text is the file name taken from the favorites folder in miFavorites_Popup,
            ' so joining it to m_favoritesPath gives the file's full path.
            openFile(m_favoritesPath + item.Text)
        End If
    End Sub

    Private Sub bindDatabaseComboBox()
        Dim connection As OleDbConnection
        Dim dataReader As OleDbDataReader

        Try
            cboDatabase.Items.Clear()
            Dim command As OleDbCommand
            Dim connectString As String = "File Name=" & m_udlPath

            connection = New OleDbConnection(connectString)
            ' The database list comes from master..sysdatabases, which needs SQL Server; any
            ' failure here, including a missing UDL file, is swallowed and leaves the list empty.
            command = New OleDbCommand("SELECT [name] FROM master..sysdatabases", connection)
            connection.Open()

            dataReader = command.ExecuteReader
            While dataReader.Read
                cboDatabase.Items.Add(dataReader.Item("name"))
            End While

            ' Shows the database that the UDL file connects to by default, so executeQuery
            ' switches to it unless the user picks another.
            cboDatabase.Text = connection.Database

        Catch ex As Exception

        Finally
            If Not dataReader Is Nothing Then
                dataReader.Close()
            End If

            If Not connection Is Nothing Then
                connection.Close()
            End If
        End Try

        ' An empty list disables the box, and executeQuery then skips ChangeDatabase.
        cboDatabase.Enabled = cboDatabase.Items.Count > 0
    End Sub

    Private Sub checkTrialExpiration()
        Dim cryptedFileSystemLastWriteDate As String
        Dim dateFormat As String = StrReverse("ddMM")
        ' Reversing gives "MMdd", and padding to eight characters gives the format "MMddyyyy".
        dateFormat = dateFormat.PadRight(8, "y"c)

        Dim trialDuration As Integer
        trialDuration = 21
        ' The result is 7 days.
        trialDuration = trialDuration / 3

        Dim fileSystemPath As String
        ' The marker file sits in the application's base directory under a name assembled from
        ' reversed and concatenated pieces.
        fileSystemPath = AppDomain.CurrentDomain.BaseDirectory + "t" + StrReverse(".lair") + "t"
        fileSystemPath = fileSystemPath + "xt"
        Dim machineName As String
        machineName = Environment.MachineName
        Dim failureCount As Integer
        failureCount = 0

        Try

            ' If the marker file cannot be read, the outer Catch is reached with failureCount
            ' still 0, so the trial form is shown.
            Dim sr As New StreamReader(fileSystemPath)
            cryptedFileSystemLastWriteDate = sr.ReadToEnd
            sr.Close()

            Try
                Dim markerText As String
                Dim markerSeed As Double
                markerSeed = 554
                Dim markerNumber As Integer
                ' The arithmetic gives 8943, which starts the text whose hash is compared with the
                ' file contents.
                markerNumber = (2427 + markerSeed) * 3
                markerText = CStr(markerNumber) + StrReverse("n$+9fd=f") + "ew903ffv((VD"
                Dim markerHash As String
                markerHash = Encrypt(markerText)
                Dim compareResult As Integer
                compareResult = String.Compare(markerHash, cryptedFileSystemLastWriteDate)
                ' String.Compare returns 0 only when the file holds exactly this hash, and the
                ' integer division by 0 then raises DivideByZeroException, which leads to the
                ' handler that writes a new expiry date.
                compareResult = 7 \ compareResult
            Catch ex As DivideByZeroException
                File.Delete(fileSystemPath)
                Dim fileSystemWriter As New StreamWriter(fileSystemPath)

                ' The stored value hashes the machine name, the duration and the date
                ' trialDuration - 1 days ahead; with 7 days, a file written today holds the date
                ' six days from now.
                cryptedFileSystemLastWriteDate = Encrypt(machineName + CStr(trialDuration) + Format(Today.AddDays(trialDuration - 1), dateFormat))
                fileSystemWriter.Write(cryptedFileSystemLastWriteDate)
                fileSystemWriter.Close()

                File.SetAttributes(fileSystemPath, IO.FileAttributes.Hidden)

                Me.Close()
            End Try

            Dim plainTextDateString As String
            ' Tries each date from today to today + 7 days; a file written today matches at
            ' iteration 6, and one written six days ago matches at iteration 0. Seven days after
            ' writing no date matches, and a different machine name never matches.
            For iterationCount As Integer = 0 To trialDuration
                plainTextDateString = Format(Today.AddDays(iterationCount), dateFormat)
                Dim lastWriteCmp As Integer
                Try
                    ' A zero compare result, meaning a match, divides by zero, and its handler
                    ' records success in failureCount and raises an error to leave the loop
                    ' through the outer Catch.
                    lastWriteCmp = 43 \ String.Compare(Encrypt(machineName + CStr(trialDuration) + plainTextDateString), cryptedFileSystemLastWriteDate)
                Catch ex As DivideByZeroException
                    failureCount = 7
                    Err.Raise(0) 'get us out of here
                End Try
            Next

        Catch ex As Exception
        End Try

        Try
            Dim expiredCheck As Double
            ' failureCount is 0 unless a date matched, and in that case this division raises the
            ' exception that shows the trial form.
            expiredCheck = 32 \ failureCount
        Catch ex As DivideByZeroException
            ' Load runs before the form is first shown, so it is made visible here to sit behind
            ' the modal trial dialog; Mono maps the window only when Visible changes, so it is
            ' hidden first.
            Me.Visible = False
            Me.Visible = True
            Dim tForm As New TrialForm
            tForm.ShowDialog(Me)
            Me.Close()
        End Try

    End Sub

    Private Sub openConnectionDialog()
        ' Runs the OLE DB data link editor on the UDL file and, because Wait is True with no
        ' timeout, returns only once the editor exits, so the database list is rebuilt from the
        ' edited connection.
        Shell(OPEN_DSL_FILE_STRING & m_udlPath, AppWinStyle.MinimizedFocus, True, -1)
        bindDatabaseComboBox()
    End Sub

    Private Sub newFile()
        Me.txtQuery.Clear()
        m_currentFile = String.Empty
        Me.dgResults.DataSource = Nothing
        setCleanText()
    End Sub

    Private Sub openFile()
        If (Me.OpenFileDialog1.ShowDialog(Me) = DialogResult.OK) Then
            openFile(Me.OpenFileDialog1.FileName)
        End If
    End Sub

    Private Sub openFile(ByVal file As String)
        ' Read errors are not caught here and go back to the caller.
        Dim fileReader As New StreamReader(file)
        Me.txtQuery.Text = fileReader.ReadToEnd
        fileReader.Close()

        m_currentFile = file
        dgResults.DataSource = Nothing
        Me.setCleanText()
    End Sub

    Private Sub saveFile()
        If m_currentFile = String.Empty Then
            saveFileAs()
        Else
            saveFile(m_currentFile)
        End If
    End Sub

    Private Sub saveFile(ByVal file As String)
        ' Writing a file resets only the dirty state; m_currentFile is already that path.
        Dim fileWriter As New StreamWriter(file)
        fileWriter.Write(Me.txtQuery.Text)
        fileWriter.Close()

        setCleanText()
    End Sub

    Private Sub saveFileAs()
        Me.SaveFileDialog1.Filter = "SQL files|*.sql"
        If (Me.SaveFileDialog1.ShowDialog(Me) = DialogResult.OK) Then
            ' Writes through the stream the dialog opens on the chosen file rather than opening
            ' the path again.
            Dim fileWriter As New StreamWriter(Me.SaveFileDialog1.OpenFile)
            fileWriter.Write(Me.txtQuery.Text)
            fileWriter.Close()

            m_currentFile = SaveFileDialog1.FileName
            setCleanText()
        End If
    End Sub

    Private Sub saveFavorite()
        Me.SaveFileDialog1.Filter = "SQL files|*.sql"
        Dim originalInitialDirectory As String = SaveFileDialog1.InitialDirectory
        ' The previous InitialDirectory is put back afterwards so later Save As and export dialogs
        ' are not left in the favorites folder.
        SaveFileDialog1.InitialDirectory = m_favoritesPath
        If (Me.SaveFileDialog1.ShowDialog(Me) = DialogResult.OK) Then
            Dim FileInfo As New System.IO.FileInfo(Me.SaveFileDialog1.FileName)
            ' Only the chosen name is kept, so the favorite is always written into the favorites
            ' folder, whatever folder was picked.
            saveFavorite(FileInfo.Name)
        End If
        SaveFileDialog1.InitialDirectory = originalInitialDirectory
    End Sub

    Private Sub saveFavorite(ByVal favoriteName As String)
        Dim favoritePath As String = m_favoritesPath + favoriteName

        Dim fileWriter As New StreamWriter(favoritePath)
        fileWriter.Write(Me.txtQuery.Text)
        fileWriter.Close()

        ' Later saves go to the favorites copy, not to the file it came from.
        m_currentFile = favoritePath
        Me.setCleanText()
    End Sub

    Private Sub executeQuery()
        Dim connection As OleDbConnection
        Dim connectionString As String = "File Name=" & m_udlPath

        Try

            connection = New OleDbConnection(connectionString)
            connection.Open()

            If (cboDatabase.Items.Count > 0) Then
                connection.ChangeDatabase(cboDatabase.Text)
            End If

            ' Splits the text into batches at a GO (any letter case) that follows a newline and is
            ' a whole word. For "SELECT 1\nGO\nSELECT 2" the batches are "SELECT 1" and "\nSELECT
            ' 2", followed by an empty match at the end that the empty check skips.
            Dim regex As New Regex("(?<query>(.|\n)*?)((\nGO\b)|$)", RegexOptions.IgnoreCase)

            For Each queryMatch As Match In regex.Matches(txtQuery.Text)
                Dim query As String = Trim(queryMatch.Groups("query").Value)

                If Not (query = String.Empty) Then
                    Dim adapter As New OleDbDataAdapter(query, connection)
                    Dim dSet As New DataSet
                    ' Batches run in order on one connection, and the grid keeps the first table
                    ' of the last batch that returned one. An error stops the remaining batches
                    ' and is reported below.
                    adapter.Fill(dSet)
                    If (dSet.Tables.Count > 0) Then
                        Me.dgResults.DataSource = dSet.Tables(0)
                    End If
                End If
            Next

            Me.StatusBar1.Text = "Query completed."
            connection.Close()

        Catch ex As Exception
            StatusBar1.Text = ex.Message
            MsgBox(ex.Message)
        Finally
            If Not connection Is Nothing Then
                connection.Close()
            End If
        End Try

    End Sub

    Private Sub setCleanText()
        m_lastSavedText = txtQuery.Text()
    End Sub

    Private Function isDirtyText() As Boolean
        ' The text is dirty whenever it differs from the snapshot taken by setCleanText, so typing
        ' a change and then undoing it by hand makes it clean again.
        isDirtyText = Not (m_lastSavedText = txtQuery.Text)
    End Function

    Private Function confirmSave() As Boolean
        Dim result As MsgBoxResult
        Dim fileName As String = "this query"

        If Not (m_currentFile = String.Empty) Then
            Dim fileInfo As FileInfo = New FileInfo(m_currentFile)
            fileName = fileInfo.Name()
        End If

        result = MsgBox("Do you want to save the changes you made to " & fileName & "?", MsgBoxStyle.YesNoCancel, Nothing)

        Select Case result
            Case MsgBoxResult.Yes
                ' Saving may go through Save As; if that dialog is cancelled the text stays dirty
                ' and False is returned, which stops the caller's pending action.
                saveFile()
                confirmSave = Not isDirtyText()
            Case MsgBoxResult.No
                confirmSave = True
            Case MsgBoxResult.Cancel
                confirmSave = False
        End Select
    End Function

    Private Sub exportToCsv()
        Dim csvOutput As String = String.Empty
        ' Only reached from the menu item that miFile_Popup enables when the grid has a data
        ' source.
        Dim dataTable As DataTable = CType(dgResults.DataSource, DataTable)

        ' Rows are written in table order with no header line, and the whole CSV is built in
        ' memory before the file name is asked for.
        For Each row As DataRow In dataTable.Rows
            Dim rowItemArray() As Object = row.ItemArray

            For cellIndex As Integer = 0 To rowItemArray.Length - 1
                ' A null cell writes nothing between commas; other values are quoted with inner
                ' quotes doubled, so He said "hi" becomes "He said ""hi""". Binary values are
                ' written as 0x and hex digits.
                If Not IsDBNull(row(cellIndex)) Then
                    Dim cellValue As String
                    If TypeOf row(cellIndex) Is Byte() Then
                        cellValue = "0x" + BitConverter.ToString(CType(row(cellIndex), Byte())).Replace("-", "")
                    ElseIf TypeOf row(cellIndex) Is IConvertible Then
                        ' IConvertible values such as numbers and dates are turned into strings by
                        ' VB conversion, and other objects use ToString.
                        cellValue = CType(row(cellIndex), String)
                    Else
                        cellValue = row(cellIndex).ToString()
                    End If
                    cellValue = Replace(cellValue, """", """""")
                    csvOutput += """" + cellValue + """"
                End If

                ' Every row ends in a newline after its last cell, and commas go only between
                ' cells.
                If (cellIndex = rowItemArray.Length - 1) Then
                    csvOutput = csvOutput + vbNewLine
                Else
                    csvOutput = csvOutput + ","
                End If
            Next
        Next

        Me.SaveFileDialog1.Filter = "CSV files|*.csv"
        If (Me.SaveFileDialog1.ShowDialog(Me) = DialogResult.OK) Then
            Dim stream As New StreamWriter(SaveFileDialog1.FileName)
            stream.Write(csvOutput)
            stream.Close()
        End If
    End Sub

    Private Function isSqlFileDragData(ByVal dragEventArgs As System.Windows.Forms.DragEventArgs) As Boolean
        isSqlFileDragData = False
        Try
            Dim dataList() As String
            Dim fileName As String

            dataList = CType(dragEventArgs.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
            ' Only the first dropped file is checked, and the extension test is case-sensitive, so
            ' ".SQL" is refused. Data that is not a file list throws, and the Catch turns that
            ' into False.
            fileName = dataList(0)
            Dim fileInfo As New System.IO.FileInfo(fileName)
            If (fileInfo.Extension = ".sql") Then isSqlFileDragData = True
        Catch ex As Exception
            isSqlFileDragData = False
        End Try
    End Function

    Private Function getDraggedSqlFile(ByVal dragEventArgs As System.Windows.Forms.DragEventArgs) As String
        Try
            Dim dataList() As String
            dataList = CType(dragEventArgs.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
            ' Returns Nothing if the drag data holds no file list; callers reach this only after
            ' isSqlFileDragData has accepted the data.
            getDraggedSqlFile = dataList(0)
        Catch ex As Exception
        End Try
    End Function

    Private Sub miHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miHelpAbout.Click
        Dim aboutForm As New AboutForm()
        aboutForm.ShowDialog(Me)
    End Sub

    Private Function encrypt(ByVal cleanString As String) As String
        ' MD5 is computed over the UTF-16 little-endian bytes of the text, and the result is 16
        ' bytes written as hyphen-separated hex pairs, 47 characters in all, for example
        ' "0A-1B-…". The trial check compares these strings directly.
        Dim clearBytes As [Byte]() = New UnicodeEncoding().GetBytes(cleanString)
        Dim hashedBytes As [Byte]() = CType(System.Security.Cryptography.CryptoConfig.CreateFromName("MD5"), System.Security.Cryptography.HashAlgorithm).ComputeHash(clearBytes)
        Return BitConverter.ToString(hashedBytes)
    End Function

    ''' <summary>
    ''' Windows Forms drag-and-drop and the common file dialogs need the single-threaded apartment
    ''' that this attribute sets.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New SqlQueryToolForm)
    End Sub

End Class
