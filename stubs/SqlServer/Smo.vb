' Stand-in for the SQL Server management objects that SetConfig calls (see Instance.vb): the
' server and its databases, tables, columns and indexes, each doing its work on SQLite.
Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports Microsoft.SqlServer.Management.Common

Namespace Global.Microsoft.SqlServer.Management.Smo

    Public Enum AttachOptions
        None = 0
        RebuildLog = 4
    End Enum

    Public Enum IndexKeyType
        None = 0
        DriPrimaryKey = 1
        DriUniqueKey = 2
    End Enum

    Public Class Server
        Private ReadOnly m_Name As String

        Public Sub New(ByVal name As String)
            m_Name = name
            ConnectionContext = New ServerConnection(name)
            Databases = New DatabaseCollection(Me)
        End Sub

        Public ReadOnly Property ConnectionContext As ServerConnection
        Public ReadOnly Property Databases As DatabaseCollection

        Friend Function Instance() As Instance
            Return ServerConnection.Reach(m_Name)
        End Function

        ''' <summary>
        ''' The owner argument is ignored here, and the attached database gets no owner. Real SMO
        ''' attaches the database with that login as its owner.
        ''' </summary>
        Public Sub AttachDatabase(ByVal name As String, ByVal files As StringCollection, ByVal owner As String, ByVal attachOptions As AttachOptions)
            Dim master As String = Instance().Master
            If Databases.Contains(name) Then Throw New Exception("Database '" & name & "' already exists. Choose a different database name.")
            Dim data As String = LocalPath(files(0))
            Dim log As String = LocalPath(files(1))
            If Not File.Exists(data) Then Throw New Exception("Unable to open the physical file """ & files(0) & """. Operating system error 2: ""2(The system cannot find the file specified.)"".")
            For Each row As Object() In Rows(master, "SELECT name FROM databases WHERE data_file = @p0", data)
                Throw New Exception("The process cannot access the file """ & files(0) & """ because it is being used by another process (database '" & row(0).ToString() & "').")
            Next
            ' A data file that is no database fails here, as SQL Server fails on a file it cannot read.
            Rows(data, "SELECT count(*) FROM sqlite_master")
            If attachOptions = AttachOptions.RebuildLog Then
                File.WriteAllBytes(log, New Byte() {})
            ElseIf Not File.Exists(log) Then
                Throw New Exception("Unable to open the physical file """ & files(1) & """. Operating system error 2: ""2(The system cannot find the file specified.)"".")
            End If
            Run(master, "INSERT INTO databases (name, data_file, log_file) VALUES (@p0, @p1, @p2)", name, data, log)
        End Sub

        ''' <summary>
        ''' Both flags are ignored here, and only the row in master.sqlite is removed. Real SMO
        ''' updates statistics before detaching when updateStatistics is True.
        ''' </summary>
        Public Sub DetachDatabase(ByVal name As String, ByVal updateStatistics As Boolean, ByVal removeFulltextIndexFile As Boolean)
            Dim master As String = Instance().Master
            If Not Databases.Contains(name) Then Throw New Exception("The database '" & name & "' does not exist. Supply a valid database name.")
            Run(master, "DELETE FROM databases WHERE name = @p0", name)
        End Sub
    End Class

    Public Class DatabaseCollection
        Private ReadOnly m_Server As Server

        Friend Sub New(ByVal server As Server)
            m_Server = server
        End Sub

        Public Function Contains(ByVal name As String) As Boolean
            Return Item(name) IsNot Nothing
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Database
            Get
                For Each row As Object() In Rows(m_Server.Instance().Master, "SELECT name, data_file FROM databases WHERE name = @p0", name)
                    Return New Database(row(0).ToString(), row(1).ToString())
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class Database
        Public ReadOnly Property Name As String
        Friend ReadOnly DataFile As String

        Friend Sub New(ByVal name As String, ByVal dataFile As String)
            Me.Name = name
            Me.DataFile = dataFile
            Tables = New TableCollection(Me)
        End Sub

        Public ReadOnly Property Tables As TableCollection
    End Class

    Public Class TableCollection
        Private ReadOnly m_Database As Database

        Friend Sub New(ByVal database As Database)
            m_Database = database
        End Sub

        Public Function Contains(ByVal name As String) As Boolean
            Return Rows(m_Database.DataFile, "SELECT 1 FROM sqlite_master WHERE type = 'table' AND name = @p0 COLLATE NOCASE", name).Count > 0
        End Function

        ' The server's table of that name with its columns; Nothing when there is none.
        Default Public ReadOnly Property Item(ByVal name As String) As Table
            Get
                If Not Contains(name) Then Return Nothing
                Dim found As New Table(m_Database, name) With {.Existing = True}
                found.Refresh()
                Return found
            End Get
        End Property
    End Class

    Public Class Table
        Friend ReadOnly Parent As Database
        Public ReadOnly Property Name As String
        Public ReadOnly Property Columns As New Collection(Of Column)
        Public ReadOnly Property Indexes As IndexCollection
        ' How many of Columns the data file already holds; Alter adds the rest.
        Private m_Stored As Integer
        ' A table got from Database.Tables, or made by Create. One built with New is a table to be
        ' created, whatever its name: Refresh reads nothing from the server for it.
        Friend Existing As Boolean

        Public Sub New(ByVal parent As Database, ByVal name As String)
            Me.Parent = parent
            Me.Name = name
            Indexes = New IndexCollection(Me)
        End Sub

        Public Sub Refresh()
            If Not Existing Then Return
            Columns.Clear()
            For Each row As Object() In Rows(Parent.DataFile, "SELECT name, type, ""notnull"" FROM pragma_table_info(@p0)", Name)
                Dim stored As New Column(Me, row(0).ToString())
                stored.DataType = New DataType(row(1).ToString())
                stored.Nullable = Convert.ToInt32(row(2)) = 0
                Columns.Add(stored)
            Next
            m_Stored = Columns.Count
        End Sub

        Public Sub Create()
            If Parent.Tables.Contains(Name) Then Throw New Exception("There is already an object named '" & Name & "' in the database.")
            Dim definitions As New List(Of String)
            For Each col As Column In Columns
                definitions.Add(col.Definition())
            Next
            Run(Parent.DataFile, "CREATE TABLE " & Quote(Name) & " (" & String.Join(", ", definitions) & ")")
            m_Stored = Columns.Count
            Existing = True
        End Sub

        ''' <summary>
        ''' Only columns added since the last Create, Refresh or Alter reach the data file. A
        ''' changed DataType or Nullable on a stored column is dropped silently, whereas real SMO's
        ''' Alter also sends changes to existing columns.
        ''' </summary>
        Public Sub Alter()
            For i As Integer = m_Stored To Columns.Count - 1
                Run(Parent.DataFile, "ALTER TABLE " & Quote(Name) & " ADD COLUMN " & Columns(i).Definition())
            Next
            m_Stored = Columns.Count
        End Sub

        Public Sub RebuildIndexes(ByVal fillFactor As Integer)
            If fillFactor < 0 OrElse fillFactor > 100 Then Throw New Exception("Valid values for FILLFACTOR are 0 through 100.")
            Run(Parent.DataFile, "REINDEX " & Quote(Name))
            Run(Parent.DataFile, "CREATE TABLE IF NOT EXISTS standin_fill_factor (index_name TEXT PRIMARY KEY, fill_factor INTEGER NOT NULL)")
            For Each row As Object() In Rows(Parent.DataFile, "SELECT name FROM pragma_index_list(@p0)", Name)
                Run(Parent.DataFile, "INSERT OR REPLACE INTO standin_fill_factor (index_name, fill_factor) VALUES (@p0, @p1)", row(0), fillFactor)
            Next
        End Sub
    End Class

    Public Class Column
        Public ReadOnly Property Name As String
        Public Property DataType As DataType
        Public Property Nullable As Boolean = True

        ''' <summary>
        ''' The parent argument is not kept, so this Column has no Parent, unlike the real SMO
        ''' Column.
        ''' </summary>
        Public Sub New(ByVal parent As Table, ByVal name As String)
            Me.Name = name
        End Sub

        Friend Function Definition() As String
            Return Quote(Name) & " " & DataType.SqlName & If(Nullable, " NULL", " NOT NULL")
        End Function
    End Class

    Public Class DataType
        Friend ReadOnly SqlName As String

        Friend Sub New(ByVal sqlName As String)
            Me.SqlName = sqlName
        End Sub

        Public Shared Function NChar(ByVal length As Integer) As DataType
            Return New DataType("nchar(" & length & ")")
        End Function

        ' The scale comes first, the precision second.
        Public Shared Function Numeric(ByVal scale As Integer, ByVal precision As Integer) As DataType
            Return New DataType("numeric(" & precision & "," & scale & ")")
        End Function

        Public Shared ReadOnly Property DateTime As New DataType("datetime")
        Public Shared ReadOnly Property [Date] As New DataType("date")
        Public Shared ReadOnly Property Bit As New DataType("bit")
    End Class

    Public Class IndexCollection
        Private ReadOnly m_Table As Table

        Friend Sub New(ByVal table As Table)
            m_Table = table
        End Sub

        Public Function Contains(ByVal name As String) As Boolean
            Return Item(name) IsNot Nothing
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Index
            Get
                For Each row As Object() In Rows(m_Table.Parent.DataFile, "SELECT name FROM sqlite_master WHERE type = 'index' AND tbl_name = @p0 COLLATE NOCASE AND name = @p1 COLLATE NOCASE", m_Table.Name, name)
                    Return New Index(m_Table, row(0).ToString())
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class Index
        Private ReadOnly m_Table As Table
        Public ReadOnly Property Name As String
        Public ReadOnly Property IndexedColumns As New Collection(Of IndexedColumn)
        Public Property IndexKeyType As IndexKeyType
        Public Property IsClustered As Boolean
        Public Property IsUnique As Boolean

        Public Sub New(ByVal parent As Table, ByVal name As String)
            m_Table = parent
            Me.Name = name
        End Sub

        Public Sub Create()
            Dim keys As New List(Of String)
            For Each key As IndexedColumn In IndexedColumns
                keys.Add(Quote(key.Name) & If(key.Descending, " DESC", " ASC"))
            Next
            ' DriPrimaryKey yields only a unique index here, not a primary key constraint as real
            ' SMO creates.
            Dim unique As String = If(IsUnique OrElse IndexKeyType <> IndexKeyType.None, "UNIQUE ", "")
            Run(m_Table.Parent.DataFile, "CREATE " & unique & "INDEX " & Quote(Name) & " ON " & Quote(m_Table.Name) & " (" & String.Join(", ", keys) & ")")
        End Sub

        Public Sub Drop()
            Run(m_Table.Parent.DataFile, "DROP INDEX " & Quote(Name))
        End Sub
    End Class

    Public Class IndexedColumn
        Public ReadOnly Property Name As String
        Public ReadOnly Property Descending As Boolean

        ''' <summary>
        ''' The index argument is not kept, unlike real SMO, where it becomes the column's Parent.
        ''' </summary>
        Public Sub New(ByVal index As Index, ByVal name As String, ByVal descending As Boolean)
            Me.Name = name
            Me.Descending = descending
        End Sub
    End Class

End Namespace

Namespace Global.Microsoft.SqlServer.Management.Common

    Public Enum AutoDisconnectMode
        DisconnectIfPooled = 0
        NoAutoDisconnect = 1
    End Enum

    ' The login values are kept and not checked (see Instance.vb).
    Public Class ServerConnection
        Private ReadOnly m_ServerName As String

        Friend Sub New(ByVal serverName As String)
            m_ServerName = serverName
        End Sub

        Public Property LoginSecure As Boolean = True
        Public Property Login As String = ""
        Public Property Password As String = ""
        Public Property AutoDisconnectMode As AutoDisconnectMode

        ' The running instance that serves the name, else the error SQL Server's client gives.
        Friend Shared Function Reach(ByVal serverName As String) As Smo.Instance
            Dim found As Smo.Instance = Smo.Instance.Find(serverName)
            If found Is Nothing OrElse Not found.Running Then
                Throw New Exception("Failed to connect to server " & serverName & ". A network-related or instance-specific error occurred while establishing a connection to SQL Server. The server was not found or was not accessible.")
            End If
            Return found
        End Function

        Public Sub Connect()
            Reach(m_ServerName)
        End Sub

        ''' <summary>
        ''' The body is empty. Real SMO closes the open connection here, but this stub holds none,
        ''' because each statement opens and closes its own SQLite connection.
        ''' </summary>
        Public Sub Disconnect()
        End Sub
    End Class

End Namespace
