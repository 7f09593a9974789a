' Stand-in for SQL Server, which cannot be had on these machines. It keeps the instances of this
' computer as folders, and hands the data work on to SQLite (Mono.Data.Sqlite):
' - the instances are the folders under SQLSERVER_STANDIN_ROOT (default: sqlserver-standin in the
'   user's home); folder SQLEXPRESS is the named instance HOST\SQLEXPRESS, folder MSSQLSERVER the
'   default instance HOST. A file named "stopped" in a folder stops that instance.
' - each instance lists its attached databases (name, data file, log file) in master.sqlite in its
'   folder; a database's data file (.mdf) is a SQLite database, its log file (.ldf) any file.
' - logins are taken as given: no user name or password is checked.
' - a clustered index is kept as a plain index, and the fill factor a rebuild used is kept per index
'   in the table standin_fill_factor of the data file.
Imports System.Data

Namespace Global.Microsoft.SqlServer.Management.Smo

    Friend Class Instance
        Friend ReadOnly Name As String
        Friend ReadOnly Folder As String

        Private Sub New(ByVal folder As String)
            Me.Folder = folder
            Name = Path.GetFileName(folder)
        End Sub

        Friend Shared Function All() As List(Of Instance)
            Dim root As String = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_ROOT")
            If String.IsNullOrEmpty(root) Then root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "sqlserver-standin")
            Dim found As New List(Of Instance)
            If Directory.Exists(root) Then
                For Each folder As String In Directory.GetDirectories(root)
                    found.Add(New Instance(folder))
                Next
            End If
            Return found
        End Function

        ' The instance that serves "HOST\INSTANCE" (or "HOST" for MSSQLSERVER) on this computer;
        ' Nothing when there is none.
        Friend Shared Function Find(ByVal serverName As String) As Instance
            Dim parts() As String = serverName.Split("\"c)
            Dim wanted As String = If(parts.Length > 1, parts(1), "MSSQLSERVER")
            If Not String.Equals(parts(0), Environment.MachineName, StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Return All().Find(Function(i) String.Equals(i.Name, wanted, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend ReadOnly Property Running As Boolean
            Get
                Return Not File.Exists(Path.Combine(Folder, "stopped"))
            End Get
        End Property

        Friend ReadOnly Property ServiceName As String
            Get
                If String.Equals(Name, "MSSQLSERVER", StringComparison.OrdinalIgnoreCase) Then Return "MSSQLSERVER"
                Return "MSSQL$" & Name.ToUpperInvariant()
            End Get
        End Property

        ' The attached databases: name, data file, log file.
        Friend ReadOnly Property Master As String
            Get
                Dim file As String = Path.Combine(Folder, "master.sqlite")
                Sql.Run(file, "CREATE TABLE IF NOT EXISTS databases (name TEXT PRIMARY KEY COLLATE NOCASE, data_file TEXT NOT NULL, log_file TEXT NOT NULL)")
                Return file
            End Get
        End Property
    End Class

    ' Parameterized statements on one SQLite file, each on its own connection.
    Friend Module Sql

        ' A path as the program gives it ("\" as separator) on this platform.
        Friend Function LocalPath(ByVal given As String) As String
            Return Path.GetFullPath(given.Replace("\"c, Path.DirectorySeparatorChar))
        End Function

        Friend Function Quote(ByVal name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        Private Function Command(ByVal file As String, ByVal text As String, ByVal values() As Object) As SqliteCommand
            Dim builder As New SqliteConnectionStringBuilder()
            builder.DataSource = file
            Dim connection As New SqliteConnection(builder.ConnectionString)
            connection.Open()
            Dim cmd As SqliteCommand = connection.CreateCommand()
            cmd.CommandText = text
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd
        End Function

        Friend Sub Run(ByVal file As String, ByVal text As String, ByVal ParamArray values() As Object)
            Using cmd As SqliteCommand = Command(file, text, values), connection As SqliteConnection = cmd.Connection
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend Function Rows(ByVal file As String, ByVal text As String, ByVal ParamArray values() As Object) As List(Of Object())
            Dim found As New List(Of Object())
            Using cmd As SqliteCommand = Command(file, text, values), connection As SqliteConnection = cmd.Connection, reader As IDataReader = cmd.ExecuteReader()
                While reader.Read()
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    found.Add(row)
                End While
            End Using
            Return found
        End Function

    End Module

End Namespace
