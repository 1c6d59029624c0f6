''' <summary>
''' Drives the main form against a live database server by writing the connection .udl that the form
''' reads from its m_udlPath field. Each test writes a .udl naming a server and catalog, then acts
''' through the form's own handlers: it binds the database list, executes scripts, or opens the
''' connection dialog. It then checks the combo box, status bar, grid or exported CSV. Scripts go in
''' through the query text and the Execute menu item, exactly as typed.
''' </summary>
Public Class DatabaseTests

    ''' <summary>
    ''' Only the connection file is set here; nothing connects until a handler opens the connection.
    ''' </summary>
    Private Shared Function newConnectedForm(ByVal dataSource As String, ByVal catalog As String) As SqlQueryToolForm
        Dim form = NewForm()
        File.WriteAllText(FieldOf(form, "m_udlPath"), udlText(dataSource, catalog))
        Return form
    End Function

    ''' <summary>A .udl as Windows writes it, for the login that stubs/start-db makes.</summary>
    Friend Shared Function udlText(ByVal dataSource As String, ByVal catalog As String) As String
        ' Each variable overrides the default login value only when it is set.
        Dim user As String = If(Environment.GetEnvironmentVariable("SQLQUERYTOOL_DB_USER"), "sqlquery")
        Dim password As String = If(Environment.GetEnvironmentVariable("SQLQUERYTOOL_DB_PASSWORD"), "sqlquery")
        ' The connection keeps the last line that is neither a header nor a ; comment, so the init
        ' string must be that line. Of its keys only Data Source, Initial Catalog, User ID and
        ' Password are carried over, and Provider is ignored.
        Return "[oledb]" & vbCrLf & "; Everything after this line is an OLE DB initstring" & vbCrLf &
            "Provider=SQLOLEDB.1;Password=" & password & ";User ID=" & user & ";Initial Catalog=" & catalog & ";Data Source=" & dataSource & vbCrLf
    End Function

    ''' <summary>
    ''' The Execute click reads txtQuery, so results and errors land where a user would see them.
    ''' </summary>
    Private Shared Sub execute(ByVal form As SqlQueryToolForm, ByVal script As String)
        form.txtQuery.Text = script
        form.miQueryExecute.PerformClick()
    End Sub

    <Fact>
    Public Sub DatabaseListSelectsTheUdlCatalogAndIsDisabledWithoutServer()
        Dim form = newConnectedForm("localhost", "mysql")
        CallMember(form, "bindDatabaseComboBox")
        Assert.Contains("master", form.cboDatabase.Items.Cast(Of String)())
        Assert.Equal("mysql", form.cboDatabase.Text)
        Assert.True(form.cboDatabase.Enabled)

        ' A socket path that does not exist leaves the server unreachable; binding must then empty
        ' and disable the list without throwing.
        form = newConnectedForm("/nonexistent/mysqld.sock", "mysql")
        CallMember(form, "bindDatabaseComboBox")
        Assert.Equal(0, form.cboDatabase.Items.Count)
        Assert.False(form.cboDatabase.Enabled)
    End Sub

    <Fact>
    Public Sub ExecuteRunsEachBatchOnThePickedDatabase()
        Dim form = newConnectedForm("localhost", "master")
        ' Two GO-separated batches reset querytest before each run. The list is rebound afterwards
        ' so the new database can be picked.
        execute(form, "DROP DATABASE IF EXISTS querytest" & vbLf & "GO" & vbLf & "CREATE DATABASE querytest")
        CallMember(form, "bindDatabaseComboBox")
        form.cboDatabase.Text = "querytest"

        ' Lowercase go must also split batches. The grid shows the SELECT's rows, not Cy from the
        ' later INSERT.
        execute(form, "CREATE TABLE [people] ([id] INT, [name] VARCHAR(20))" & vbLf & "go" & vbLf &
            "INSERT INTO people VALUES (1, 'Ann'), (2, 'Bob')" & vbLf & "GO" & vbLf &
            "SELECT [name] FROM people ORDER BY [id]" & vbLf & "GO" & vbLf &
            "INSERT INTO people VALUES (3, 'Cy')")

        Assert.Equal("Query completed.", form.StatusBar1.Text)
        Dim table = CType(form.dgResults.DataSource, DataTable)
        Assert.Equal({"Ann", "Bob"}, table.Rows.Cast(Of DataRow).Select(Function(row) CStr(row("name"))))
    End Sub

    <Fact>
    Public Sub ExecuteShowsTheServerErrorInStatusAndMessageBox()
        Dim form = newConnectedForm("localhost", "master")
        ' Clicks OK on the one error box, which would otherwise block the test.
        Dim answers As New DialogAnswers("OK")

        execute(form, "SELEC 1")

        Assert.Contains("SQL syntax", form.StatusBar1.Text)
        Assert.Single(answers.Answered)
    End Sub

    <Fact>
    Public Sub ExportWritesTheGridRowsAsCsv()
        Dim form = newConnectedForm("localhost", "master")
        ' The menu is never shown, so its popup is raised by reflection; with nothing executed
        ' yet, Export stays disabled.
        CallMember(form.miFile, "OnPopup", EventArgs.Empty)
        Assert.False(form.miFileExport.Enabled)

        execute(form, "SELECT 'He said ""hi""' AS quote, NULL AS missing, 3 AS number UNION ALL SELECT 'x', 'y', 4")
        CallMember(form.miFile, "OnPopup", EventArgs.Empty)
        Assert.True(form.miFileExport.Enabled)

        Dim csv = Path.Combine(TestFolder, "export.csv")
        File.Delete(csv)
        form.SaveFileDialog1.FileName = csv
        Dim answers As New DialogAnswers("Save")
        form.miFileExport.PerformClick()

        ' Every field is quoted with inner quotes doubled, numbers too. NULL becomes an empty
        ' unquoted field, and each row, the last included, ends with vbNewLine.
        Assert.Equal("""He said """"hi"""""",,""3""" & vbNewLine & """x"",""y"",""4""" & vbNewLine, File.ReadAllText(csv))

        ' A UUID exports as its text form and binary as 0x and hex digits, here 0x4142 for bytes
        ' 41 and 42.
        execute(form, "SELECT CAST('6ccd780c-baba-1026-9564-5b8c656024db' AS UUID) AS id, 0x4142 AS bytes")
        File.Delete(csv)
        ' A new answerer is needed because the last one stopped its timer after its only Save.
        answers = New DialogAnswers("Save")
        form.miFileExport.PerformClick()
        Assert.Equal("""6ccd780c-baba-1026-9564-5b8c656024db"",""0x4142""" & vbNewLine, File.ReadAllText(csv))
    End Sub

    <Fact>
    Public Sub ConnectionDialogEditsTheUdlThenRebuildsTheList()
        Dim form = NewForm()
        Dim edited = WriteTestFile("edited.udl", udlText("localhost", "mysql"))
        ' A script named Rundll32.exe, put first on PATH, is what the connection menu runs; it
        ' copies the prepared .udl over the form's own.
        Dim bin = Directory.CreateDirectory(Path.Combine(TestFolder, "bin")).FullName
        ' Stands for the person's edit in the data link dialog.
        File.WriteAllText(Path.Combine(bin, "Rundll32.exe"), "#!/bin/sh" & vbLf & "cp '" & edited & "' '" & Replace(FieldOf(form, "m_udlPath"), "\", "/") & "'" & vbLf)
        ' Made executable so it can run as a program.
        Process.Start("chmod", "+x " & bin & "/Rundll32.exe").WaitForExit()
        Dim searchPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & searchPath)
        Try
            form.miFileConnection.PerformClick()
        Finally
            ' PATH is restored even if the click throws, so later tests search the normal path.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try

        ' After the dialog the list is rebuilt from the edited .udl, whose catalog becomes the
        ' selection.
        Assert.Equal("mysql", form.cboDatabase.Text)
        Assert.True(form.cboDatabase.Enabled)
    End Sub

End Class
