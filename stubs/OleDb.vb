' Stand-in for System.Data.OleDb where OLE DB is missing (Mono): only the members that
' SqlQueryToolForm calls, handed on to MySqlConnector, which talks to the MariaDB server that
' start-db runs in place of SQL Server. The connection reads the .udl that "File Name=" names.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As MySqlConnection

        Public Sub New(ByVal connectString As String)
            Dim settings As New DbConnectionStringBuilder()
            settings.ConnectionString = connectString

            ' The init string is the .udl's line that is not a header ([oledb]) or comment.
            Dim initString As New DbConnectionStringBuilder()
            For Each line As String In File.ReadAllLines(CStr(settings("File Name")))
                If Not (line.StartsWith("[") OrElse line.StartsWith(";") OrElse Trim(line) = String.Empty) Then
                    initString.ConnectionString = line
                End If
            Next

            ' OLE DB keys and the MySqlConnector keys they become; Provider and others are ignored.
            Dim keys As String() = {"Data Source", "Server", "Initial Catalog", "Database", "User ID", "User ID", "Password", "Password"}
            Dim server As New MySqlConnectionStringBuilder()
            For i As Integer = 0 To keys.Length - 1 Step 2
                Dim value As Object = Nothing
                If initString.TryGetValue(keys(i), value) Then server(keys(i + 1)) = value
            Next
            Connection = New MySqlConnection(server.ConnectionString)
        End Sub

        Public ReadOnly Property Database() As String
            Get
                Return Connection.Database
            End Get
        End Property

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

        Public Sub ChangeDatabase(ByVal name As String)
            Connection.ChangeDatabase(name)
        End Sub

        ''' <summary>
        ''' SQL Server's database..object names are written database.object; the rest stays.
        ''' </summary>
        Friend Shared Function ServerText(ByVal text As String) As String
            Return Regex.Replace(text, "([\w\]])\.\.(?=[\w\[])", "$1.")
        End Function
    End Class

    Public Class OleDbCommand
        Private ReadOnly m_command As MySqlCommand

        Public Sub New(ByVal text As String, ByVal connection As OleDbConnection)
            m_command = New MySqlCommand(OleDbConnection.ServerText(text), connection.Connection)
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(m_command.ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly m_reader As MySqlDataReader

        Friend Sub New(ByVal reader As MySqlDataReader)
            m_reader = reader
        End Sub

        Public Function Read() As Boolean
            Return m_reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return m_reader(name)
            End Get
        End Property

        Public Sub Close()
            m_reader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly m_adapter As MySqlDataAdapter

        Public Sub New(ByVal text As String, ByVal connection As OleDbConnection)
            m_adapter = New MySqlDataAdapter(OleDbConnection.ServerText(text), connection.Connection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return m_adapter.Fill(dataSet)
        End Function
    End Class

End Namespace
