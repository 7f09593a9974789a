' Jobs 7, 8 and 9 on the SQL Server stand-in: SQL Catalog, Upd Tables and Rebuild Idx.
Public Class CatalogTests

    ' The server install of a product ("name year|prefix"; Load needs the client config too),
    ' started and loaded against SQLTEST.
    Friend Shared Sub LoadServer(ByVal d As Driver, ByVal progId As String, ByVal customer As String)
        ' Split on the bar gives ProgID.txt two lines, product then prefix: "ProServe 2012|ab"
        ' writes "ProServe 2012" and "ab".
        d.Write("ProgID.txt", progId.Split("|"c))
        ' The client config takes the first word of the product line, so "ProServe 2012|ab" gives
        ' ProServe.exe.Config.
        d.Write(progId.Split(" "c)(0) & ".exe.Config", "<configuration />")
        d.Catalog(customer)
        ' Registers SQLTEST in the instance-names registry key and makes its folder under Work,
        ' whose master.sqlite later lists what is attached.
        d.Instance("SQLTEST")
        d.Start()
        ' Load shows a question and then a message; Click fails unless the answers match the
        ' dialogs one for one.
        d.Click("CmdLoad", "Yes", "OK")
    End Sub

    ' Clicks the button with Full SQL checked, gives the answers, leaves the username empty, and
    ' unchecks Full SQL again.
    Friend Shared Sub EmptyLogin(ByVal d As Driver, ByVal button As String, ByVal ParamArray answers() As String)
        DirectCast(d.Control("m_IsThisFullSql"), CheckBox).CheckState = CheckState.Checked
        ' The added "=" leaves the username prompt empty, which ends the job there; any further
        ' dialog would fail the click.
        d.Click(button, answers.Concat({"="}).ToArray())
        ' Unchecked so the next click of the button runs without the login prompts.
        DirectCast(d.Control("m_IsThisFullSql"), CheckBox).CheckState = CheckState.Unchecked
    End Sub

    ''' <summary>
    ''' Start disposes the old window for a new one; the files, the registry entry and the attached
    ''' databases carry over.
    ''' </summary>
    Private Shared Sub Restart(ByVal d As Driver)
        d.Start()
        d.Click("CmdLoad", "Yes", "OK")
    End Sub

    Friend Shared Function Names(ByVal d As Driver, Optional ByVal instance As String = "SQLTEST") As String()
        ' Keeps the database name of each attached row, in attach order; an instance without
        ' master.sqlite gives an empty array.
        Return d.Attached(instance).Select(Function(row) row.Split("|"c)(0)).ToArray()
    End Function

    ' "c1 nchar(5), c2 nchar(5), ..." for a table of n columns.
    Private Shared Function Columns(ByVal n As Integer) As String
        ' Tests give a count below the table's full width, so the count read back shows how many
        ' columns Update Tables added.
        Return String.Join(", ", Enumerable.Range(1, n).Select(Function(i) "c" & i & " nchar(5)"))
    End Function

    Private Shared Function Mdf(ByVal name As String) As String
        ' The path Catalog writes to, so expected attach rows can name it and Driver.Query can
        ' read the catalog afterwards.
        Return Path.Combine(Driver.AppFolder, name & ".mdf")
    End Function

    <Fact>
    Public Sub SqlCatalog_AttachesEachPresentCatalogUnderThePrefix()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProServe 2012|ab", "ProServeCustomer")
                       d.Catalog("akSystem")
                       d.Catalog("GenLedger")
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       Assert.Equal("Message: SQL Catalog Completed Successful...", d.Seen.Last())
                       ' Attach order is akSystem, the customer catalog, then GenLedger, whose
                       ' database name gains "Pro" after the prefix while its files keep the plain
                       ' name.
                       Assert.Equal({"ab_akSystem|" & Mdf("akSystem") & "|" & Path.Combine(Driver.AppFolder, "akSystem_log.ldf"),
                                     "ab_ProServeCustomer|" & Mdf("ProServeCustomer") & "|" & Path.Combine(Driver.AppFolder, "ProServeCustomer_log.ldf"),
                                     "ab_ProGenLedger|" & Mdf("GenLedger") & "|" & Path.Combine(Driver.AppFolder, "GenLedger_log.ldf")},
                                    d.Attached("SQLTEST"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SqlCatalog_DetachesThenReattachesRebuildingAMissingLog()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       d.Catalog("ProServeSystem")
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       Restart(d)
                       ' Indeterminate on this three-state box turns Set Catalog into a detach.
                       DirectCast(d.Control("m_AttachOpts"), CheckBox).CheckState = CheckState.Indeterminate
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       ' Detaching empties the instance's list but leaves the .mdf in place.
                       Assert.Empty(d.Attached("SQLTEST"))
                       Assert.True(IO.File.Exists(Mdf("ProServeSystem")))
                       ' The log goes only after the detach, so the reattach must do without it.
                       IO.File.Delete(Path.Combine(Driver.AppFolder, "ProServeSystem_log.ldf"))
                       Restart(d)
                       DirectCast(d.Control("m_AttachOpts"), CheckBox).CheckState = CheckState.Unchecked
                       ' Attaching again with Rebuild Log Files checked recreates the deleted log.
                       DirectCast(d.Control("m_RebuildLogFiles"), CheckBox).CheckState = CheckState.Checked
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       Assert.Equal({"z_ProServeSystem", "z_ProServeCustomer"}, Names(d))
                       Assert.True(IO.File.Exists(Path.Combine(Driver.AppFolder, "ProServeSystem_log.ldf")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SqlCatalog_AMissingLogStopsTheChainWithTheCatalogsError()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       d.Catalog("akSystem")
                       d.Catalog("ProServeSystem")
                       IO.File.Delete(Path.Combine(Driver.AppFolder, "ProServeSystem_log.ldf"))
                       ' The two OKs answer the failing catalog's error and then the closing
                       ' failure message.
                       d.Click("CmdSetCatalog", "Yes", "OK", "OK")
                       Assert.StartsWith("z_ProServeSystem: Unable to open the physical file", d.Seen(d.Seen.Count - 2))
                       Assert.Equal("Message: ERROR - SQL Catalog Was Not Successful...", d.Seen.Last())
                       ' akSystem, attached before the failure, stays; ProServeCustomer, which
                       ' follows ProServeSystem, is never attached.
                       Assert.Equal({"z_akSystem"}, Names(d))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SqlCatalog_ProFrameAndJalnoLorAttachTheirOwnNames()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProFrame 2015|pf", "ProFrameCustomer")
                       d.Catalog("akSystem")
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       ' Under ProFrame the akSystem file attaches as ProFrameAKsystem, after the
                       ' pf prefix like the customer catalog.
                       Assert.Equal({"pf_ProFrameAKsystem", "pf_ProFrameCustomer"}, Names(d))
                   End Sub)
        ' A second Run starts over: the first driver's Dispose cleared the registry values and the
        ' files it added, and this driver has its own Work folder.
        Driver.Run(Sub(d)
                       LoadServer(d, "JalnoLor 2013|ab", "JalnoLorCustomer")
                       d.Catalog("UIakSystem")
                       d.Catalog("JalnoLorGeneral")
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       Assert.Equal("Message: SQL Catalog Completed Successful...", d.Seen.Last())
                       Assert.Equal({"z_JalnoLorAKsystem", "z_JalnoLorCustomer", "z_JalnoLorGeneral"}, Names(d))
                   End Sub)
    End Sub

    <Fact>
    Public Sub SqlCatalog_AStoppedServiceWarnsAndNoEndsTheRun()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       ' A file named "stopped" in the instance folder makes its service count as
                       ' not running.
                       IO.File.WriteAllText(Path.Combine(d.Work, "sql", "SQLTEST", "stopped"), "")
                       ' Yes confirms; No answers the warning and ends the run without attaching
                       ' anything, leaving the button enabled.
                       d.Click("CmdSetCatalog", "Yes", "No")
                       Assert.StartsWith("Warning: The SQL Server - MSSQL$SQLTEST Service may NOT be Running...", d.Seen.Last())
                       Assert.Empty(d.Attached("SQLTEST"))
                       Assert.True(d.Enabled("CmdSetCatalog"))
                       ' No such service on this computer at all.
                       Directory.Delete(Path.Combine(d.Work, "sql", "SQLTEST"), True)
                       ' SQLTEST is still registered but its folder is gone; the same warning
                       ' comes up.
                       d.Click("CmdSetCatalog", "Yes", "No")
                       Assert.StartsWith("Warning: The SQL Server - MSSQL$SQLTEST Service may NOT be Running...", d.Seen.Last())
                   End Sub)
    End Sub

    <Fact>
    Public Sub SqlCatalog_FullSqlAsksForALoginAndUsesTheDefaultInstance()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       ' MSSQLSERVER gets a folder but no registry value; with Full SQL the run
                       ' goes to this default instance.
                       Directory.CreateDirectory(Path.Combine(d.Work, "sql", "MSSQLSERVER"))
                       DirectCast(d.Control("m_IsThisFullSql"), CheckBox).CheckState = CheckState.Checked
                       ' The box stays checked for the second click; here the empty username stops
                       ' the run before anything is attached.
                       d.Click("CmdSetCatalog", "Yes", "=")
                       Assert.Equal("SQL Server Authentication Account Setup: Enter Username: (default is sa)", d.Seen.Last())
                       Assert.Empty(d.Attached("MSSQLSERVER"))
                       d.Click("CmdSetCatalog", "Yes", "=sa", "=secret", "OK")
                       ' Only the customer catalog exists here, so it is the one database
                       ' attached.
                       Assert.Equal({"z_ProServeCustomer"}, Names(d, "MSSQLSERVER"))
                       Assert.Empty(d.Attached("SQLTEST"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub UpdTables_CreatesTheMissingTablesAndWidensTheOldOnes_ThenSaysTheyAreDone()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       d.Catalog("ProServeOrders")
                       ' apDistribution (10 columns), Journal (11) and, next, Vendor (64) exist
                       ' beforehand; every other table counted below is created by Update Tables.
                       d.Catalog("ProServeGeneral", "CREATE TABLE apDistribution (" & Columns(10) & ")", "CREATE TABLE Journal (" & Columns(11) & ")")
                       d.Catalog("ProServeInventory", "CREATE TABLE Vendor (" & Columns(64) & ")")
                       d.Catalog("GenLedger")
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       ' This first attempt answers the confirmation and stops at the empty
                       ' username before the real run.
                       EmptyLogin(d, "CmdSetTables", "Yes")
                       d.Click("CmdSetTables", "Yes", "OK")
                       Assert.Equal("Message: Update Tables Completed Successful...", d.Seen.Last())
                       ' Counts a table's columns in the catalog's .mdf, binding its name as @p0;
                       ' a missing table counts 0.
                       Dim count As Func(Of String, String, Integer) = Function(catalog, table) CInt(Driver.Query(Mdf(catalog), "SELECT count(*) FROM pragma_table_info(@p0)", table).Single())
                       ' The widened tables go from 10 to 11, 11 to 15 and 64 to 67 columns; the
                       ' rest are the full widths of new tables.
                       Assert.Equal({23, 12, 36, 6, 11, 216, 11, 15, 67, 19},
                                    {count("ProServeOrders", "TempPayment"), count("ProServeOrders", "TempDistribution"),
                                     count("ProServeGeneral", "BusStatus"), count("ProServeGeneral", "apDetails"), count("ProServeGeneral", "TrackOrder"),
                                     count("ProServeGeneral", "apPrtChecks"), count("ProServeGeneral", "apDistribution"), count("ProServeGeneral", "Journal"),
                                     count("ProServeInventory", "Vendor"), count("GenLedger", "SchDayTimer")})
                       Dim orders As String = Mdf("ProServeOrders")
                       ' Of these three columns only c_cashid is not null.
                       Assert.Equal({"c_cashid|nchar(8)|1", "c_amtpaid|numeric(12,2)|0", "c_cardexpdte|date|0"},
                                    Driver.Query(orders, "SELECT name, type, ""notnull"" FROM pragma_table_info('TempPayment') WHERE name IN ('c_cashid', 'c_amtpaid', 'c_cardexpdte')"))
                       Assert.Equal({"PK_TempPayment|1"}, Driver.Query(orders, "SELECT name, ""unique"" FROM pragma_index_list('TempPayment')"))
                       ' The unique index's key column is c_cashid, descending.
                       Assert.Equal({"c_cashid|1"}, Driver.Query(orders, "SELECT name, ""desc"" FROM pragma_index_xinfo('PK_TempPayment') WHERE key = 1"))
                       ' cid 14 is the fifteenth column; the 11 old ones hold cid 0 to 10, so the
                       ' four new columns come after them, c_period last.
                       Assert.Equal("c_period|nchar(7)", Driver.Query(Mdf("ProServeGeneral"), "SELECT name, type FROM pragma_table_info('Journal') WHERE cid = 14").Single())
                       Restart(d)
                       ' A second run finds the tables done and Journal stays at 15 columns, so
                       ' nothing is added twice.
                       d.Click("CmdSetTables", "Yes", "OK")
                       Assert.Equal("Message: Tables Have Already Been Updated...", d.Seen.Last())
                       Assert.Equal(15, count("ProServeGeneral", "Journal"))
                   End Sub)
    End Sub

    ' A table with the unique index PK_<table>.
    Private Shared Function Indexed(ByVal table As String) As String
        ' The table's one column, c_key, is the index key.
        Return "CREATE TABLE " & table & " (c_key nchar(8)); CREATE UNIQUE INDEX PK_" & table & " ON " & table & " (c_key)"
    End Function

    ' The fill factor the last rebuild kept with each index: "index|fill factor".
    Private Shared Function FillFactors(ByVal catalog As String) As List(Of String)
        ' Ordered by index name so assertions don't hang on the rebuild's order.
        Return Driver.Query(Mdf(catalog), "SELECT index_name, fill_factor FROM standin_fill_factor ORDER BY index_name")
    End Function

    <Fact>
    Public Sub RebuildIdx_ProServeUsesTheEnteredFillFactorAndTheDefaultWhereTheCodeSays()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       d.Catalog("ProServeOrders", Indexed("Master"), Indexed("DetailKit"))
                       d.Catalog("GenLedger", Indexed("Accounts"))
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       ' The fill factor prompt and the confirmation come before the login prompt,
                       ' whose empty username ends this attempt.
                       EmptyLogin(d, "CmdSetIndex", "=80", "Yes")
                       ' After 80 and Yes come four OKs: a progress message for each catalog
                       ' found, then the closing one.
                       d.Click("CmdSetIndex", "=80", "Yes", "OK", "OK", "OK", "OK")
                       ' Orders (Master, DetailKit) reports Tables 2, the customer catalog
                       ' (placeholder only) 0, GenLedger (Accounts) 1; positions 3 to 5 of 6 show
                       ' no message.
                       Assert.Equal({"SetConfig: Orders Index Completed 1 of 6 (Tables 2 of 6)", "SetConfig: Customer Index Completed 2 of 6 (Tables 0 of 5)",
                                     "SetConfig: GenLedger Index Completed 6 of 6 (Tables 1 of 3)", "Message: Rebuild Index Tables Completed Successful..."},
                                    d.Seen.Skip(d.Seen.Count - 4))
                       ' Master takes the entered 80; DetailKit is rebuilt at 100.
                       Assert.Equal({"PK_DetailKit|100", "PK_Master|80"}, FillFactors("ProServeOrders"))
                       Assert.Equal({"PK_Accounts|80"}, FillFactors("GenLedger"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub RebuildIdx_ProFrameKeepsTheEarlierFillFactorForAnEntryOutOfRange()
        Driver.Run(Sub(d)
                       LoadServer(d, "ProFrame 2015|z", "ProFrameCustomer")
                       d.Catalog("ProFrameCustomer", Indexed("SalesCallTran"))
                       d.Catalog("ProFrameSystem", Indexed("Zipcode"))
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       ' Update Tables is not offered for ProFrame.
                       Assert.False(d.Enabled("CmdSetTables"))
                       ' Without Full SQL there is no login prompt: fill factor, confirmation, two
                       ' progress messages, then the closing message.
                       d.Click("CmdSetIndex", "=15", "Yes", "OK", "OK", "OK")
                       Assert.Equal("SetConfig: Customer Index Completed 2 of 6 (Tables 1 of 7)", d.Seen(d.Seen.Count - 3))
                       ' The entered 15 is not used: SalesCallTran is rebuilt at 65 and Zipcode at
                       ' 100.
                       Assert.Equal({"PK_SalesCallTran|65"}, FillFactors("ProFrameCustomer"))
                       Assert.Equal({"PK_Zipcode|100"}, FillFactors("ProFrameSystem"))
                   End Sub)
    End Sub

End Class
