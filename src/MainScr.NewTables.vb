Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.SqlServer
Imports System.Security
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo.Agent


Partial Public Class MainScr

    ''' <summary>
    ''' Brings one catalog up to the expected table layout. Tables that are missing are created with
    ''' a clustered primary key, and Journal, apDistribution and Vendor get new columns only at
    ''' exact column counts. cDoWhat must be "A" or "U" for anything to happen. Errors are shown in
    ''' a message box and flagged in vp_SetCatalogError, and nothing is returned.
    ''' </summary>
    Private Sub AddNewTables(ByVal cCatalog As String, ByVal cStrData As String, ByVal cStrLog As String, ByVal cDoWhat As String, ByVal cRebuild As Boolean)
        ' Sqlconn is the connection context that belongs to the Server object built inside the
        ' outer Try, not a separate connection object. The login settings applied to it before
        ' Connect decide how the server is reached. It is declared outside the Try but assigned
        ' and used only inside it.
        Dim Sqlconn As Microsoft.SqlServer.Management.Common.ServerConnection
        ' cTable names the table the current step is working on. Every PK_ index name is built
        ' from it, so at each Create it must hold the name of the table being built. Each branch
        ' assigns it before its existence check.
        Dim cTable As String
        ' cDatabase is taken from cOneServer.Databases only after the Contains test in the inner
        ' Try has passed. Inside every branch it therefore refers to a database that exists on
        ' this connection.
        Dim cDatabase As Microsoft.SqlServer.Management.Smo.Database
        ' cDoTable is the go flag for one table at a time. It turns True when cDoWhat is "A" or
        ' "U" and turns False again when the table is found (for altered tables, only under "A").
        ' The If cDoTable block that follows each check reads it.
        Dim cDoTable As Boolean


        ' vp_SetCatalogError is cleared on every call and set only by the two handlers below.
        ' After the call it shows whether this one catalog failed.
        vp_SetCatalogError = False
        ' cTable starts empty. It receives a real table name only inside a branch whose catalog
        ' name matched.
        cTable = ""
        ' No branch sets cDoTable to True outside its cDoWhat test. With any value other than "A"
        ' or "U", no create or alter block runs in any branch.
        cDoTable = False
        ' The outer Try covers building the Server object, choosing the login mode, connecting and
        ' disconnecting. Everything that touches the database itself sits in the inner Try below.
        Try
            ' Each call builds its own Server object and connection, so catalogs are handled one
            ' connection at a time.
            Dim cOneServer As New Server(v_SqlServerFullName)
            ' Login properties must be set on ConnectionContext before Connect. Changing them
            ' after the connection is open does not affect the session already established.
            Sqlconn = cOneServer.ConnectionContext
            ' LoginSecure True uses Windows authentication with the account running the setup. The
            ' checkbox switches to SQL Server authentication with vp_SqlUserName and
            ' vp_SqlPassword.
            Sqlconn.LoginSecure = True
            ' Only the Checked state switches to SQL Server authentication. Unchecked and
            ' Indeterminate both leave LoginSecure True, so Windows authentication is used.
            If m_IsThisFullSql.CheckState = CheckState.Checked Then
                ' With LoginSecure off, the Login and Password set next are sent as SQL Server
                ' credentials. They are read from vp_SqlUserName and vp_SqlPassword at call time,
                ' so those fields must be filled before this method runs.
                Sqlconn.LoginSecure = False
                Sqlconn.Login = vp_SqlUserName
                Sqlconn.Password = vp_SqlPassword
            End If
            ' Connect sits only in the outer Try. A failed connection skips the inner block and
            ' the Disconnect below and goes straight to the outer handler, which sets
            ' vp_SetCatalogError.
            Sqlconn.Connect()

            ' The inner Try holds every database step. A failure there is reported for this
            ' catalog and execution still continues to the Disconnect that follows the inner End
            ' Try.
            Try
                ' Cleared again at the start of the inner block, so each branch begins with no
                ' table selected for building, whatever earlier code did.
                cDoTable = False
                ' A missing database is not treated as an error. Exit Try leaves the inner block
                ' with vp_SetCatalogError still False, and the connection is closed as usual.
                If Not (cOneServer.Databases.Contains(cCatalog)) Then
                    Exit Try
                End If
                ' The catalog must equal vp_WhatCatPreFix plus one of four fixed suffixes. Under
                ' the default Option Compare Binary this match is case-sensitive. A name that
                ' matches no case does nothing and raises no error.
                Select Case cCatalog
                    ' The full catalog name is formed at run time from the prefix, so
                    ' vp_WhatCatPreFix must be set before the call. For example, with a prefix of
                    ' "Demo" this case matches only the catalog "Demo_ProServeOrders".
                    Case vp_WhatCatPreFix & "_ProServeOrders"
                        ' Looked up by name from the server's database collection. The Contains
                        ' test above guarantees the name is present on this connection.
                        cDatabase = cOneServer.Databases(cCatalog)
                        ' TempPayment is checked first and TempDistribution second. The two checks
                        ' are independent, so a catalog that already has one of the tables still
                        ' gets the other.
                        cTable = "TempPayment"
                        ' Both "A" and "U" create this table when it is missing. An existing table
                        ' is never touched, whatever columns it has. Any other cDoWhat value
                        ' creates nothing.
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' Contains looks the name up in the database's table collection. A
                            ' table found here is left exactly as it is, whatever its columns,
                            ' indexes or rows.
                            If cDatabase.Tables.Contains(cTable) Then
                                cDoTable = False
                                ' vp_TablesDone reports only the latest check. Each later table
                                ' step resets it to False first, so after the call it reflects the
                                ' last table of the branch, not the whole catalog.
                                vp_TablesDone = True
                            End If
                        End If
                        ' Up to the Create call below, the new table and its columns exist only as
                        ' SMO objects in memory. Nothing reaches the server until Create runs.
                        If cDoTable Then
                            ' Each create block declares its own cIndex, so the key object of one
                            ' table is never reused for another.
                            Dim cIndex As Smo.Index
                            ' TempPayment in the _ProServeOrders catalog has 23 columns and is
                            ' keyed on c_cashid NChar(8).
                            Dim cNewTable As Smo.Table = New Smo.Table(cDatabase, cTable)
                            ' Add primary key column and primary key to table
                            Dim cCol1 As Smo.Column = New Smo.Column(cNewTable, "c_cashid")
                            ' NChar(8) always stores exactly eight characters, 16 bytes, as
                            ' Unicode. A key such as "A123" is stored as "A123" followed by four
                            ' spaces and reads back padded unless the caller trims it.
                            cCol1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                            ' The key column must not allow NULL because it becomes the primary
                            ' key below. Every other column allows NULL, so a row can be inserted
                            ' with only the key.
                            cCol1.Nullable = False
                            ' Columns are created in the order they are added, and that order
                            ' becomes the table's column order, for example in SELECT *.
                            cNewTable.Columns.Add(cCol1)
                            ' c_warehouse is NChar(3) here and in TempDistribution, so warehouse
                            ' codes move between the two tables without truncation.
                            Dim cCol2 As Smo.Column = New Smo.Column(cNewTable, "c_warehouse")
                            cCol2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(3)
                            cCol2.Nullable = True
                            cNewTable.Columns.Add(cCol2)
                            ' c_custno is NChar(6) in TempPayment, TempDistribution, TrackOrder
                            ' and SchDayTimer. A six-character customer number fits all four
                            ' tables.
                            Dim cCol3 As Smo.Column = New Smo.Column(cNewTable, "c_custno")
                            cCol3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                            cCol3.Nullable = True
                            cNewTable.Columns.Add(cCol3)
                            ' c_company is NChar(50), 100 bytes per row, the same width used in
                            ' TempDistribution, apPrtChecks and SchDayTimer.
                            Dim cCol4 As Smo.Column = New Smo.Column(cNewTable, "c_company")
                            cCol4.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol4.Nullable = True
                            cNewTable.Columns.Add(cCol4)
                            ' c_refno is NChar(10) here, in TempDistribution and in apPrtChecks.
                            ' An insert with a value longer than ten characters fails with a
                            ' truncation error under the default ANSI_WARNINGS setting.
                            Dim cCol5 As Smo.Column = New Smo.Column(cNewTable, "c_refno")
                            cCol5.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol5.Nullable = True
                            cNewTable.Columns.Add(cCol5)
                            ' DateTime keeps both the date and the time of day, rounded to
                            ' increments of .000, .003 or .007 seconds. A time of 23:59:59.999 is
                            ' therefore stored as midnight of the following day.
                            Dim cCol6 As Smo.Column = New Smo.Column(cNewTable, "c_dtepaid")
                            cCol6.DataType = Microsoft.SqlServer.Management.Smo.DataType.DateTime
                            cCol6.Nullable = True
                            cNewTable.Columns.Add(cCol6)
                            ' The amount columns use numeric, an exact decimal type. Sums of
                            ' values such as 0.10 and 0.20 come out as exactly 0.30, unlike float
                            ' columns.
                            Dim cCol7 As Smo.Column = New Smo.Column(cNewTable, "c_amtpaid")
                            ' SMO takes the scale first and the precision second, so Numeric(2,
                            ' 12) is numeric(12,2). That allows ten digits before the point and
                            ' two after, with a largest value of 9,999,999,999.99. Swapping the
                            ' arguments would ask for a scale larger than the precision, and the
                            ' create would fail.
                            cCol7.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            ' Left nullable like every non-key column. A row without an amount
                            ' holds NULL, not zero, and SUM over the column skips it.
                            cCol7.Nullable = True
                            cNewTable.Columns.Add(cCol7)
                            ' c_openbal uses the same numeric(12,2) as c_amtpaid. Copying one into
                            ' the other never overflows or loses decimals.
                            Dim cCol8 As Smo.Column = New Smo.Column(cNewTable, "c_openbal")
                            cCol8.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol8.Nullable = True
                            cNewTable.Columns.Add(cCol8)
                            ' c_type is NChar(30). Any text shorter than 30 characters is padded
                            ' with spaces, so a type read back must be trimmed before it is
                            ' compared in VB code.
                            Dim cCol9 As Smo.Column = New Smo.Column(cNewTable, "c_type")
                            cCol9.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(30)
                            cCol9.Nullable = True
                            cNewTable.Columns.Add(cCol9)
                            ' c_note is NChar(65), 130 bytes. The same width appears in
                            ' apPrtChecks and in the three comment columns of SchDayTimer.
                            Dim cCol10 As Smo.Column = New Smo.Column(cNewTable, "c_note")
                            cCol10.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(65)
                            cCol10.Nullable = True
                            cNewTable.Columns.Add(cCol10)
                            ' c_arcode holds a single character, NChar(1). SchDayTimer has a
                            ' column of the same name and width.
                            Dim cCol11 As Smo.Column = New Smo.Column(cNewTable, "c_arcode")
                            cCol11.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol11.Nullable = True
                            cNewTable.Columns.Add(cCol11)
                            ' c_userid is NChar(3). It matches the width of c_crtuser and
                            ' c_trnuser in TrackOrder and c_usercf in SchDayTimer.
                            Dim cCol12 As Smo.Column = New Smo.Column(cNewTable, "c_userid")
                            cCol12.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(3)
                            cCol12.Nullable = True
                            cNewTable.Columns.Add(cCol12)
                            Dim cCol13 As Smo.Column = New Smo.Column(cNewTable, "c_cardname")
                            cCol13.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(30)
                            cCol13.Nullable = True
                            cNewTable.Columns.Add(cCol13)
                            ' c_cardnumber is fixed at 20 characters. A 16-character number is
                            ' stored with four trailing spaces, which a caller sees unless the
                            ' value is trimmed.
                            Dim cCol14 As Smo.Column = New Smo.Column(cNewTable, "c_cardnumber")
                            cCol14.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(20)
                            cCol14.Nullable = True
                            cNewTable.Columns.Add(cCol14)
                            Dim cCol15 As Smo.Column = New Smo.Column(cNewTable, "c_cardexpdte")
                            ' c_cardexpdte uses Date, which stores no time of day, unlike the
                            ' DateTime columns in the same table.
                            cCol15.DataType = Microsoft.SqlServer.Management.Smo.DataType.Date
                            cCol15.Nullable = True
                            cNewTable.Columns.Add(cCol15)
                            ' c_cardvcode is NChar(6). A value of up to six characters fits, and
                            ' shorter values are space-padded like the other NChar columns.
                            Dim cCol16 As Smo.Column = New Smo.Column(cNewTable, "c_cardvcode")
                            cCol16.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                            cCol16.Nullable = True
                            cNewTable.Columns.Add(cCol16)
                            Dim cCol17 As Smo.Column = New Smo.Column(cNewTable, "c_batch")
                            ' c_batch is NChar(4) here but NChar(8) in Journal. A value longer
                            ' than four characters from Journal does not fit this column.
                            cCol17.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(4)
                            cCol17.Nullable = True
                            cNewTable.Columns.Add(cCol17)
                            ' c_posttype is a single character, NChar(1). An empty string stored
                            ' here reads back as one space, not as NULL.
                            Dim cCol18 As Smo.Column = New Smo.Column(cNewTable, "c_posttype")
                            cCol18.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol18.Nullable = True
                            cNewTable.Columns.Add(cCol18)
                            Dim cCol19 As Smo.Column = New Smo.Column(cNewTable, "c_active")
                            ' c_active is a nullable Bit, so it holds 1, 0 or NULL. A test for
                            ' c_active = 0 does not return rows where it is NULL.
                            cCol19.DataType = Microsoft.SqlServer.Management.Smo.DataType.Bit
                            cCol19.Nullable = True
                            cNewTable.Columns.Add(cCol19)
                            ' c_aplyamt, c_discamt and c_netamt each take 9 bytes, the storage
                            ' size for numeric with a precision from 10 to 19.
                            Dim cCol20 As Smo.Column = New Smo.Column(cNewTable, "c_aplyamt")
                            cCol20.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol20.Nullable = True
                            cNewTable.Columns.Add(cCol20)
                            ' c_discamt in TempDistribution uses the same numeric(12,2), so
                            ' discount amounts copy between the two tables without conversion.
                            Dim cCol21 As Smo.Column = New Smo.Column(cNewTable, "c_discamt")
                            cCol21.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol21.Nullable = True
                            cNewTable.Columns.Add(cCol21)
                            ' c_netamt has the same type here and in TempDistribution. A row's net
                            ' amount fits in either table.
                            Dim cCol22 As Smo.Column = New Smo.Column(cNewTable, "c_netamt")
                            cCol22.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol22.Nullable = True
                            cNewTable.Columns.Add(cCol22)
                            ' c_srvcode is the last column of TempPayment. In SELECT * it comes
                            ' after c_netamt. SchDayTimer uses the same name and NChar(40) width.
                            Dim cCol23 As Smo.Column = New Smo.Column(cNewTable, "c_srvcode")
                            cCol23.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(40)
                            cCol23.Nullable = True
                            ' The 23 columns hold about 611 bytes of data per row, before row
                            ' overhead. That is 554 bytes of NChar text, 45 for five numerics, 8
                            ' for the DateTime, 3 for the Date and 1 for the Bit.
                            cNewTable.Columns.Add(cCol23)


                            ' Create sends the table and its columns, and the primary key is added
                            ' in a separate server step below. If that second step fails, the
                            ' table stays without a key. A later run then finds the table in the
                            ' check above, skips the whole block and never adds the key.
                            cNewTable.Create()
                            ' Removes any index already named PK_ plus the table name, so the
                            ' index Create below does not fail on a duplicate name.
                            If cNewTable.Indexes.Contains("PK_" & cTable) Then
                                ' Drop removes the index from the server at once. It is not
                                ' deferred until the next Create.
                                cNewTable.Indexes("PK_" & cTable).Drop()
                            End If
                            ' The index object is built in memory and tied to cNewTable. Its name
                            ' PK_TempPayment comes from cTable, so cTable must still hold
                            ' "TempPayment" at this point.
                            cIndex = New Smo.Index(cNewTable, "PK_" & cTable)
                            ' The third argument marks the key column as descending, so the
                            ' clustered primary key keeps rows in descending c_cashid order. False
                            ' would give ascending order. Either way the key enforces uniqueness.
                            Dim cIndexColumn As New Smo.IndexedColumn(cIndex, "c_cashid", True)
                            ' The key has exactly one column. The primary key therefore covers
                            ' c_cashid alone, and no other column takes part in uniqueness.
                            cIndex.IndexedColumns.Add(cIndexColumn)
                            ' DriPrimaryKey makes this a PRIMARY KEY constraint rather than a
                            ' plain index. The key column therefore has to be the NOT NULL column
                            ' set above; a nullable key column would make this Create fail.
                            cIndex.IndexKeyType = Smo.IndexKeyType.DriPrimaryKey
                            ' Clustered means the rows themselves are stored in key order. A table
                            ' holds only one clustered index, so any further index on these tables
                            ' has to be nonclustered.
                            cIndex.IsClustered = True
                            ' A primary key is unique by definition. A second insert of the key
                            ' "00000001" is rejected, and because NChar pads with spaces, "1" and
                            ' "1" followed by seven spaces count as the same key.
                            cIndex.IsUnique = True
                            ' The table was created empty just before this call, so no existing
                            ' rows can break uniqueness when the key is added. Any failure here
                            ' comes from the definition itself.
                            cIndex.Create()
                        End If

                        ' Both flags are cleared so the decision made for TempPayment does not
                        ' carry over into the TempDistribution check.
                        cDoTable = False
                        ' vp_TablesDone is cleared here but not before the TempPayment check. In
                        ' that earlier step it keeps the value it had on entry unless TempPayment
                        ' exists.
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' cTable changes only inside this If. With any other cDoWhat it keeps
                            ' the previous name, and nothing is built because cDoTable stays
                            ' False.
                            cTable = "TempDistribution"
                            ' The existence check for TempDistribution runs on the same cDatabase
                            ' object, so it sees a TempPayment created a moment earlier in this
                            ' call, but it looks only for its own name.
                            If cDatabase.Tables.Contains(cTable) Then
                                cDoTable = False
                                vp_TablesDone = True
                            End If
                        End If
                        ' TempDistribution is built independently of TempPayment. A failure
                        ' creating TempPayment, however, jumps to the handler before this point,
                        ' so TempDistribution is not attempted in that case.
                        If cDoTable Then
                            Dim cIndex As Smo.Index
                            ' TempDistribution has 12 columns and is keyed on c_keyid NChar(12).
                            ' Its c_cashid has the same NChar(8) width as TempPayment's key, but
                            ' no foreign key is declared, so the server does not require each
                            ' c_cashid to exist in TempPayment.
                            Dim cNewTable As Smo.Table = New Smo.Table(cDatabase, cTable)
                            ' Add primary key column and primary key to table
                            Dim cCol1 As Smo.Column = New Smo.Column(cNewTable, "c_keyid")
                            ' The key c_keyid is NChar(12), 24 bytes. It is the same width as the
                            ' keys of apDetails and a text key, so "100" sorts before "99".
                            cCol1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(12)

                            ' As the only NOT NULL column, c_keyid is the one value every insert
                            ' into TempDistribution must provide.
                            cCol1.Nullable = False
                            cNewTable.Columns.Add(cCol1)
                            ' c_cashid here is a plain nullable column, not a key. Several
                            ' TempDistribution rows may share one c_cashid value, or carry none.
                            Dim cCol2 As Smo.Column = New Smo.Column(cNewTable, "c_cashid")
                            cCol2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                            cCol2.Nullable = True
                            cNewTable.Columns.Add(cCol2)
                            ' c_invno is NChar(8). SchDayTimer's c_invno has the same width, and
                            ' TrackOrder's key c_ordno is also eight characters.
                            Dim cCol3 As Smo.Column = New Smo.Column(cNewTable, "c_invno")
                            cCol3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                            cCol3.Nullable = True
                            cNewTable.Columns.Add(cCol3)
                            Dim cCol4 As Smo.Column = New Smo.Column(cNewTable, "c_custno")
                            cCol4.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                            cCol4.Nullable = True
                            cNewTable.Columns.Add(cCol4)
                            Dim cCol5 As Smo.Column = New Smo.Column(cNewTable, "c_refno")
                            cCol5.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol5.Nullable = True
                            cNewTable.Columns.Add(cCol5)
                            ' c_dtepaid is DateTime, as in TempPayment. A payment time copied
                            ' between the two tables keeps its time of day.
                            Dim cCol6 As Smo.Column = New Smo.Column(cNewTable, "c_dtepaid")
                            cCol6.DataType = Microsoft.SqlServer.Management.Smo.DataType.DateTime
                            cCol6.Nullable = True
                            cNewTable.Columns.Add(cCol6)
                            Dim cCol7 As Smo.Column = New Smo.Column(cNewTable, "c_amtpaid")
                            cCol7.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol7.Nullable = True
                            cNewTable.Columns.Add(cCol7)
                            ' TempDistribution has c_discamt but no c_aplyamt or c_openbal. Only
                            ' three numeric columns, c_amtpaid, c_discamt and c_netamt, exist
                            ' here.
                            Dim cCol8 As Smo.Column = New Smo.Column(cNewTable, "c_discamt")
                            cCol8.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol8.Nullable = True
                            cNewTable.Columns.Add(cCol8)
                            ' c_warehouse comes after the amounts here, in a different position
                            ' from TempPayment. An INSERT ... SELECT * between the two tables
                            ' would not line up the columns.
                            Dim cCol9 As Smo.Column = New Smo.Column(cNewTable, "c_warehouse")
                            cCol9.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(3)
                            cCol9.Nullable = True
                            cNewTable.Columns.Add(cCol9)
                            Dim cCol10 As Smo.Column = New Smo.Column(cNewTable, "c_company")
                            cCol10.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol10.Nullable = True
                            cNewTable.Columns.Add(cCol10)
                            Dim cCol11 As Smo.Column = New Smo.Column(cNewTable, "c_netamt")
                            cCol11.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol11.Nullable = True
                            cNewTable.Columns.Add(cCol11)
                            ' c_active is the twelfth and last column. The twelve columns hold
                            ' about 230 bytes of data per row: 194 of text, 27 of numerics, 8 for
                            ' the DateTime and 1 for the Bit.
                            Dim cCol12 As Smo.Column = New Smo.Column(cNewTable, "c_active")
                            cCol12.DataType = Microsoft.SqlServer.Management.Smo.DataType.Bit
                            cCol12.Nullable = True
                            cNewTable.Columns.Add(cCol12)

                            ' Create sends all twelve columns in one statement. If it fails, no
                            ' part of TempDistribution is left on the server.
                            cNewTable.Create()
                            ' Checked and dropped by the name PK_TempDistribution, built from the
                            ' current cTable, so only an index for this table can be affected.
                            If cNewTable.Indexes.Contains("PK_" & cTable) Then
                                cNewTable.Indexes("PK_" & cTable).Drop()
                            End If
                            cIndex = New Smo.Index(cNewTable, "PK_" & cTable)
                            ' Same descending clustered primary key pattern as TempPayment, here
                            ' on c_keyid.
                            Dim cIndexColumn As New Smo.IndexedColumn(cIndex, "c_keyid", True)
                            ' The single indexed column means uniqueness is judged on c_keyid
                            ' alone. Two rows with the same c_cashid are allowed.
                            cIndex.IndexedColumns.Add(cIndexColumn)
                            cIndex.IndexKeyType = Smo.IndexKeyType.DriPrimaryKey
                            cIndex.IsClustered = True
                            cIndex.IsUnique = True
                            cIndex.Create()

                        End If

                    ' The _ProServeGeneral branch creates BusStatus, apDetails, TrackOrder and
                    ' apPrtChecks, then alters apDistribution and Journal, in that order. A
                    ' failure at any step stops the steps after it.
                    Case vp_WhatCatPreFix & "_ProServeGeneral"
                        ' The database object is looked up once and reused for all six steps of
                        ' this branch. The tables created earlier in the branch are visible to the
                        ' later existence checks.
                        cDatabase = cOneServer.Databases(cCatalog)
                        ' BusStatus is set before the cDoWhat test. In this branch cTable
                        ' therefore names BusStatus even when nothing is created.
                        cTable = "BusStatus"
                        ' Cleared before the first check here. In this branch vp_TablesDone
                        ' afterwards reports only the Journal step, the last one to run.
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            If cDatabase.Tables.Contains(cTable) Then
                                cDoTable = False
                                vp_TablesDone = True
                            End If
                        End If
                        ' The BusStatus block runs only when the table is missing and cDoWhat is
                        ' "A" or "U". An existing BusStatus with fewer or more columns is not
                        ' changed.
                        If cDoTable Then
                            Dim cIndex As Smo.Index
                            ' BusStatus has 36 columns and is keyed on c_acctno NChar(5). It
                            ' carries thirteen columns from c_curt01 to c_curt13 and twelve from
                            ' c_last01 to c_last12, all numeric(14,2).
                            Dim cNewTable As Smo.Table = New Smo.Table(cDatabase, cTable)
                            ' Add primary key column and primary key to table
                            Dim cCol1 As Smo.Column = New Smo.Column(cNewTable, "c_acctno")
                            ' NChar keys are padded with trailing spaces to full width. SQL Server
                            ' ignores trailing spaces in = comparisons, so a five-character key
                            ' matches the same text given with fewer characters plus spaces.
                            cCol1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(5)
                            ' With c_acctno NOT NULL, every BusStatus row needs an account number.
                            ' An insert that supplies only the amount columns fails.
                            cCol1.Nullable = False
                            cNewTable.Columns.Add(cCol1)
                            ' c_sortseq is text, not a number. NChar(3) compares character by
                            ' character, so "10" (padded to "10 ") sorts before "9" (padded to "9
                            ' ") because '1' comes before '9'.
                            Dim cCol2 As Smo.Column = New Smo.Column(cNewTable, "c_sortseq")
                            cCol2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(3)
                            cCol2.Nullable = True
                            cNewTable.Columns.Add(cCol2)
                            ' c_descrip is NChar(50), 100 bytes per row, padded to 50 characters
                            ' like the company names in the other tables.
                            Dim cCol3 As Smo.Column = New Smo.Column(cNewTable, "c_descrip")
                            cCol3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol3.Nullable = True
                            cNewTable.Columns.Add(cCol3)
                            ' c_accttype holds one character. Code that filters on it must match
                            ' the exact case and character, since this is fixed-width text with no
                            ' check constraint.
                            Dim cCol4 As Smo.Column = New Smo.Column(cNewTable, "c_accttype")
                            cCol4.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol4.Nullable = True
                            cNewTable.Columns.Add(cCol4)
                            ' c_subtype is two characters wide. A one-character value is padded
                            ' with a trailing space.
                            Dim cCol5 As Smo.Column = New Smo.Column(cNewTable, "c_subtype")
                            cCol5.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(2)
                            cCol5.Nullable = True
                            cNewTable.Columns.Add(cCol5)
                            Dim cCol6 As Smo.Column = New Smo.Column(cNewTable, "c_crdnegative")
                            ' c_crdnegative is a nullable Bit, so code reading it must handle NULL
                            ' as well as 1 and 0.
                            cCol6.DataType = Microsoft.SqlServer.Management.Smo.DataType.Bit
                            cCol6.Nullable = True
                            cNewTable.Columns.Add(cCol6)
                            ' c_debit, c_credit, c_balance and c_periodbal are the four totals
                            ' that come before the period columns. All four share one
                            ' numeric(14,2) type.
                            Dim cCol7 As Smo.Column = New Smo.Column(cNewTable, "c_debit")
                            ' Numeric(2, 14) is numeric(14,2), with twelve digits before the point
                            ' and a largest value of 999,999,999,999.99. BusStatus amounts are two
                            ' digits wider than the numeric(12,2) columns in the other tables, so
                            ' a BusStatus total above 9,999,999,999.99 overflows when copied into
                            ' one of those.
                            cCol7.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol7.Nullable = True
                            cNewTable.Columns.Add(cCol7)
                            ' c_credit is numeric(14,2). Numeric with a precision of 14 still
                            ' takes 9 bytes, the same as the numeric(12,2) columns, so the wider
                            ' range costs no extra storage.
                            Dim cCol8 As Smo.Column = New Smo.Column(cNewTable, "c_credit")
                            cCol8.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol8.Nullable = True
                            cNewTable.Columns.Add(cCol8)
                            Dim cCol9 As Smo.Column = New Smo.Column(cNewTable, "c_balance")
                            cCol9.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol9.Nullable = True
                            cNewTable.Columns.Add(cCol9)
                            ' c_periodbal is the last of the four summary amounts. The numbered
                            ' period columns start right after it.
                            Dim cCol10 As Smo.Column = New Smo.Column(cNewTable, "c_periodbal")
                            cCol10.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol10.Nullable = True
                            cNewTable.Columns.Add(cCol10)
                            ' c_curt01 starts a run of thirteen columns numbered 01 to 13, added
                            ' in order. They occupy column positions 11 to 23, 117 bytes of the
                            ' row.
                            Dim cCol11 As Smo.Column = New Smo.Column(cNewTable, "c_curt01")
                            cCol11.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol11.Nullable = True
                            cNewTable.Columns.Add(cCol11)
                            ' The two-digit suffix keeps names such as c_curt02 and c_curt12
                            ' distinct and sortable as text: "c_curt02" comes before "c_curt10".
                            Dim cCol12 As Smo.Column = New Smo.Column(cNewTable, "c_curt02")
                            cCol12.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol12.Nullable = True
                            cNewTable.Columns.Add(cCol12)
                            Dim cCol13 As Smo.Column = New Smo.Column(cNewTable, "c_curt03")
                            cCol13.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol13.Nullable = True
                            cNewTable.Columns.Add(cCol13)
                            Dim cCol14 As Smo.Column = New Smo.Column(cNewTable, "c_curt04")
                            cCol14.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol14.Nullable = True
                            cNewTable.Columns.Add(cCol14)
                            Dim cCol15 As Smo.Column = New Smo.Column(cNewTable, "c_curt05")
                            cCol15.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol15.Nullable = True
                            cNewTable.Columns.Add(cCol15)
                            Dim cCol16 As Smo.Column = New Smo.Column(cNewTable, "c_curt06")
                            cCol16.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol16.Nullable = True
                            cNewTable.Columns.Add(cCol16)
                            Dim cCol17 As Smo.Column = New Smo.Column(cNewTable, "c_curt07")
                            cCol17.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol17.Nullable = True
                            cNewTable.Columns.Add(cCol17)
                            Dim cCol18 As Smo.Column = New Smo.Column(cNewTable, "c_curt08")
                            cCol18.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol18.Nullable = True
                            cNewTable.Columns.Add(cCol18)
                            Dim cCol19 As Smo.Column = New Smo.Column(cNewTable, "c_curt09")
                            cCol19.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol19.Nullable = True
                            cNewTable.Columns.Add(cCol19)
                            Dim cCol20 As Smo.Column = New Smo.Column(cNewTable, "c_curt10")
                            cCol20.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol20.Nullable = True
                            cNewTable.Columns.Add(cCol20)
                            Dim cCol21 As Smo.Column = New Smo.Column(cNewTable, "c_curt11")
                            cCol21.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol21.Nullable = True
                            cNewTable.Columns.Add(cCol21)
                            Dim cCol22 As Smo.Column = New Smo.Column(cNewTable, "c_curt12")
                            cCol22.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol22.Nullable = True
                            cNewTable.Columns.Add(cCol22)
                            ' c_curt13 ends the first group. It has no counterpart in the c_last
                            ' group, which stops at 12.
                            Dim cCol23 As Smo.Column = New Smo.Column(cNewTable, "c_curt13")
                            cCol23.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol23.Nullable = True
                            cNewTable.Columns.Add(cCol23)
                            ' c_last01 starts the twelve-column group, positions 24 to 35. Each
                            ' c_lastNN column has a c_curtNN column with the same number and type,
                            ' so values copy across without conversion.
                            Dim cCol24 As Smo.Column = New Smo.Column(cNewTable, "c_last01")
                            cCol24.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol24.Nullable = True
                            cNewTable.Columns.Add(cCol24)
                            Dim cCol25 As Smo.Column = New Smo.Column(cNewTable, "c_last02")
                            cCol25.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol25.Nullable = True
                            cNewTable.Columns.Add(cCol25)
                            Dim cCol26 As Smo.Column = New Smo.Column(cNewTable, "c_last03")
                            cCol26.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol26.Nullable = True
                            cNewTable.Columns.Add(cCol26)
                            Dim cCol27 As Smo.Column = New Smo.Column(cNewTable, "c_last04")
                            cCol27.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol27.Nullable = True
                            cNewTable.Columns.Add(cCol27)
                            Dim cCol28 As Smo.Column = New Smo.Column(cNewTable, "c_last05")
                            cCol28.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol28.Nullable = True
                            cNewTable.Columns.Add(cCol28)
                            Dim cCol29 As Smo.Column = New Smo.Column(cNewTable, "c_last06")
                            cCol29.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol29.Nullable = True
                            cNewTable.Columns.Add(cCol29)
                            Dim cCol30 As Smo.Column = New Smo.Column(cNewTable, "c_last07")
                            cCol30.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol30.Nullable = True
                            cNewTable.Columns.Add(cCol30)
                            Dim cCol31 As Smo.Column = New Smo.Column(cNewTable, "c_last08")
                            cCol31.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol31.Nullable = True
                            cNewTable.Columns.Add(cCol31)
                            Dim cCol32 As Smo.Column = New Smo.Column(cNewTable, "c_last09")
                            cCol32.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol32.Nullable = True
                            cNewTable.Columns.Add(cCol32)
                            Dim cCol33 As Smo.Column = New Smo.Column(cNewTable, "c_last10")
                            cCol33.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol33.Nullable = True
                            cNewTable.Columns.Add(cCol33)
                            Dim cCol34 As Smo.Column = New Smo.Column(cNewTable, "c_last11")
                            cCol34.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol34.Nullable = True
                            cNewTable.Columns.Add(cCol34)
                            ' c_last12 is the last numeric column of BusStatus. The table holds 29
                            ' numeric columns in all, 261 bytes per row.
                            Dim cCol35 As Smo.Column = New Smo.Column(cNewTable, "c_last12")
                            cCol35.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 14)
                            cCol35.Nullable = True
                            cNewTable.Columns.Add(cCol35)
                            ' c_active is column 36. With c_crdnegative it gives two Bit columns,
                            ' which SQL Server packs into a single byte, so the row holds about
                            ' 384 bytes of data.
                            Dim cCol36 As Smo.Column = New Smo.Column(cNewTable, "c_active")
                            cCol36.DataType = Microsoft.SqlServer.Management.Smo.DataType.Bit
                            cCol36.Nullable = True
                            cNewTable.Columns.Add(cCol36)

                            ' Create sends all 36 column definitions in one statement. Only after
                            ' it succeeds can the key on c_acctno be added.
                            cNewTable.Create()
                            If cNewTable.Indexes.Contains("PK_" & cTable) Then
                                cNewTable.Indexes("PK_" & cTable).Drop()
                            End If
                            ' The key name is PK_BusStatus, taken from cTable, so the index
                            ' belongs to this table only.
                            cIndex = New Smo.Index(cNewTable, "PK_" & cTable)
                            ' Descending clustered primary key on c_acctno, the only NOT NULL
                            ' column of BusStatus.
                            Dim cIndexColumn As New Smo.IndexedColumn(cIndex, "c_acctno", True)
                            ' Uniqueness rests on c_acctno alone. Two accounts may share a
                            ' description, sort sequence or any amount.
                            cIndex.IndexedColumns.Add(cIndexColumn)
                            cIndex.IndexKeyType = Smo.IndexKeyType.DriPrimaryKey
                            cIndex.IsClustered = True
                            cIndex.IsUnique = True
                            ' BusStatus was created moments ago and holds no rows, so adding the
                            ' key cannot fail on duplicate account numbers.
                            cIndex.Create()
                        End If

                        cDoTable = False
                        ' Cleared before each step so that a True left by BusStatus does not speak
                        ' for apDetails.
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' In the create steps of this branch, cTable moves to the next name
                            ' only inside the If. That keeps the name unchanged when cDoWhat is
                            ' neither "A" nor "U".
                            cTable = "apDetails"
                            If cDatabase.Tables.Contains(cTable) Then
                                cDoTable = False
                                vp_TablesDone = True
                            End If
                        End If
                        ' apDetails is created independently of BusStatus, but an error in the
                        ' BusStatus step skips this step entirely.
                        If cDoTable Then
                            Dim cIndex As Smo.Index
                            ' apDetails has 6 columns and is keyed on c_keyid NChar(12). Its
                            ' c_apnum is NChar(8), and no foreign key ties it to another table.
                            Dim cNewTable As Smo.Table = New Smo.Table(cDatabase, cTable)
                            ' Add primary key column and primary key to table
                            Dim cCol1 As Smo.Column = New Smo.Column(cNewTable, "c_keyid")
                            ' c_keyid is NChar(12), 24 bytes, and text-ordered, the same form as
                            ' TempDistribution's key.
                            cCol1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(12)

                            cCol1.Nullable = False
                            cNewTable.Columns.Add(cCol1)
                            ' c_apnum is an eight-character text column. Nothing declared here
                            ' ties it to rows of any other table, so any value or NULL is
                            ' accepted.
                            Dim cCol2 As Smo.Column = New Smo.Column(cNewTable, "c_apnum")
                            cCol2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                            cCol2.Nullable = True
                            cNewTable.Columns.Add(cCol2)
                            ' c_glacctno is NChar(60), 120 bytes, the widest column in apDetails.
                            ' A short account number is padded with spaces up to 60 characters.
                            Dim cCol3 As Smo.Column = New Smo.Column(cNewTable, "c_glacctno")
                            cCol3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(60)
                            cCol3.Nullable = True
                            cNewTable.Columns.Add(cCol3)
                            Dim cCol4 As Smo.Column = New Smo.Column(cNewTable, "c_glamount")
                            ' numeric(12,2), so the largest amount is 9,999,999,999.99, the same
                            ' range as the other payable amounts.
                            cCol4.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol4.Nullable = True
                            cNewTable.Columns.Add(cCol4)
                            ' c_statcode is one character, the same name and width as c_statcode
                            ' in TrackOrder.
                            Dim cCol5 As Smo.Column = New Smo.Column(cNewTable, "c_statcode")
                            cCol5.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol5.Nullable = True
                            cNewTable.Columns.Add(cCol5)
                            ' c_closed is NChar(1), the same name and type later added to
                            ' apDistribution, so both tables store the flag the same way.
                            Dim cCol6 As Smo.Column = New Smo.Column(cNewTable, "c_closed")
                            cCol6.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol6.Nullable = True
                            ' apDetails has six columns with about 173 bytes of data per row: 164
                            ' for text and 9 for the single numeric.
                            cNewTable.Columns.Add(cCol6)

                            ' Create sends all six columns at once. The key is added in the
                            ' separate step that follows.
                            cNewTable.Create()
                            If cNewTable.Indexes.Contains("PK_" & cTable) Then
                                cNewTable.Indexes("PK_" & cTable).Drop()
                            End If
                            cIndex = New Smo.Index(cNewTable, "PK_" & cTable)
                            ' Same descending clustered key pattern, on c_keyid.
                            Dim cIndexColumn As New Smo.IndexedColumn(cIndex, "c_keyid", True)
                            ' One key column, so a given c_keyid may appear only once, while
                            ' c_apnum may repeat across many rows.
                            cIndex.IndexedColumns.Add(cIndexColumn)
                            cIndex.IndexKeyType = Smo.IndexKeyType.DriPrimaryKey
                            cIndex.IsClustered = True
                            cIndex.IsUnique = True
                            ' The new apDetails is empty, so the key Create cannot hit duplicate
                            ' values.
                            cIndex.Create()
                        End If

                        cDoTable = False
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' TrackOrder is the third table created in this branch. Its check runs
                            ' even when BusStatus and apDetails already existed.
                            cTable = "TrackOrder"
                            If cDatabase.Tables.Contains(cTable) Then
                                cDoTable = False
                                vp_TablesDone = True
                            End If
                        End If
                        ' Building TrackOrder needs no other table. It only depends on earlier
                        ' steps of this branch not having thrown.
                        If cDoTable Then
                            Dim cIndex As Smo.Index
                            ' TrackOrder has 11 columns and is keyed on c_ordno NChar(8).
                            Dim cNewTable As Smo.Table = New Smo.Table(cDatabase, cTable)
                            ' Add primary key column and primary key to table
                            Dim cCol1 As Smo.Column = New Smo.Column(cNewTable, "c_ordno")
                            ' The order number key is eight characters. A shorter number such as
                            ' "1234" is padded to "1234" plus four spaces and still matches "1234"
                            ' in = comparisons.
                            cCol1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)

                            ' c_ordno is the only NOT NULL column, so it alone must be supplied on
                            ' insert.
                            cCol1.Nullable = False
                            cNewTable.Columns.Add(cCol1)
                            Dim cCol2 As Smo.Column = New Smo.Column(cNewTable, "c_custno")
                            cCol2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                            cCol2.Nullable = True
                            cNewTable.Columns.Add(cCol2)
                            ' c_crtdate and c_trndate are both DateTime, so both keep the time of
                            ' day as well as the date.
                            Dim cCol3 As Smo.Column = New Smo.Column(cNewTable, "c_crtdate")
                            cCol3.DataType = Microsoft.SqlServer.Management.Smo.DataType.DateTime
                            cCol3.Nullable = True
                            cNewTable.Columns.Add(cCol3)
                            Dim cCol4 As Smo.Column = New Smo.Column(cNewTable, "c_trndate")
                            cCol4.DataType = Microsoft.SqlServer.Management.Smo.DataType.DateTime
                            cCol4.Nullable = True
                            cNewTable.Columns.Add(cCol4)
                            Dim cCol5 As Smo.Column = New Smo.Column(cNewTable, "c_ordamt")
                            ' c_ordamt, c_rptamt1 and c_rptamt2 share numeric(12,2), with a
                            ' largest value of 9,999,999,999.99.
                            cCol5.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol5.Nullable = True
                            cNewTable.Columns.Add(cCol5)
                            ' c_typeorder is a one-character code. Case and exact character matter
                            ' when it is compared.
                            Dim cCol6 As Smo.Column = New Smo.Column(cNewTable, "c_typeorder")
                            cCol6.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol6.Nullable = True
                            cNewTable.Columns.Add(cCol6)
                            Dim cCol7 As Smo.Column = New Smo.Column(cNewTable, "c_statcode")
                            cCol7.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol7.Nullable = True
                            cNewTable.Columns.Add(cCol7)
                            ' c_crtuser and c_trnuser are three characters wide, matching c_userid
                            ' in TempPayment.
                            Dim cCol8 As Smo.Column = New Smo.Column(cNewTable, "c_crtuser")
                            cCol8.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(3)
                            cCol8.Nullable = True
                            cNewTable.Columns.Add(cCol8)
                            Dim cCol9 As Smo.Column = New Smo.Column(cNewTable, "c_trnuser")
                            cCol9.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(3)
                            cCol9.Nullable = True
                            cNewTable.Columns.Add(cCol9)
                            ' c_rptamt1 and c_rptamt2 use the same type as c_ordamt, so an order
                            ' amount copies into either without loss.
                            Dim cCol10 As Smo.Column = New Smo.Column(cNewTable, "c_rptamt1")
                            cCol10.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol10.Nullable = True
                            cNewTable.Columns.Add(cCol10)
                            Dim cCol11 As Smo.Column = New Smo.Column(cNewTable, "c_rptamt2")
                            cCol11.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol11.Nullable = True
                            ' TrackOrder has eleven columns with about 87 bytes of data per row:
                            ' 44 of text, 16 for two DateTime values and 27 for three numerics.
                            cNewTable.Columns.Add(cCol11)

                            ' Both DateTime columns and all numerics are created in this one
                            ' statement, before the key on c_ordno is added.
                            cNewTable.Create()
                            If cNewTable.Indexes.Contains("PK_" & cTable) Then
                                cNewTable.Indexes("PK_" & cTable).Drop()
                            End If
                            cIndex = New Smo.Index(cNewTable, "PK_" & cTable)
                            ' Descending clustered primary key on c_ordno.
                            Dim cIndexColumn As New Smo.IndexedColumn(cIndex, "c_ordno", True)
                            ' Uniqueness is on c_ordno alone, so one order number maps to exactly
                            ' one TrackOrder row.
                            cIndex.IndexedColumns.Add(cIndexColumn)
                            cIndex.IndexKeyType = Smo.IndexKeyType.DriPrimaryKey
                            cIndex.IsClustered = True
                            cIndex.IsUnique = True
                            ' TrackOrder holds no rows yet, so adding the key cannot fail on
                            ' duplicate order numbers.
                            cIndex.Create()
                        End If

                        cDoTable = False
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' apPrtChecks is the last table this branch creates. The two alter
                            ' steps that follow work on existing tables instead.
                            cTable = "apPrtChecks"
                            If cDatabase.Tables.Contains(cTable) Then
                                cDoTable = False
                                vp_TablesDone = True
                            End If
                        End If
                        ' The block below adds 216 column objects one by one. Nothing reaches the
                        ' server until the single Create that follows them.
                        If cDoTable Then
                            Dim cIndex As Smo.Index
                            ' apPrtChecks has 216 columns. There are 14 leading columns, then five
                            ' groups of 40 numbered columns (c_invno, c_invdte, c_invamt, c_paid
                            ' and c_disc), then c_spare1 and c_spare2. Numbering runs from 1 to 40
                            ' in every group, and no group has a column 41.
                            Dim cNewTable As Smo.Table = New Smo.Table(cDatabase, cTable)
                            ' Add primary key column and primary key to table
                            Dim cCol1 As Smo.Column = New Smo.Column(cNewTable, "c_cashid")
                            ' The key c_cashid is NChar(10) here, two characters wider than
                            ' c_cashid in TempPayment and TempDistribution (NChar(8)). Values from
                            ' those tables fit here, but a ten-character value from here does not
                            ' fit there.
                            cCol1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)

                            ' c_cashid is NOT NULL, as the primary key requires. Every other
                            ' column of this table, including all 200 numbered ones, accepts NULL.
                            cCol1.Nullable = False
                            cNewTable.Columns.Add(cCol1)
                            ' c_refno is NChar(10), the same width as in TempPayment and
                            ' TempDistribution.
                            Dim cCol2 As Smo.Column = New Smo.Column(cNewTable, "c_refno")
                            cCol2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol2.Nullable = True
                            cNewTable.Columns.Add(cCol2)
                            Dim cCol3 As Smo.Column = New Smo.Column(cNewTable, "c_company")
                            cCol3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol3.Nullable = True
                            cNewTable.Columns.Add(cCol3)
                            ' c_addr1 to c_addr4 are four NChar(50) columns, 400 bytes of each row
                            ' even when the address lines are short or blank.
                            Dim cCol4 As Smo.Column = New Smo.Column(cNewTable, "c_addr1")
                            cCol4.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol4.Nullable = True
                            cNewTable.Columns.Add(cCol4)
                            Dim cCol5 As Smo.Column = New Smo.Column(cNewTable, "c_addr2")
                            cCol5.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol5.Nullable = True
                            cNewTable.Columns.Add(cCol5)
                            Dim cCol6 As Smo.Column = New Smo.Column(cNewTable, "c_addr3")
                            cCol6.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol6.Nullable = True
                            cNewTable.Columns.Add(cCol6)
                            Dim cCol7 As Smo.Column = New Smo.Column(cNewTable, "c_addr4")
                            cCol7.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol7.Nullable = True
                            cNewTable.Columns.Add(cCol7)
                            Dim cCol8 As Smo.Column = New Smo.Column(cNewTable, "c_chramt")
                            ' c_chramt is NChar(250), which takes 500 bytes and is the widest
                            ' single column in the table. As a fixed-length type it pads shorter
                            ' text with trailing spaces up to 250 characters.
                            cCol8.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(250)
                            cCol8.Nullable = True
                            cNewTable.Columns.Add(cCol8)
                            ' c_vendno is a six-character text column, stored padded like the
                            ' other codes.
                            Dim cCol9 As Smo.Column = New Smo.Column(cNewTable, "c_vendno")
                            cCol9.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                            cCol9.Nullable = True
                            cNewTable.Columns.Add(cCol9)
                            ' c_trandate is the only DateTime column in apPrtChecks. The
                            ' per-invoice dates further on are text instead.
                            Dim cCol10 As Smo.Column = New Smo.Column(cNewTable, "c_trandate")
                            cCol10.DataType = Microsoft.SqlServer.Management.Smo.DataType.DateTime
                            cCol10.Nullable = True
                            cNewTable.Columns.Add(cCol10)
                            ' c_debit here is numeric(12,2), while BusStatus has a c_debit of
                            ' numeric(14,2). A BusStatus debit above 9,999,999,999.99 cannot be
                            ' stored in this column.
                            Dim cCol11 As Smo.Column = New Smo.Column(cNewTable, "c_debit")
                            cCol11.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol11.Nullable = True
                            cNewTable.Columns.Add(cCol11)
                            ' c_note is NChar(65), 130 bytes, the same width as c_note in
                            ' TempPayment.
                            Dim cCol12 As Smo.Column = New Smo.Column(cNewTable, "c_note")
                            cCol12.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(65)
                            cCol12.Nullable = True
                            cNewTable.Columns.Add(cCol12)
                            ' c_flag1 is a single character. An empty string stored here reads
                            ' back as one space.
                            Dim cCol13 As Smo.Column = New Smo.Column(cNewTable, "c_flag1")
                            cCol13.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol13.Nullable = True
                            cNewTable.Columns.Add(cCol13)
                            Dim cCol14 As Smo.Column = New Smo.Column(cNewTable, "c_flag2")
                            ' c_flag2 is a Bit while c_flag1 is a one-character NChar, so the two
                            ' flags are read and written with different types.
                            cCol14.DataType = Microsoft.SqlServer.Management.Smo.DataType.Bit
                            cCol14.Nullable = True
                            cNewTable.Columns.Add(cCol14)
                            ' c_invno1 starts a group of 40 NChar(41) invoice columns. A column's
                            ' number equals its cCol number minus 14; for example, c_invno7 is
                            ' cCol21.
                            Dim cCol15 As Smo.Column = New Smo.Column(cNewTable, "c_invno1")
                            cCol15.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol15.Nullable = True
                            cNewTable.Columns.Add(cCol15)
                            ' Each invoice number column takes 82 bytes whether it is filled or
                            ' not. The 40 together take 3,280 bytes per row.
                            Dim cCol16 As Smo.Column = New Smo.Column(cNewTable, "c_invno2")
                            cCol16.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol16.Nullable = True
                            cNewTable.Columns.Add(cCol16)
                            Dim cCol17 As Smo.Column = New Smo.Column(cNewTable, "c_invno3")
                            cCol17.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol17.Nullable = True
                            cNewTable.Columns.Add(cCol17)
                            Dim cCol18 As Smo.Column = New Smo.Column(cNewTable, "c_invno4")
                            cCol18.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol18.Nullable = True
                            cNewTable.Columns.Add(cCol18)
                            Dim cCol19 As Smo.Column = New Smo.Column(cNewTable, "c_invno5")
                            cCol19.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol19.Nullable = True
                            cNewTable.Columns.Add(cCol19)
                            Dim cCol20 As Smo.Column = New Smo.Column(cNewTable, "c_invno6")
                            cCol20.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol20.Nullable = True
                            cNewTable.Columns.Add(cCol20)
                            Dim cCol21 As Smo.Column = New Smo.Column(cNewTable, "c_invno7")
                            cCol21.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol21.Nullable = True
                            cNewTable.Columns.Add(cCol21)
                            Dim cCol22 As Smo.Column = New Smo.Column(cNewTable, "c_invno8")
                            cCol22.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol22.Nullable = True
                            cNewTable.Columns.Add(cCol22)
                            Dim cCol23 As Smo.Column = New Smo.Column(cNewTable, "c_invno9")
                            cCol23.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol23.Nullable = True
                            cNewTable.Columns.Add(cCol23)
                            Dim cCol24 As Smo.Column = New Smo.Column(cNewTable, "c_invno10")
                            cCol24.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol24.Nullable = True
                            cNewTable.Columns.Add(cCol24)
                            Dim cCol25 As Smo.Column = New Smo.Column(cNewTable, "c_invno11")
                            cCol25.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol25.Nullable = True
                            cNewTable.Columns.Add(cCol25)
                            Dim cCol26 As Smo.Column = New Smo.Column(cNewTable, "c_invno12")
                            cCol26.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol26.Nullable = True
                            cNewTable.Columns.Add(cCol26)
                            Dim cCol27 As Smo.Column = New Smo.Column(cNewTable, "c_invno13")
                            cCol27.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol27.Nullable = True
                            cNewTable.Columns.Add(cCol27)
                            Dim cCol28 As Smo.Column = New Smo.Column(cNewTable, "c_invno14")
                            cCol28.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol28.Nullable = True
                            cNewTable.Columns.Add(cCol28)
                            Dim cCol29 As Smo.Column = New Smo.Column(cNewTable, "c_invno15")
                            cCol29.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol29.Nullable = True
                            cNewTable.Columns.Add(cCol29)
                            Dim cCol30 As Smo.Column = New Smo.Column(cNewTable, "c_invno16")
                            cCol30.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol30.Nullable = True
                            cNewTable.Columns.Add(cCol30)
                            Dim cCol31 As Smo.Column = New Smo.Column(cNewTable, "c_invno17")
                            cCol31.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol31.Nullable = True
                            cNewTable.Columns.Add(cCol31)
                            Dim cCol32 As Smo.Column = New Smo.Column(cNewTable, "c_invno18")
                            cCol32.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol32.Nullable = True
                            cNewTable.Columns.Add(cCol32)
                            Dim cCol33 As Smo.Column = New Smo.Column(cNewTable, "c_invno19")
                            cCol33.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol33.Nullable = True
                            cNewTable.Columns.Add(cCol33)
                            Dim cCol34 As Smo.Column = New Smo.Column(cNewTable, "c_invno20")
                            cCol34.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol34.Nullable = True
                            cNewTable.Columns.Add(cCol34)
                            Dim cCol35 As Smo.Column = New Smo.Column(cNewTable, "c_invno21")
                            cCol35.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol35.Nullable = True
                            cNewTable.Columns.Add(cCol35)
                            Dim cCol36 As Smo.Column = New Smo.Column(cNewTable, "c_invno22")
                            cCol36.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol36.Nullable = True
                            cNewTable.Columns.Add(cCol36)
                            Dim cCol37 As Smo.Column = New Smo.Column(cNewTable, "c_invno23")
                            cCol37.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol37.Nullable = True
                            cNewTable.Columns.Add(cCol37)
                            Dim cCol38 As Smo.Column = New Smo.Column(cNewTable, "c_invno24")
                            cCol38.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol38.Nullable = True
                            cNewTable.Columns.Add(cCol38)
                            Dim cCol39 As Smo.Column = New Smo.Column(cNewTable, "c_invno25")
                            cCol39.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol39.Nullable = True
                            cNewTable.Columns.Add(cCol39)
                            Dim cCol40 As Smo.Column = New Smo.Column(cNewTable, "c_invno26")
                            cCol40.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol40.Nullable = True
                            cNewTable.Columns.Add(cCol40)
                            Dim cCol41 As Smo.Column = New Smo.Column(cNewTable, "c_invno27")
                            cCol41.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol41.Nullable = True
                            cNewTable.Columns.Add(cCol41)
                            Dim cCol42 As Smo.Column = New Smo.Column(cNewTable, "c_invno28")
                            cCol42.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol42.Nullable = True
                            cNewTable.Columns.Add(cCol42)
                            Dim cCol43 As Smo.Column = New Smo.Column(cNewTable, "c_invno29")
                            cCol43.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol43.Nullable = True
                            cNewTable.Columns.Add(cCol43)
                            Dim cCol44 As Smo.Column = New Smo.Column(cNewTable, "c_invno30")
                            cCol44.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol44.Nullable = True
                            cNewTable.Columns.Add(cCol44)
                            Dim cCol45 As Smo.Column = New Smo.Column(cNewTable, "c_invno31")
                            cCol45.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol45.Nullable = True
                            cNewTable.Columns.Add(cCol45)
                            Dim cCol46 As Smo.Column = New Smo.Column(cNewTable, "c_invno32")
                            cCol46.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol46.Nullable = True
                            cNewTable.Columns.Add(cCol46)
                            Dim cCol47 As Smo.Column = New Smo.Column(cNewTable, "c_invno33")
                            cCol47.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol47.Nullable = True
                            cNewTable.Columns.Add(cCol47)
                            Dim cCol48 As Smo.Column = New Smo.Column(cNewTable, "c_invno34")
                            cCol48.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol48.Nullable = True
                            cNewTable.Columns.Add(cCol48)
                            Dim cCol49 As Smo.Column = New Smo.Column(cNewTable, "c_invno35")
                            cCol49.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol49.Nullable = True
                            cNewTable.Columns.Add(cCol49)
                            Dim cCol50 As Smo.Column = New Smo.Column(cNewTable, "c_invno36")
                            cCol50.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol50.Nullable = True
                            cNewTable.Columns.Add(cCol50)
                            Dim cCol51 As Smo.Column = New Smo.Column(cNewTable, "c_invno37")
                            cCol51.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol51.Nullable = True
                            cNewTable.Columns.Add(cCol51)
                            Dim cCol52 As Smo.Column = New Smo.Column(cNewTable, "c_invno38")
                            cCol52.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol52.Nullable = True
                            cNewTable.Columns.Add(cCol52)
                            Dim cCol53 As Smo.Column = New Smo.Column(cNewTable, "c_invno39")
                            cCol53.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol53.Nullable = True
                            cNewTable.Columns.Add(cCol53)
                            ' c_invno40 ends the invoice-number group. The next column starts the
                            ' date group with the same 1 to 40 numbering.
                            Dim cCol54 As Smo.Column = New Smo.Column(cNewTable, "c_invno40")
                            cCol54.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(41)
                            cCol54.Nullable = True
                            cNewTable.Columns.Add(cCol54)
                            ' The c_invdte group runs from cCol55 to cCol94. A column's number is
                            ' its cCol number minus 54; for example, c_invdte3 is cCol57.
                            Dim cCol55 As Smo.Column = New Smo.Column(cNewTable, "c_invdte1")
                            ' The 40 c_invdte columns hold NChar(10) text, not a date type. The
                            ' server does not check their contents as dates, and comparisons and
                            ' ORDER BY on them work character by character.
                            cCol55.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol55.Nullable = True
                            cNewTable.Columns.Add(cCol55)
                            ' Each NChar(10) date column takes 20 bytes. All 40 of them take 800
                            ' bytes per row.
                            Dim cCol56 As Smo.Column = New Smo.Column(cNewTable, "c_invdte2")
                            cCol56.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol56.Nullable = True
                            cNewTable.Columns.Add(cCol56)
                            Dim cCol57 As Smo.Column = New Smo.Column(cNewTable, "c_invdte3")
                            cCol57.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol57.Nullable = True
                            cNewTable.Columns.Add(cCol57)
                            Dim cCol58 As Smo.Column = New Smo.Column(cNewTable, "c_invdte4")
                            cCol58.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol58.Nullable = True
                            cNewTable.Columns.Add(cCol58)
                            Dim cCol59 As Smo.Column = New Smo.Column(cNewTable, "c_invdte5")
                            cCol59.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol59.Nullable = True
                            cNewTable.Columns.Add(cCol59)
                            Dim cCol60 As Smo.Column = New Smo.Column(cNewTable, "c_invdte6")
                            cCol60.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol60.Nullable = True
                            cNewTable.Columns.Add(cCol60)
                            Dim cCol61 As Smo.Column = New Smo.Column(cNewTable, "c_invdte7")
                            cCol61.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol61.Nullable = True
                            cNewTable.Columns.Add(cCol61)
                            Dim cCol62 As Smo.Column = New Smo.Column(cNewTable, "c_invdte8")
                            cCol62.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol62.Nullable = True
                            cNewTable.Columns.Add(cCol62)
                            Dim cCol63 As Smo.Column = New Smo.Column(cNewTable, "c_invdte9")
                            cCol63.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol63.Nullable = True
                            cNewTable.Columns.Add(cCol63)
                            Dim cCol64 As Smo.Column = New Smo.Column(cNewTable, "c_invdte10")
                            cCol64.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol64.Nullable = True
                            cNewTable.Columns.Add(cCol64)
                            Dim cCol65 As Smo.Column = New Smo.Column(cNewTable, "c_invdte11")
                            cCol65.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol65.Nullable = True
                            cNewTable.Columns.Add(cCol65)
                            Dim cCol66 As Smo.Column = New Smo.Column(cNewTable, "c_invdte12")
                            cCol66.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol66.Nullable = True
                            cNewTable.Columns.Add(cCol66)
                            Dim cCol67 As Smo.Column = New Smo.Column(cNewTable, "c_invdte13")
                            cCol67.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol67.Nullable = True
                            cNewTable.Columns.Add(cCol67)
                            Dim cCol68 As Smo.Column = New Smo.Column(cNewTable, "c_invdte14")
                            cCol68.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol68.Nullable = True
                            cNewTable.Columns.Add(cCol68)
                            Dim cCol69 As Smo.Column = New Smo.Column(cNewTable, "c_invdte15")
                            cCol69.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol69.Nullable = True
                            cNewTable.Columns.Add(cCol69)
                            Dim cCol70 As Smo.Column = New Smo.Column(cNewTable, "c_invdte16")
                            cCol70.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol70.Nullable = True
                            cNewTable.Columns.Add(cCol70)
                            Dim cCol71 As Smo.Column = New Smo.Column(cNewTable, "c_invdte17")
                            cCol71.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol71.Nullable = True
                            cNewTable.Columns.Add(cCol71)
                            Dim cCol72 As Smo.Column = New Smo.Column(cNewTable, "c_invdte18")
                            cCol72.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol72.Nullable = True
                            cNewTable.Columns.Add(cCol72)
                            Dim cCol73 As Smo.Column = New Smo.Column(cNewTable, "c_invdte19")
                            cCol73.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol73.Nullable = True
                            cNewTable.Columns.Add(cCol73)
                            Dim cCol74 As Smo.Column = New Smo.Column(cNewTable, "c_invdte20")
                            cCol74.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol74.Nullable = True
                            cNewTable.Columns.Add(cCol74)
                            Dim cCol75 As Smo.Column = New Smo.Column(cNewTable, "c_invdte21")
                            cCol75.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol75.Nullable = True
                            cNewTable.Columns.Add(cCol75)
                            Dim cCol76 As Smo.Column = New Smo.Column(cNewTable, "c_invdte22")
                            cCol76.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol76.Nullable = True
                            cNewTable.Columns.Add(cCol76)
                            Dim cCol77 As Smo.Column = New Smo.Column(cNewTable, "c_invdte23")
                            cCol77.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol77.Nullable = True
                            cNewTable.Columns.Add(cCol77)
                            Dim cCol78 As Smo.Column = New Smo.Column(cNewTable, "c_invdte24")
                            cCol78.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol78.Nullable = True
                            cNewTable.Columns.Add(cCol78)
                            Dim cCol79 As Smo.Column = New Smo.Column(cNewTable, "c_invdte25")
                            cCol79.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol79.Nullable = True
                            cNewTable.Columns.Add(cCol79)
                            Dim cCol80 As Smo.Column = New Smo.Column(cNewTable, "c_invdte26")
                            cCol80.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol80.Nullable = True
                            cNewTable.Columns.Add(cCol80)
                            Dim cCol81 As Smo.Column = New Smo.Column(cNewTable, "c_invdte27")
                            cCol81.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol81.Nullable = True
                            cNewTable.Columns.Add(cCol81)
                            Dim cCol82 As Smo.Column = New Smo.Column(cNewTable, "c_invdte28")
                            cCol82.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol82.Nullable = True
                            cNewTable.Columns.Add(cCol82)
                            Dim cCol83 As Smo.Column = New Smo.Column(cNewTable, "c_invdte29")
                            cCol83.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol83.Nullable = True
                            cNewTable.Columns.Add(cCol83)
                            Dim cCol84 As Smo.Column = New Smo.Column(cNewTable, "c_invdte30")
                            cCol84.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol84.Nullable = True
                            cNewTable.Columns.Add(cCol84)
                            Dim cCol85 As Smo.Column = New Smo.Column(cNewTable, "c_invdte31")
                            cCol85.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol85.Nullable = True
                            cNewTable.Columns.Add(cCol85)
                            Dim cCol86 As Smo.Column = New Smo.Column(cNewTable, "c_invdte32")
                            cCol86.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol86.Nullable = True
                            cNewTable.Columns.Add(cCol86)
                            Dim cCol87 As Smo.Column = New Smo.Column(cNewTable, "c_invdte33")
                            cCol87.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol87.Nullable = True
                            cNewTable.Columns.Add(cCol87)
                            Dim cCol88 As Smo.Column = New Smo.Column(cNewTable, "c_invdte34")
                            cCol88.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol88.Nullable = True
                            cNewTable.Columns.Add(cCol88)
                            Dim cCol89 As Smo.Column = New Smo.Column(cNewTable, "c_invdte35")
                            cCol89.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol89.Nullable = True
                            cNewTable.Columns.Add(cCol89)
                            Dim cCol90 As Smo.Column = New Smo.Column(cNewTable, "c_invdte36")
                            cCol90.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol90.Nullable = True
                            cNewTable.Columns.Add(cCol90)
                            Dim cCol91 As Smo.Column = New Smo.Column(cNewTable, "c_invdte37")
                            cCol91.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol91.Nullable = True
                            cNewTable.Columns.Add(cCol91)
                            Dim cCol92 As Smo.Column = New Smo.Column(cNewTable, "c_invdte38")
                            cCol92.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol92.Nullable = True
                            cNewTable.Columns.Add(cCol92)
                            Dim cCol93 As Smo.Column = New Smo.Column(cNewTable, "c_invdte39")
                            cCol93.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol93.Nullable = True
                            cNewTable.Columns.Add(cCol93)
                            ' c_invdte40 ends the date group. The amount groups follow from here.
                            Dim cCol94 As Smo.Column = New Smo.Column(cNewTable, "c_invdte40")
                            cCol94.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol94.Nullable = True
                            cNewTable.Columns.Add(cCol94)
                            ' The c_invamt group runs from cCol95 to cCol134. A column's number is
                            ' its cCol number minus 94; for example, c_invamt5 is cCol99.
                            Dim cCol95 As Smo.Column = New Smo.Column(cNewTable, "c_invamt1")
                            cCol95.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol95.Nullable = True
                            cNewTable.Columns.Add(cCol95)
                            ' Each numeric(12,2) invoice amount takes 9 bytes. The 40 of them take
                            ' 360 bytes per row.
                            Dim cCol96 As Smo.Column = New Smo.Column(cNewTable, "c_invamt2")
                            cCol96.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol96.Nullable = True
                            cNewTable.Columns.Add(cCol96)
                            Dim cCol97 As Smo.Column = New Smo.Column(cNewTable, "c_invamt3")
                            cCol97.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol97.Nullable = True
                            cNewTable.Columns.Add(cCol97)
                            Dim cCol98 As Smo.Column = New Smo.Column(cNewTable, "c_invamt4")
                            cCol98.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol98.Nullable = True
                            cNewTable.Columns.Add(cCol98)
                            Dim cCol99 As Smo.Column = New Smo.Column(cNewTable, "c_invamt5")
                            cCol99.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol99.Nullable = True
                            cNewTable.Columns.Add(cCol99)
                            Dim cCol100 As Smo.Column = New Smo.Column(cNewTable, "c_invamt6")
                            cCol100.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol100.Nullable = True
                            cNewTable.Columns.Add(cCol100)
                            Dim cCol101 As Smo.Column = New Smo.Column(cNewTable, "c_invamt7")
                            cCol101.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol101.Nullable = True
                            cNewTable.Columns.Add(cCol101)
                            Dim cCol102 As Smo.Column = New Smo.Column(cNewTable, "c_invamt8")
                            cCol102.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol102.Nullable = True
                            cNewTable.Columns.Add(cCol102)
                            Dim cCol103 As Smo.Column = New Smo.Column(cNewTable, "c_invamt9")
                            cCol103.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol103.Nullable = True
                            cNewTable.Columns.Add(cCol103)
                            Dim cCol104 As Smo.Column = New Smo.Column(cNewTable, "c_invamt10")
                            cCol104.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol104.Nullable = True
                            cNewTable.Columns.Add(cCol104)
                            Dim cCol105 As Smo.Column = New Smo.Column(cNewTable, "c_invamt11")
                            cCol105.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol105.Nullable = True
                            cNewTable.Columns.Add(cCol105)
                            Dim cCol106 As Smo.Column = New Smo.Column(cNewTable, "c_invamt12")
                            cCol106.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol106.Nullable = True
                            cNewTable.Columns.Add(cCol106)
                            Dim cCol107 As Smo.Column = New Smo.Column(cNewTable, "c_invamt13")
                            cCol107.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol107.Nullable = True
                            cNewTable.Columns.Add(cCol107)
                            Dim cCol108 As Smo.Column = New Smo.Column(cNewTable, "c_invamt14")
                            cCol108.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol108.Nullable = True
                            cNewTable.Columns.Add(cCol108)
                            Dim cCol109 As Smo.Column = New Smo.Column(cNewTable, "c_invamt15")
                            cCol109.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol109.Nullable = True
                            cNewTable.Columns.Add(cCol109)
                            Dim cCol110 As Smo.Column = New Smo.Column(cNewTable, "c_invamt16")
                            cCol110.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol110.Nullable = True
                            cNewTable.Columns.Add(cCol110)
                            Dim cCol111 As Smo.Column = New Smo.Column(cNewTable, "c_invamt17")
                            cCol111.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol111.Nullable = True
                            cNewTable.Columns.Add(cCol111)
                            Dim cCol112 As Smo.Column = New Smo.Column(cNewTable, "c_invamt18")
                            cCol112.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol112.Nullable = True
                            cNewTable.Columns.Add(cCol112)
                            Dim cCol113 As Smo.Column = New Smo.Column(cNewTable, "c_invamt19")
                            cCol113.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol113.Nullable = True
                            cNewTable.Columns.Add(cCol113)
                            Dim cCol114 As Smo.Column = New Smo.Column(cNewTable, "c_invamt20")
                            cCol114.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol114.Nullable = True
                            cNewTable.Columns.Add(cCol114)
                            Dim cCol115 As Smo.Column = New Smo.Column(cNewTable, "c_invamt21")
                            cCol115.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol115.Nullable = True
                            cNewTable.Columns.Add(cCol115)
                            Dim cCol116 As Smo.Column = New Smo.Column(cNewTable, "c_invamt22")
                            cCol116.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol116.Nullable = True
                            cNewTable.Columns.Add(cCol116)
                            Dim cCol117 As Smo.Column = New Smo.Column(cNewTable, "c_invamt23")
                            cCol117.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol117.Nullable = True
                            cNewTable.Columns.Add(cCol117)
                            Dim cCol118 As Smo.Column = New Smo.Column(cNewTable, "c_invamt24")
                            cCol118.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol118.Nullable = True
                            cNewTable.Columns.Add(cCol118)
                            Dim cCol119 As Smo.Column = New Smo.Column(cNewTable, "c_invamt25")
                            cCol119.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol119.Nullable = True
                            cNewTable.Columns.Add(cCol119)
                            Dim cCol120 As Smo.Column = New Smo.Column(cNewTable, "c_invamt26")
                            cCol120.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol120.Nullable = True
                            cNewTable.Columns.Add(cCol120)
                            Dim cCol121 As Smo.Column = New Smo.Column(cNewTable, "c_invamt27")
                            cCol121.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol121.Nullable = True
                            cNewTable.Columns.Add(cCol121)
                            Dim cCol122 As Smo.Column = New Smo.Column(cNewTable, "c_invamt28")
                            cCol122.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol122.Nullable = True
                            cNewTable.Columns.Add(cCol122)
                            Dim cCol123 As Smo.Column = New Smo.Column(cNewTable, "c_invamt29")
                            cCol123.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol123.Nullable = True
                            cNewTable.Columns.Add(cCol123)
                            Dim cCol124 As Smo.Column = New Smo.Column(cNewTable, "c_invamt30")
                            cCol124.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol124.Nullable = True
                            cNewTable.Columns.Add(cCol124)
                            Dim cCol125 As Smo.Column = New Smo.Column(cNewTable, "c_invamt31")
                            cCol125.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol125.Nullable = True
                            cNewTable.Columns.Add(cCol125)
                            Dim cCol126 As Smo.Column = New Smo.Column(cNewTable, "c_invamt32")
                            cCol126.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol126.Nullable = True
                            cNewTable.Columns.Add(cCol126)
                            Dim cCol127 As Smo.Column = New Smo.Column(cNewTable, "c_invamt33")
                            cCol127.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol127.Nullable = True
                            cNewTable.Columns.Add(cCol127)
                            Dim cCol128 As Smo.Column = New Smo.Column(cNewTable, "c_invamt34")
                            cCol128.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol128.Nullable = True
                            cNewTable.Columns.Add(cCol128)
                            Dim cCol129 As Smo.Column = New Smo.Column(cNewTable, "c_invamt35")
                            cCol129.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol129.Nullable = True
                            cNewTable.Columns.Add(cCol129)
                            Dim cCol130 As Smo.Column = New Smo.Column(cNewTable, "c_invamt36")
                            cCol130.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol130.Nullable = True
                            cNewTable.Columns.Add(cCol130)
                            Dim cCol131 As Smo.Column = New Smo.Column(cNewTable, "c_invamt37")
                            cCol131.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol131.Nullable = True
                            cNewTable.Columns.Add(cCol131)
                            Dim cCol132 As Smo.Column = New Smo.Column(cNewTable, "c_invamt38")
                            cCol132.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol132.Nullable = True
                            cNewTable.Columns.Add(cCol132)
                            Dim cCol133 As Smo.Column = New Smo.Column(cNewTable, "c_invamt39")
                            cCol133.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol133.Nullable = True
                            cNewTable.Columns.Add(cCol133)
                            ' c_invamt40 ends the invoice amount group. c_paid1 comes next at
                            ' cCol135.
                            Dim cCol134 As Smo.Column = New Smo.Column(cNewTable, "c_invamt40")
                            cCol134.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol134.Nullable = True
                            cNewTable.Columns.Add(cCol134)
                            ' The c_paid group runs from cCol135 to cCol174. A column's number is
                            ' its cCol number minus 134; for example, c_paid7 is cCol141.
                            Dim cCol135 As Smo.Column = New Smo.Column(cNewTable, "c_paid1")
                            cCol135.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol135.Nullable = True
                            cNewTable.Columns.Add(cCol135)
                            ' The paid columns share numeric(12,2) with the invoice amounts, so a
                            ' full invoice amount always fits in its paid column.
                            Dim cCol136 As Smo.Column = New Smo.Column(cNewTable, "c_paid2")
                            cCol136.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol136.Nullable = True
                            cNewTable.Columns.Add(cCol136)
                            Dim cCol137 As Smo.Column = New Smo.Column(cNewTable, "c_paid3")
                            cCol137.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol137.Nullable = True
                            cNewTable.Columns.Add(cCol137)
                            Dim cCol138 As Smo.Column = New Smo.Column(cNewTable, "c_paid4")
                            cCol138.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol138.Nullable = True
                            cNewTable.Columns.Add(cCol138)
                            Dim cCol139 As Smo.Column = New Smo.Column(cNewTable, "c_paid5")
                            cCol139.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol139.Nullable = True
                            cNewTable.Columns.Add(cCol139)
                            Dim cCol140 As Smo.Column = New Smo.Column(cNewTable, "c_paid6")
                            cCol140.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol140.Nullable = True
                            cNewTable.Columns.Add(cCol140)
                            Dim cCol141 As Smo.Column = New Smo.Column(cNewTable, "c_paid7")
                            cCol141.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol141.Nullable = True
                            cNewTable.Columns.Add(cCol141)
                            Dim cCol142 As Smo.Column = New Smo.Column(cNewTable, "c_paid8")
                            cCol142.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol142.Nullable = True
                            cNewTable.Columns.Add(cCol142)
                            Dim cCol143 As Smo.Column = New Smo.Column(cNewTable, "c_paid9")
                            cCol143.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol143.Nullable = True
                            cNewTable.Columns.Add(cCol143)
                            Dim cCol144 As Smo.Column = New Smo.Column(cNewTable, "c_paid10")
                            cCol144.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol144.Nullable = True
                            cNewTable.Columns.Add(cCol144)
                            Dim cCol145 As Smo.Column = New Smo.Column(cNewTable, "c_paid11")
                            cCol145.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol145.Nullable = True
                            cNewTable.Columns.Add(cCol145)
                            Dim cCol146 As Smo.Column = New Smo.Column(cNewTable, "c_paid12")
                            cCol146.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol146.Nullable = True
                            cNewTable.Columns.Add(cCol146)
                            Dim cCol147 As Smo.Column = New Smo.Column(cNewTable, "c_paid13")
                            cCol147.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol147.Nullable = True
                            cNewTable.Columns.Add(cCol147)
                            Dim cCol148 As Smo.Column = New Smo.Column(cNewTable, "c_paid14")
                            cCol148.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol148.Nullable = True
                            cNewTable.Columns.Add(cCol148)
                            Dim cCol149 As Smo.Column = New Smo.Column(cNewTable, "c_paid15")
                            cCol149.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol149.Nullable = True
                            cNewTable.Columns.Add(cCol149)
                            Dim cCol150 As Smo.Column = New Smo.Column(cNewTable, "c_paid16")
                            cCol150.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol150.Nullable = True
                            cNewTable.Columns.Add(cCol150)
                            Dim cCol151 As Smo.Column = New Smo.Column(cNewTable, "c_paid17")
                            cCol151.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol151.Nullable = True
                            cNewTable.Columns.Add(cCol151)
                            Dim cCol152 As Smo.Column = New Smo.Column(cNewTable, "c_paid18")
                            cCol152.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol152.Nullable = True
                            cNewTable.Columns.Add(cCol152)
                            Dim cCol153 As Smo.Column = New Smo.Column(cNewTable, "c_paid19")
                            cCol153.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol153.Nullable = True
                            cNewTable.Columns.Add(cCol153)
                            Dim cCol154 As Smo.Column = New Smo.Column(cNewTable, "c_paid20")
                            cCol154.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol154.Nullable = True
                            cNewTable.Columns.Add(cCol154)
                            Dim cCol155 As Smo.Column = New Smo.Column(cNewTable, "c_paid21")
                            cCol155.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol155.Nullable = True
                            cNewTable.Columns.Add(cCol155)
                            Dim cCol156 As Smo.Column = New Smo.Column(cNewTable, "c_paid22")
                            cCol156.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol156.Nullable = True
                            cNewTable.Columns.Add(cCol156)
                            Dim cCol157 As Smo.Column = New Smo.Column(cNewTable, "c_paid23")
                            cCol157.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol157.Nullable = True
                            cNewTable.Columns.Add(cCol157)
                            Dim cCol158 As Smo.Column = New Smo.Column(cNewTable, "c_paid24")
                            cCol158.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol158.Nullable = True
                            cNewTable.Columns.Add(cCol158)
                            Dim cCol159 As Smo.Column = New Smo.Column(cNewTable, "c_paid25")
                            cCol159.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol159.Nullable = True
                            cNewTable.Columns.Add(cCol159)
                            Dim cCol160 As Smo.Column = New Smo.Column(cNewTable, "c_paid26")
                            cCol160.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol160.Nullable = True
                            cNewTable.Columns.Add(cCol160)
                            Dim cCol161 As Smo.Column = New Smo.Column(cNewTable, "c_paid27")
                            cCol161.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol161.Nullable = True
                            cNewTable.Columns.Add(cCol161)
                            Dim cCol162 As Smo.Column = New Smo.Column(cNewTable, "c_paid28")
                            cCol162.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol162.Nullable = True
                            cNewTable.Columns.Add(cCol162)
                            Dim cCol163 As Smo.Column = New Smo.Column(cNewTable, "c_paid29")
                            cCol163.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol163.Nullable = True
                            cNewTable.Columns.Add(cCol163)
                            Dim cCol164 As Smo.Column = New Smo.Column(cNewTable, "c_paid30")
                            cCol164.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol164.Nullable = True
                            cNewTable.Columns.Add(cCol164)
                            Dim cCol165 As Smo.Column = New Smo.Column(cNewTable, "c_paid31")
                            cCol165.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol165.Nullable = True
                            cNewTable.Columns.Add(cCol165)
                            Dim cCol166 As Smo.Column = New Smo.Column(cNewTable, "c_paid32")
                            cCol166.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol166.Nullable = True
                            cNewTable.Columns.Add(cCol166)
                            Dim cCol167 As Smo.Column = New Smo.Column(cNewTable, "c_paid33")
                            cCol167.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol167.Nullable = True
                            cNewTable.Columns.Add(cCol167)
                            Dim cCol168 As Smo.Column = New Smo.Column(cNewTable, "c_paid34")
                            cCol168.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol168.Nullable = True
                            cNewTable.Columns.Add(cCol168)
                            Dim cCol169 As Smo.Column = New Smo.Column(cNewTable, "c_paid35")
                            cCol169.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol169.Nullable = True
                            cNewTable.Columns.Add(cCol169)
                            Dim cCol170 As Smo.Column = New Smo.Column(cNewTable, "c_paid36")
                            cCol170.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol170.Nullable = True
                            cNewTable.Columns.Add(cCol170)
                            Dim cCol171 As Smo.Column = New Smo.Column(cNewTable, "c_paid37")
                            cCol171.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol171.Nullable = True
                            cNewTable.Columns.Add(cCol171)
                            Dim cCol172 As Smo.Column = New Smo.Column(cNewTable, "c_paid38")
                            cCol172.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol172.Nullable = True
                            cNewTable.Columns.Add(cCol172)
                            Dim cCol173 As Smo.Column = New Smo.Column(cNewTable, "c_paid39")
                            cCol173.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol173.Nullable = True
                            cNewTable.Columns.Add(cCol173)
                            ' c_paid40 closes the paid group. The discount group starts at
                            ' cCol175.
                            Dim cCol174 As Smo.Column = New Smo.Column(cNewTable, "c_paid40")
                            cCol174.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol174.Nullable = True
                            cNewTable.Columns.Add(cCol174)
                            ' The c_disc group runs from cCol175 to cCol214. A column's number is
                            ' its cCol number minus 174; for example, c_disc10 is cCol184.
                            Dim cCol175 As Smo.Column = New Smo.Column(cNewTable, "c_disc1")
                            cCol175.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol175.Nullable = True
                            cNewTable.Columns.Add(cCol175)
                            ' Discounts use the same numeric(12,2) as the invoice and paid
                            ' amounts. The invoice, paid and discount groups plus c_debit and
                            ' c_spare1 make 162 numeric columns, 1,458 bytes per row.
                            Dim cCol176 As Smo.Column = New Smo.Column(cNewTable, "c_disc2")
                            cCol176.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol176.Nullable = True
                            cNewTable.Columns.Add(cCol176)
                            Dim cCol177 As Smo.Column = New Smo.Column(cNewTable, "c_disc3")
                            cCol177.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol177.Nullable = True
                            cNewTable.Columns.Add(cCol177)
                            Dim cCol178 As Smo.Column = New Smo.Column(cNewTable, "c_disc4")
                            cCol178.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol178.Nullable = True
                            cNewTable.Columns.Add(cCol178)
                            Dim cCol179 As Smo.Column = New Smo.Column(cNewTable, "c_disc5")
                            cCol179.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol179.Nullable = True
                            cNewTable.Columns.Add(cCol179)
                            Dim cCol180 As Smo.Column = New Smo.Column(cNewTable, "c_disc6")
                            cCol180.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol180.Nullable = True
                            cNewTable.Columns.Add(cCol180)
                            Dim cCol181 As Smo.Column = New Smo.Column(cNewTable, "c_disc7")
                            cCol181.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol181.Nullable = True
                            cNewTable.Columns.Add(cCol181)
                            Dim cCol182 As Smo.Column = New Smo.Column(cNewTable, "c_disc8")
                            cCol182.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol182.Nullable = True
                            cNewTable.Columns.Add(cCol182)
                            Dim cCol183 As Smo.Column = New Smo.Column(cNewTable, "c_disc9")
                            cCol183.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol183.Nullable = True
                            cNewTable.Columns.Add(cCol183)
                            Dim cCol184 As Smo.Column = New Smo.Column(cNewTable, "c_disc10")
                            cCol184.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol184.Nullable = True
                            cNewTable.Columns.Add(cCol184)
                            Dim cCol185 As Smo.Column = New Smo.Column(cNewTable, "c_disc11")
                            cCol185.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol185.Nullable = True
                            cNewTable.Columns.Add(cCol185)
                            Dim cCol186 As Smo.Column = New Smo.Column(cNewTable, "c_disc12")
                            cCol186.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol186.Nullable = True
                            cNewTable.Columns.Add(cCol186)
                            Dim cCol187 As Smo.Column = New Smo.Column(cNewTable, "c_disc13")
                            cCol187.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol187.Nullable = True
                            cNewTable.Columns.Add(cCol187)
                            Dim cCol188 As Smo.Column = New Smo.Column(cNewTable, "c_disc14")
                            cCol188.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol188.Nullable = True
                            cNewTable.Columns.Add(cCol188)
                            Dim cCol189 As Smo.Column = New Smo.Column(cNewTable, "c_disc15")
                            cCol189.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol189.Nullable = True
                            cNewTable.Columns.Add(cCol189)
                            Dim cCol190 As Smo.Column = New Smo.Column(cNewTable, "c_disc16")
                            cCol190.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol190.Nullable = True
                            cNewTable.Columns.Add(cCol190)
                            Dim cCol191 As Smo.Column = New Smo.Column(cNewTable, "c_disc17")
                            cCol191.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol191.Nullable = True
                            cNewTable.Columns.Add(cCol191)
                            Dim cCol192 As Smo.Column = New Smo.Column(cNewTable, "c_disc18")
                            cCol192.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol192.Nullable = True
                            cNewTable.Columns.Add(cCol192)
                            Dim cCol193 As Smo.Column = New Smo.Column(cNewTable, "c_disc19")
                            cCol193.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol193.Nullable = True
                            cNewTable.Columns.Add(cCol193)
                            Dim cCol194 As Smo.Column = New Smo.Column(cNewTable, "c_disc20")
                            cCol194.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol194.Nullable = True
                            cNewTable.Columns.Add(cCol194)
                            Dim cCol195 As Smo.Column = New Smo.Column(cNewTable, "c_disc21")
                            cCol195.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol195.Nullable = True
                            cNewTable.Columns.Add(cCol195)
                            Dim cCol196 As Smo.Column = New Smo.Column(cNewTable, "c_disc22")
                            cCol196.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol196.Nullable = True
                            cNewTable.Columns.Add(cCol196)
                            Dim cCol197 As Smo.Column = New Smo.Column(cNewTable, "c_disc23")
                            cCol197.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol197.Nullable = True
                            cNewTable.Columns.Add(cCol197)
                            Dim cCol198 As Smo.Column = New Smo.Column(cNewTable, "c_disc24")
                            cCol198.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol198.Nullable = True
                            cNewTable.Columns.Add(cCol198)
                            Dim cCol199 As Smo.Column = New Smo.Column(cNewTable, "c_disc25")
                            cCol199.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol199.Nullable = True
                            cNewTable.Columns.Add(cCol199)
                            Dim cCol200 As Smo.Column = New Smo.Column(cNewTable, "c_disc26")
                            cCol200.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol200.Nullable = True
                            cNewTable.Columns.Add(cCol200)
                            Dim cCol201 As Smo.Column = New Smo.Column(cNewTable, "c_disc27")
                            cCol201.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol201.Nullable = True
                            cNewTable.Columns.Add(cCol201)
                            Dim cCol202 As Smo.Column = New Smo.Column(cNewTable, "c_disc28")
                            cCol202.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol202.Nullable = True
                            cNewTable.Columns.Add(cCol202)
                            Dim cCol203 As Smo.Column = New Smo.Column(cNewTable, "c_disc29")
                            cCol203.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol203.Nullable = True
                            cNewTable.Columns.Add(cCol203)
                            Dim cCol204 As Smo.Column = New Smo.Column(cNewTable, "c_disc30")
                            cCol204.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol204.Nullable = True
                            cNewTable.Columns.Add(cCol204)
                            Dim cCol205 As Smo.Column = New Smo.Column(cNewTable, "c_disc31")
                            cCol205.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol205.Nullable = True
                            cNewTable.Columns.Add(cCol205)
                            Dim cCol206 As Smo.Column = New Smo.Column(cNewTable, "c_disc32")
                            cCol206.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol206.Nullable = True
                            cNewTable.Columns.Add(cCol206)
                            Dim cCol207 As Smo.Column = New Smo.Column(cNewTable, "c_disc33")
                            cCol207.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol207.Nullable = True
                            cNewTable.Columns.Add(cCol207)
                            Dim cCol208 As Smo.Column = New Smo.Column(cNewTable, "c_disc34")
                            cCol208.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol208.Nullable = True
                            cNewTable.Columns.Add(cCol208)
                            Dim cCol209 As Smo.Column = New Smo.Column(cNewTable, "c_disc35")
                            cCol209.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol209.Nullable = True
                            cNewTable.Columns.Add(cCol209)
                            Dim cCol210 As Smo.Column = New Smo.Column(cNewTable, "c_disc36")
                            cCol210.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol210.Nullable = True
                            cNewTable.Columns.Add(cCol210)
                            Dim cCol211 As Smo.Column = New Smo.Column(cNewTable, "c_disc37")
                            cCol211.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol211.Nullable = True
                            cNewTable.Columns.Add(cCol211)
                            Dim cCol212 As Smo.Column = New Smo.Column(cNewTable, "c_disc38")
                            cCol212.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol212.Nullable = True
                            cNewTable.Columns.Add(cCol212)
                            Dim cCol213 As Smo.Column = New Smo.Column(cNewTable, "c_disc39")
                            cCol213.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol213.Nullable = True
                            cNewTable.Columns.Add(cCol213)
                            ' c_disc40 is the last numbered column. Only the two spare columns
                            ' come after it.
                            Dim cCol214 As Smo.Column = New Smo.Column(cNewTable, "c_disc40")
                            cCol214.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol214.Nullable = True
                            cNewTable.Columns.Add(cCol214)
                            ' c_spare1 is numeric(12,2) and c_spare2 below is NChar(10). The two
                            ' spare columns have different types.
                            Dim cCol215 As Smo.Column = New Smo.Column(cNewTable, "c_spare1")
                            cCol215.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol215.Nullable = True
                            cNewTable.Columns.Add(cCol215)
                            ' c_spare2 is cCol216, the last column. Its NChar(10) matches the
                            ' width of the c_invdte columns.
                            Dim cCol216 As Smo.Column = New Smo.Column(cNewTable, "c_spare2")
                            cCol216.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol216.Nullable = True
                            ' With c_spare2 added, the collection holds all 216 columns: 14
                            ' leading columns, 200 numbered ones and two spares.
                            cNewTable.Columns.Add(cCol216)

                            ' The fixed-width columns come to about 6,390 bytes per row, under SQL
                            ' Server's 8,060-byte row limit. Each NChar(n) takes 2n bytes, so the
                            ' 40 NChar(41) columns alone take 3,280 bytes, and each numeric(12,2)
                            ' takes 9 bytes. Widening columns or adding many more can push the row
                            ' past that limit.
                            cNewTable.Create()
                            ' The check uses the name PK_apPrtChecks. Only an index by exactly
                            ' that name is dropped.
                            If cNewTable.Indexes.Contains("PK_" & cTable) Then
                                cNewTable.Indexes("PK_" & cTable).Drop()
                            End If
                            ' The key index object is bound to cNewTable, the table just created,
                            ' not to any existing one.
                            cIndex = New Smo.Index(cNewTable, "PK_" & cTable)
                            ' Descending clustered primary key on c_cashid NChar(10). Only this
                            ' column is NOT NULL in the 216-column table.
                            Dim cIndexColumn As New Smo.IndexedColumn(cIndex, "c_cashid", True)
                            ' Only c_cashid is indexed, so two rows may share a vendor, a
                            ' reference or any invoice number.
                            cIndex.IndexedColumns.Add(cIndexColumn)
                            cIndex.IndexKeyType = Smo.IndexKeyType.DriPrimaryKey
                            cIndex.IsClustered = True
                            cIndex.IsUnique = True
                            ' apPrtChecks was created empty just before this, so the key cannot
                            ' fail on duplicate c_cashid values.
                            cIndex.Create()
                        End If

                        cDoTable = False
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' From here on the branch changes existing tables instead of creating
                            ' new ones, and the rules for "A" and "U" differ from the create
                            ' steps.
                            cTable = "apDistribution"
                            ' Found or not, under "U" cDoTable stays True. The alter block below
                            ' then decides by column count alone.
                            If cDatabase.Tables.Contains(cTable) Then
                                ' For the tables that are altered, "U" still inspects a table that
                                ' already exists, and only "A" stops once the table is found. The
                                ' tables that are created are skipped under both values as soon as
                                ' they exist.
                                If cDoWhat = "A" Then
                                    ' Under "A" an existing apDistribution is left as it is,
                                    ' whatever its column count.
                                    cDoTable = False
                                    vp_TablesDone = True
                                End If
                            End If
                        End If
                        ' Reached under "U" for an existing table and under either value when the
                        ' table is missing.
                        If cDoTable Then
                            ' lModifyTable records whether any column was queued. It keeps Alter
                            ' from being called when there is nothing to add.
                            Dim lModifyTable As Boolean
                            lModifyTable = False
                            ' cTableOne works on the server's existing table, unlike cNewTable in
                            ' the create steps, which is always a new definition.
                            Dim cTableOne As Smo.Table
                            ' The Table object is the server's table of that name (a new, empty
                            ' one when there is none). The column count read after Refresh
                            ' decides whether anything is queued for Alter.
                            cTableOne = If(cDatabase.Tables(cTable), New Smo.Table(cDatabase, cTable))
                            cTableOne.Refresh()
                            ' apDistribution gains c_closed only when it has exactly 10 columns.
                            ' Afterwards it has 11, so reruns add nothing. Adding a column to this
                            ' table by any other means also moves the count off 10, and this step
                            ' then never runs.
                            If cTableOne.Columns.Count = 10 Then  '***MODIFY count to add new fields
                                ' The new column object is attached to cTableOne. Adding it to the
                                ' collection queues it for the Alter below rather than sending it
                                ' at once.
                                Dim cColModify As Smo.Column = New Smo.Column(cTableOne, "c_closed")
                                ' c_closed is NChar(1), the same type as c_closed in apDetails.
                                cColModify.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                                ' The added column must stay nullable. Alter adds it to a table
                                ' that may already hold rows, and those rows get NULL. A NOT NULL
                                ' column without a default would make the ALTER fail on a
                                ' non-empty table.
                                cColModify.Nullable = True
                                ' Queued columns are appended after the existing ten, so c_closed
                                ' becomes column 11 of apDistribution.
                                cTableOne.Columns.Add(cColModify)
                                ' Set only when a column is queued. With any count other than 10
                                ' it stays False and no ALTER is sent.
                                lModifyTable = True
                            End If
                            ' Alter runs only when a column was queued, so a table already at its
                            ' target count gets no ALTER statement at all.
                            If lModifyTable Then
                                ' Alter sends the queued column to the server. If it fails, the
                                ' handler reports it and the Journal step below does not run.
                                cTableOne.Alter()
                            End If
                        End If

                        ' Both flags are cleared so the outcome of the apDistribution step does
                        ' not carry into the Journal check.
                        cDoTable = False
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' Journal is the last table this branch touches. After this step
                            ' vp_TablesDone reflects Journal only.
                            cTable = "Journal"
                            If cDatabase.Tables.Contains(cTable) Then
                                ' Under "A" an existing Journal is skipped. Under "U" the column
                                ' count below decides what happens.
                                If cDoWhat = "A" Then
                                    cDoTable = False
                                    vp_TablesDone = True
                                End If
                            End If
                        End If
                        ' Reached under "U" for an existing Journal and under either value when
                        ' Journal is missing.
                        If cDoTable Then
                            Dim lModifyTable As Boolean
                            lModifyTable = False
                            Dim cTableOne As Smo.Table
                            ' lColCount holds the count read once after Refresh, so later
                            ' additions to the collection within this block do not change the
                            ' tested value.
                            Dim lColCount As Integer
                            ' When Journal exists, the server's table is used. The new table
                            ' object is used only when the lookup returns nothing.
                            cTableOne = If(cDatabase.Tables(cTable), New Smo.Table(cDatabase, cTable))
                            ' Refresh makes the Columns collection reflect the table's current
                            ' definition on the server before it is counted.
                            cTableOne.Refresh()
                            ' The column count is the only marker of Journal's layout. A second
                            ' run sees 15 and changes nothing. A table with 12, 13 or 14 columns,
                            ' or one widened by any other tool, matches no branch and is left as
                            ' it is, with no message.
                            lColCount = cTableOne.Columns.Count
                            ' Journal is altered only when it has exactly 11 columns. Inside this
                            ' block the count is known to be 11, so each of the four inner tests
                            ' below is always true. c_jcode, c_acctid, c_batch and c_period are
                            ' therefore queued together and sent in one Alter, taking the table
                            ' from 11 to 15 columns.
                            If lColCount = 11 Then
                                '***MODIFY count to add new fields
                                If lColCount <> 12 Then
                                    ' c_jcode is NChar(2) and is queued first, so it becomes
                                    ' column 12.
                                    Dim cColModify As Smo.Column = New Smo.Column(cTableOne, "c_jcode")
                                    cColModify.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(2)
                                    cColModify.Nullable = True
                                    cTableOne.Columns.Add(cColModify)
                                    ' Setting lModifyTable once is enough. The later assignments
                                    ' in this block only repeat the same True.
                                    lModifyTable = True
                                End If
                                If lColCount <> 13 Then
                                    ' c_acctid is NChar(6) and becomes column 13.
                                    Dim cColModify1 As Smo.Column = New Smo.Column(cTableOne, "c_acctid")
                                    cColModify1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                                    cColModify1.Nullable = True
                                    cTableOne.Columns.Add(cColModify1)
                                    lModifyTable = True
                                End If
                                If lColCount <> 14 Then
                                    ' c_batch is queued third and becomes column 14.
                                    Dim cColModify2 As Smo.Column = New Smo.Column(cTableOne, "c_batch")
                                    ' Journal's c_batch is NChar(8), twice the width of c_batch in
                                    ' TempPayment.
                                    cColModify2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                                    cColModify2.Nullable = True
                                    cTableOne.Columns.Add(cColModify2)
                                    lModifyTable = True
                                End If
                                If lColCount <> 15 Then
                                    ' c_period is NChar(7), 14 bytes, and becomes column 15. The
                                    ' four new columns add 23 characters, 46 bytes, to every row.
                                    Dim cColModify3 As Smo.Column = New Smo.Column(cTableOne, "c_period")
                                    cColModify3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(7)
                                    cColModify3.Nullable = True
                                    cTableOne.Columns.Add(cColModify3)
                                    lModifyTable = True
                                End If
                            End If
                            ' Alter runs only when the count was exactly 11. It sends all four
                            ' columns in one ALTER.
                            If lModifyTable Then
                                ' A failure in this Alter goes to the inner handler. The
                                ' connection is still closed afterwards.
                                cTableOne.Alter()
                            End If

                        End If

                    ' The _ProServeInventory branch creates no tables. It only extends Vendor, and
                    ' only when Vendor is at the exact count below.
                    Case vp_WhatCatPreFix & "_ProServeInventory"

                        ' In this branch cDatabase is used only for Vendor, and nothing is
                        ' created.
                        cDatabase = cOneServer.Databases(cCatalog)
                        ' Both flags are cleared first, so vp_TablesDone after the call reports
                        ' only the Vendor check.
                        cDoTable = False
                        vp_TablesDone = False
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            cDoTable = True
                            ' Vendor is the only table this branch inspects.
                            cTable = "Vendor"
                            If cDatabase.Tables.Contains(cTable) Then
                                ' As with the other altered tables, "A" stops at an existing
                                ' Vendor table and "U" goes on to check its column count.
                                If cDoWhat = "A" Then
                                    cDoTable = False
                                    vp_TablesDone = True
                                End If
                            End If
                        End If
                        ' Reached under "U" for an existing Vendor and under either value when the
                        ' table is missing.
                        If cDoTable Then
                            Dim lModifyTable As Boolean
                            lModifyTable = False
                            Dim cTableOne As Smo.Table
                            Dim lColCount As Integer
                            ' When Vendor exists, the server's table is used. Only a failed lookup
                            ' gives a new, empty table object.
                            cTableOne = If(cDatabase.Tables(cTable), New Smo.Table(cDatabase, cTable))
                            cTableOne.Refresh()
                            ' Counted once after Refresh. The inner tests below compare against
                            ' this stored value, not the growing collection.
                            lColCount = cTableOne.Columns.Count
                            ' Vendor follows the same rule with exactly 64 columns. The three
                            ' inner tests are all true at 64, so c_defacctno, c_type1099 and
                            ' c_taxid are added together (64 + 3 = 67). A rerun sees 67 and skips.
                            ' Any count other than 64 skips silently.
                            If lColCount = 64 Then
                                '***MODIFY count to add new fields
                                If lColCount <> 65 Then
                                    ' c_defacctno is NChar(8) and is queued first, becoming column
                                    ' 65.
                                    Dim cColModify1 As Smo.Column = New Smo.Column(cTableOne, "c_defacctno")
                                    cColModify1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                                    cColModify1.Nullable = True
                                    cTableOne.Columns.Add(cColModify1)
                                    lModifyTable = True
                                End If
                                If lColCount <> 66 Then
                                    ' c_type1099 holds one character and becomes column 66.
                                    Dim cColModify2 As Smo.Column = New Smo.Column(cTableOne, "c_type1099")
                                    cColModify2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                                    cColModify2.Nullable = True
                                    cTableOne.Columns.Add(cColModify2)
                                    lModifyTable = True
                                End If
                                If lColCount <> 67 Then
                                    ' c_taxid is NChar(25), 50 bytes, and becomes column 67. The
                                    ' three new columns add 34 characters, 68 bytes, to each row.
                                    Dim cColModify3 As Smo.Column = New Smo.Column(cTableOne, "c_taxid")
                                    cColModify3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(25)
                                    cColModify3.Nullable = True
                                    cTableOne.Columns.Add(cColModify3)
                                    lModifyTable = True
                                End If
                            End If
                            ' Alter runs only when the count was exactly 64, so a Vendor at 67 or
                            ' at any other count is not changed.
                            If lModifyTable Then
                                cTableOne.Alter()
                            End If

                        End If

                    ' The _ProGenLedger branch creates only SchDayTimer.
                    Case vp_WhatCatPreFix & "_ProGenLedger"

                        ' SchDayTimer is the only table this branch handles.
                        cDatabase = cOneServer.Databases(cCatalog)
                        ' cTable is set before the cDoWhat test. It names SchDayTimer even when
                        ' nothing is built.
                        cTable = "SchDayTimer"
                        ' In this branch vp_TablesDone is only ever set to True and never cleared,
                        ' so it keeps the value it had on entry when the table has to be created.
                        If cDoWhat = "A" Or cDoWhat = "U" Then
                            ' cDoTable is not cleared in this branch before the test. It relies on
                            ' the False set at the top of the inner Try.
                            cDoTable = True
                            ' An existing SchDayTimer is left as it is under both "A" and "U",
                            ' whatever columns it has.
                            If cDatabase.Tables.Contains(cTable) Then
                                cDoTable = False
                                vp_TablesDone = True
                            End If
                        End If
                        ' The table is created only when it is missing and cDoWhat is "A" or "U".
                        If cDoTable Then
                            Dim cIndex As Smo.Index
                            ' SchDayTimer has 19 columns and is keyed on c_keyid NChar(4). A
                            ' four-character key allows 10,000 distinct all-digit values, from
                            ' 0000 to 9999.
                            Dim cNewTable As Smo.Table = New Smo.Table(cDatabase, cTable)
                            ' Add primary key column and primary key to table
                            Dim cCol1 As Smo.Column = New Smo.Column(cNewTable, "c_keyid")
                            ' The NChar(4) key takes 8 bytes and is compared as text, so "0012"
                            ' and "12" (padded to "12" plus two spaces) are different keys.
                            cCol1.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(4)

                            ' c_keyid is the only NOT NULL column, so it is the one value every
                            ' SchDayTimer insert must supply.
                            cCol1.Nullable = False
                            cNewTable.Columns.Add(cCol1)
                            ' c_company is NChar(50), the same width as the company columns in the
                            ' other tables.
                            Dim cCol2 As Smo.Column = New Smo.Column(cNewTable, "c_company")
                            cCol2.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(50)
                            cCol2.Nullable = True
                            cNewTable.Columns.Add(cCol2)
                            Dim cCol3 As Smo.Column = New Smo.Column(cNewTable, "c_address")
                            ' c_address is NChar(100), which takes 200 bytes in every row even
                            ' when the text is short, because of space padding.
                            cCol3.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(100)
                            cCol3.Nullable = True
                            cNewTable.Columns.Add(cCol3)
                            ' c_custno is NChar(6), matching the customer number width used
                            ' elsewhere.
                            Dim cCol4 As Smo.Column = New Smo.Column(cNewTable, "c_custno")
                            cCol4.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                            cCol4.Nullable = True
                            cNewTable.Columns.Add(cCol4)
                            ' c_shipno has the same six-character width as c_custno.
                            Dim cCol5 As Smo.Column = New Smo.Column(cNewTable, "c_shipno")
                            cCol5.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(6)
                            cCol5.Nullable = True
                            cNewTable.Columns.Add(cCol5)
                            ' c_dterequire is DateTime, so it stores a time of day along with the
                            ' date.
                            Dim cCol6 As Smo.Column = New Smo.Column(cNewTable, "c_dterequire")
                            cCol6.DataType = Microsoft.SqlServer.Management.Smo.DataType.DateTime
                            cCol6.Nullable = True
                            cNewTable.Columns.Add(cCol6)
                            ' c_srvcode is NChar(40), the same as the last column of TempPayment.
                            Dim cCol7 As Smo.Column = New Smo.Column(cNewTable, "c_srvcode")
                            cCol7.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(40)
                            cCol7.Nullable = True
                            cNewTable.Columns.Add(cCol7)
                            ' c_srvamt is numeric(12,2), 9 bytes, with a largest value of
                            ' 9,999,999,999.99.
                            Dim cCol8 As Smo.Column = New Smo.Column(cNewTable, "c_srvamt")
                            cCol8.DataType = Microsoft.SqlServer.Management.Smo.DataType.Numeric(2, 12)
                            cCol8.Nullable = True
                            cNewTable.Columns.Add(cCol8)
                            Dim cCol9 As Smo.Column = New Smo.Column(cNewTable, "c_schstatus")
                            ' c_schstatus is a nullable Bit, so it holds 1, 0 or NULL.
                            cCol9.DataType = Microsoft.SqlServer.Management.Smo.DataType.Bit
                            cCol9.Nullable = True
                            cNewTable.Columns.Add(cCol9)
                            ' c_techcode and c_route are both NChar(5). Shorter codes are
                            ' space-padded.
                            Dim cCol10 As Smo.Column = New Smo.Column(cNewTable, "c_techcode")
                            cCol10.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(5)
                            cCol10.Nullable = True
                            cNewTable.Columns.Add(cCol10)
                            ' c_timeid is eight characters of text, not a time type. The server
                            ' does not check its contents.
                            Dim cCol11 As Smo.Column = New Smo.Column(cNewTable, "c_timeid")
                            cCol11.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                            cCol11.Nullable = True
                            cNewTable.Columns.Add(cCol11)
                            ' c_invno is NChar(8), the same width as c_invno in TempDistribution.
                            Dim cCol12 As Smo.Column = New Smo.Column(cNewTable, "c_invno")
                            cCol12.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(8)
                            cCol12.Nullable = True
                            cNewTable.Columns.Add(cCol12)
                            Dim cCol13 As Smo.Column = New Smo.Column(cNewTable, "c_route")
                            cCol13.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(5)
                            cCol13.Nullable = True
                            cNewTable.Columns.Add(cCol13)
                            Dim cCol14 As Smo.Column = New Smo.Column(cNewTable, "c_arcode")
                            cCol14.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(1)
                            cCol14.Nullable = True
                            cNewTable.Columns.Add(cCol14)
                            ' c_usercf is three characters, matching c_userid in TempPayment.
                            Dim cCol15 As Smo.Column = New Smo.Column(cNewTable, "c_usercf")
                            cCol15.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(3)
                            cCol15.Nullable = True
                            cNewTable.Columns.Add(cCol15)
                            ' c_mapcode is NChar(10), 20 bytes per row.
                            Dim cCol16 As Smo.Column = New Smo.Column(cNewTable, "c_mapcode")
                            cCol16.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(10)
                            cCol16.Nullable = True
                            cNewTable.Columns.Add(cCol16)
                            Dim cCol17 As Smo.Column = New Smo.Column(cNewTable, "c_comt1")
                            ' c_comt1, c_comt2 and c_comt3 are NChar(65) each, the same width as
                            ' c_note in TempPayment and apPrtChecks.
                            cCol17.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(65)
                            cCol17.Nullable = True
                            cNewTable.Columns.Add(cCol17)
                            Dim cCol18 As Smo.Column = New Smo.Column(cNewTable, "c_comt2")
                            cCol18.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(65)
                            cCol18.Nullable = True
                            cNewTable.Columns.Add(cCol18)
                            Dim cCol19 As Smo.Column = New Smo.Column(cNewTable, "c_comt3")
                            cCol19.DataType = Microsoft.SqlServer.Management.Smo.DataType.NChar(65)
                            cCol19.Nullable = True
                            ' SchDayTimer ends with nineteen columns, about 900 bytes of data per
                            ' row: 882 of text, 8 for the DateTime, 9 for the numeric and 1 for
                            ' the Bit.
                            cNewTable.Columns.Add(cCol19)

                            ' Create sends all nineteen columns at once. The key is added in the
                            ' separate step that follows.
                            cNewTable.Create()
                            If cNewTable.Indexes.Contains("PK_" & cTable) Then
                                cNewTable.Indexes("PK_" & cTable).Drop()
                            End If
                            cIndex = New Smo.Index(cNewTable, "PK_" & cTable)
                            ' Descending clustered primary key on c_keyid.
                            Dim cIndexColumn As New Smo.IndexedColumn(cIndex, "c_keyid", True)
                            ' The key covers c_keyid alone, so any other column may repeat across
                            ' rows.
                            cIndex.IndexedColumns.Add(cIndexColumn)
                            cIndex.IndexKeyType = Smo.IndexKeyType.DriPrimaryKey
                            cIndex.IsClustered = True
                            cIndex.IsUnique = True
                            ' SchDayTimer holds no rows yet, so adding the key cannot fail on
                            ' duplicates.
                            cIndex.Create()
                        End If

                End Select

            Catch ex As Exception

                ' An exception from any step leaves the Select Case, so the remaining tables of
                ' this catalog are not attempted. Tables and columns created before the failure
                ' stay in place, because none of these steps run inside a transaction. The catalog
                ' name is the caption of the error box.
                vp_SetCatalogError = True
                ' MessageBox.Show is modal. The method waits until the user closes the box, then
                ' goes on to Disconnect.
                MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


            ' Reached after normal completion, after Exit Try and after an error caught by the
            ' inner handler, so the connection is closed in all three cases.
            Sqlconn.Disconnect()
            ' The next call builds a new Server object and connects again, so nothing from this
            ' connection is reused.
            Sqlconn.AutoDisconnectMode = Microsoft.SqlServer.Management.Common.AutoDisconnectMode.DisconnectIfPooled
            ' Clearing the local reference ends this method's use of the connection. The Server
            ' object is not kept once the call returns.
            Sqlconn = Nothing

        Catch ex As Exception

            ' Only failures before or during Connect, or from the disconnect lines, land here. The
            ' message box waits for the user before the call returns.
            vp_SetCatalogError = True
            ' The catalog name again serves as the caption, so a connection failure can be told
            ' apart from failures on other catalogs.
            MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
