Imports System.ComponentModel

''' <summary>
''' Drives the file, edit and status behaviour through menu clicks, toolbar and drag events,
''' answering dialogs with DialogAnswers.
''' </summary>
Public Class FileTests

    <Fact>
    Public Sub NewFromToolbarClearsQueryFileAndGrid()
        Dim form = NewForm()
        CallMember(form, "openFile", WriteTestFile("new.sql", "SELECT 1"))
        form.dgResults.DataSource = New DataTable()

        ' Toolbar buttons go through the toolbar's protected OnButtonClick with the button as
        ' argument, the path a real click takes.
        CallMember(form.tbMenu, "OnButtonClick", New ToolBarButtonClickEventArgs(form.tbbNew))

        Assert.Equal("", form.txtQuery.Text)
        ' The current file is forgotten as well as the text.
        Assert.Equal("", FieldOf(form, "m_currentFile"))
        Assert.Null(form.dgResults.DataSource)
    End Sub

    <Fact>
    Public Sub OpenLoadsTheChosenFileAndClearsGrid()
        Dim form = NewForm()
        form.dgResults.DataSource = New DataTable()
        ' The dialog's preset FileName is what the Open answer accepts.
        form.OpenFileDialog1.FileName = WriteTestFile("open.sql", "SELECT 'opened'")

        Dim answers As New DialogAnswers("Open")
        form.miFileOpen.PerformClick()

        Assert.Equal("SELECT 'opened'", form.txtQuery.Text)
        Assert.Null(form.dgResults.DataSource)
    End Sub

    <Fact>
    Public Sub DropTakesSqlFilesAndRefusesOthers()
        Dim form = NewForm()
        Dim sqlDrop = dragArgs(WriteTestFile("drop.sql", "SELECT 'dropped'"))
        Dim textDrop = dragArgs(WriteTestFile("drop.txt", "not a script"))

        ' A .txt drop gets the None effect and its drop leaves the text empty, while the .sql file
        ' below gets Copy and is loaded.
        CallMember(form.txtQuery, "OnDragOver", textDrop)
        CallMember(form.txtQuery, "OnDragDrop", textDrop)
        Assert.Equal(DragDropEffects.None, textDrop.Effect)
        Assert.Equal("", form.txtQuery.Text)

        CallMember(form.txtQuery, "OnDragOver", sqlDrop)
        CallMember(form.txtQuery, "OnDragDrop", sqlDrop)
        Assert.Equal(DragDropEffects.Copy, sqlDrop.Effect)
        Assert.Equal("SELECT 'dropped'", form.txtQuery.Text)
    End Sub

    <Fact>
    Public Sub SaveAsksForANameOnceThenWritesTheCurrentFile()
        Dim form = NewForm()
        Dim script = Path.Combine(TestFolder, "saved.sql")
        ' Deleted first so the check reads only what this save wrote.
        File.Delete(script)
        form.SaveFileDialog1.FileName = script
        form.txtQuery.Text = "SELECT 'first'"

        ' Only one Save answer is queued; the second save must write to the current file without a
        ' dialog, which Assert.Single confirms.
        Dim answers As New DialogAnswers("Save")
        form.miFileSave.PerformClick()
        Assert.Equal("SELECT 'first'", File.ReadAllText(script))

        form.txtQuery.Text = "SELECT 'second'"
        CallMember(form.tbMenu, "OnButtonClick", New ToolBarButtonClickEventArgs(form.tbbSave))
        Assert.Equal("SELECT 'second'", File.ReadAllText(script))
        Assert.Single(answers.Answered)
    End Sub

    <Fact>
    Public Sub UnsavedChangesAskYesNoOrCancel()
        Dim form = NewForm()
        form.txtQuery.Text = "SELECT 'edited'"

        ' Answers in order: Cancel on the first prompt, then Yes and Cancel in the Save As dialog
        ' that Yes opens.
        Dim answers As New DialogAnswers("Cancel", "Yes", "Cancel")
        form.miFileNew.PerformClick()
        Assert.Equal("SELECT 'edited'", form.txtQuery.Text)
        ' Yes goes through Save As; cancelling it keeps the text.
        form.miFileNew.PerformClick()
        Assert.Equal("SELECT 'edited'", form.txtQuery.Text)

        Dim script = WriteTestFile("unsaved.sql", "SELECT 'on disk'")
        CallMember(form, "openFile", script)
        form.txtQuery.Text = "SELECT 'kept'"
        ' With a current file, Yes saves to it without asking for a name, then New clears the
        ' text.
        answers = New DialogAnswers("Yes")
        form.miFileNew.PerformClick()
        Assert.Equal("SELECT 'kept'", File.ReadAllText(script))
        Assert.Equal("", form.txtQuery.Text)

        form.txtQuery.Text = "SELECT 'dropped'"
        ' No drops the edit: the text clears and the file keeps its earlier content.
        answers = New DialogAnswers("No")
        form.miFileNew.PerformClick()
        Assert.Equal("", form.txtQuery.Text)
        Assert.Equal("SELECT 'kept'", File.ReadAllText(script))
    End Sub

    <Fact>
    Public Sub ClosingAsksOnlyWhenTheTextChanged()
        Dim form = NewForm()
        ' The same args are reused. Unchanged text leaves Cancel false; after an edit, the Cancel
        ' answer sets it true and is the only prompt.
        Dim closing As New CancelEventArgs()
        CallMember(form, "OnClosing", closing)
        Assert.False(closing.Cancel)

        form.txtQuery.Text = "SELECT 'edited'"
        Dim answers As New DialogAnswers("Cancel")
        CallMember(form, "OnClosing", closing)
        Assert.True(closing.Cancel)
        Assert.Single(answers.Answered)
    End Sub

    <Fact>
    Public Sub EditCommandsWorkOnTheQueryText()
        Dim form = NewForm()
        form.txtQuery.Text = "SELECT 1"

        form.miSelectAll.PerformClick()
        ' SELECT 1 has eight characters, so select-all covers the whole text.
        Assert.Equal(8, form.txtQuery.SelectionLength)
        form.miEditCut.PerformClick()
        Assert.Equal("", form.txtQuery.Text)
        ' Cut put the text on the clipboard, so two pastes give it twice.
        form.miEditPaste.PerformClick()
        form.miEditPaste.PerformClick()
        Assert.Equal("SELECT 1SELECT 1", form.txtQuery.Text)

        form.txtQuery.Text = "SELECT 2"
        form.miSelectAll.PerformClick()
        form.miEditCopy.PerformClick()
        ' The text is cleared after Copy so the paste can show only what was copied.
        form.txtQuery.Text = ""
        form.miEditPaste.PerformClick()
        Assert.Equal("SELECT 2", form.txtQuery.Text)
    End Sub

    <Fact>
    Public Sub TypingSetsStatusBackToReady()
        Dim form = NewForm()
        form.StatusBar1.Text = "Query completed."
        ' Any change to the text resets the status bar to Ready.
        form.txtQuery.Text = "SELECT 1"
        Assert.Equal("Ready", form.StatusBar1.Text)
    End Sub

    ''' <summary>
    ''' A drag carrying a one-file FileDrop list, with every effect allowed and Effect starting at
    ''' None, so the test sees what OnDragOver set.
    ''' </summary>
    Private Shared Function dragArgs(ByVal file As String) As DragEventArgs
        Dim data As New DataObject(DataFormats.FileDrop, New String() {file})
        Return New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
    End Function

End Class
