' Rebuilds the indexes of a fixed set of tables in the application's SQL Server databases through
' SMO, started from one button. CmdSetIndex_Click asks for a fill factor and a confirmation. When
' the SQL authentication box is checked it also asks for a login, then hands off to
' PS_SetIdxTables or PS_SetIdxTables2 depending on vp_WhatProgram. Each of those walks six
' catalogs in a fixed order, calling a rebuild routine for each catalog whose .mdf file exists
' under vp_LoadDrive, and stops once vp_SetCatalogError turns True. ReIndexTables connects using
' the name left in v_SqlServerFullName and rebuilds the tables listed for the catalog code it
' receives, and the click handler finally reads the shared flag to choose its closing message.
Imports Microsoft.Win32
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Smo.Agent
Imports Microsoft.SqlServer.Management.Smo.Wmi
Imports Microsoft.SqlServer
Imports System.Data.SqlClient
Imports System.Data.DataTableReader
Imports System.security
Imports System.Security.Permissions
Partial Public Class MainScr

    ''' <summary>
    ''' Runs on the UI thread from start to end, so every prompt and every SMO rebuild blocks the
    ''' form until it returns. The server and instance come from row SelectedIndex of
    ''' vp_ArySqlServers, columns 0 and 1, so the combo box must have a selection, because an index
    ''' of -1 throws on the array.
    ''' </summary>
    Private Sub CmdSetIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CmdSetIndex.Click
        '/ ---------------------------------------------------------------
        '/ Process selected options
        '/ ---------------------------------------------------------------
        Dim v_SqlServer As String
        Dim v_Instance As String
        Dim v_Server As String
        v_SqlServer = vp_ArySqlServers(Me.m_SqlServersComboBox.SelectedIndex, 0)
        v_Instance = vp_ArySqlServers(Me.m_SqlServersComboBox.SelectedIndex, 1)
        ' v_Server is used only in the confirmation text, e.g. "SRV1 - INST"; the connection name
        ' is built separately by the rebuild walk.
        v_Server = v_SqlServer + " - " + v_Instance

        ' vp_DefFillFactorChr is shown in the prompt and also offered as the pre-filled answer, so
        ' pressing OK keeps the default.
        Dim v_FillFactor As String = "Please enter Fill Factor Value from 20 to 100, default is " + vp_DefFillFactorChr + "  You should accept the default if you're not sure what value to enter here..."
        Dim v_Title As String = "Index Fill Factor"
        Dim v_FillFac As String = vp_DefFillFactorChr
        ' InputBox returns an empty string when the user cancels, which the parse below turns into
        ' 0.
        Dim v_AnsFillFac As String = InputBox(v_FillFactor, v_Title, v_FillFac)

        Dim v_FillFacInt As Integer
        v_FillFacInt = 0
        ' TryParse leaves 0 in v_FillFacInt for any non-numeric text, and 0 is outside the
        ' accepted range.
        Integer.TryParse(v_AnsFillFac, v_FillFacInt)
        ' Only 20 through 100 inclusive replace vp_FillFactor. For example, "85" sets it to 85,
        ' while "15", "150", a blank or a cancel leave whatever value vp_FillFactor already held,
        ' with no message about the rejected value.
        If v_FillFacInt > 19 And v_FillFacInt < 101 Then
            vp_FillFactor = v_FillFacInt
        End If

        Dim v_SetIndexTitle As String
        v_SetIndexTitle = "Rebuild All Index Tables"

        ' v_Msg and v_MsgIcon are set before p_GetYesNo is called, and the answer is then taken
        ' from v_ans; only the literal "No" ends the handler, so any other answer continues.
        v_Msg = "You have selected to " + v_SetIndexTitle + " for all databases connected to " + v_Server + " SQL Server... "
        v_Msg = v_Msg + "Are you sure? run this process..."
        v_MsgIcon = 3
        p_GetYesNo()
        If v_ans = "No" Then Exit Sub

        '  Check if this SQL Server Instance is running
        If IsSQLRunning(v_Instance) = False Then
            v_Msg = "The SQL Server - " + vp_SqlServerNotRunning + " Service may NOT be Running..."
            v_Msg = v_Msg + " You should make sure it's running using SQL Server Configuration Manager, then try again.. "
            v_Msg = v_Msg + "Are you sure? run this process anyway..."
            v_MsgIcon = 4
            p_GetYesNo()
            If v_ans = "No" Then Exit Sub
        End If
        '//------------------------------------------------------------ '// 
        ' SQL Server Authentication -- re-setup vps
        If Me.m_IsThisFullSql.CheckState = CheckState.Checked Then
            Dim v_sqlTitle As String
            v_sqlTitle = "SQL Server Authentication Account Setup"
            Dim v_AnsUserName As String
            Dim v_msgUsername As String = "Enter Username: (default is sa)"
            v_AnsUserName = InputBox(v_msgUsername, v_sqlTitle, "sa")
            vp_SqlUserName = Trim(v_AnsUserName)
            ' Cancel or a blank answer ends the handler before any database is touched and
            ' before the buttons are turned off.
            If Len(vp_SqlUserName) = 0 Then Exit Sub

            Dim v_AnsPW As String
            Dim v_msgPassword As String = "Enter Password: (default is <sa-password>)"
            v_AnsPW = InputBox(v_msgPassword, v_sqlTitle, "<sa-password>")
            ' Both answers are trimmed and kept in vp_SqlUserName and vp_SqlPassword, which
            ' ReIndexTables reads on every catalog connection; when the box is unchecked they are
            ' not asked for.
            vp_SqlPassword = Trim(v_AnsPW)
            If Len(vp_SqlPassword) = 0 Then Exit Sub
        End If

        ' The error flag is cleared here so the final message reflects only this run.
        vp_SetCatalogError = False
        ' The command buttons and option boxes are switched off only after every prompt that can
        ' end the handler early has been passed.
        Me.CmdSetCatalog.Enabled = False

        Me.m_AttachOpts.Enabled = False

        Me.m_RebuildLogFiles.Enabled = False
        Me.m_WinAuthen.Enabled = False

        Me.CmdSetConfig.Enabled = False
        Me.CmdSetTables.Enabled = False
        Me.CmdSetIndex.Enabled = False

        ' The header labels of the other actions are blanked so that only the index header shows
        ' progress.
        Me.m_SetCatalogHeader.Text = ""
        Me.m_ConfigureHeader.Text = ""
        Me.m_SetUpdTablesHeader.Text = ""

        ' vp_WhatProgram picks which catalog set is processed. With a value matching neither
        ' string, no rebuild runs, the flag stays False from above, and the completed message is
        ' still shown.
        If vp_WhatProgram = "ProServe 2012" Then
            PS_SetIdxTables()
        End If

        If vp_WhatProgram = "ProFrame 2015" Then
            PS_SetIdxTables2()
        End If

        ' The flag is True only when a rebuild routine caught an exception. Catalogs skipped
        ' because their file or database was absent do not count as failures.
        If vp_SetCatalogError = True Then
            Me.m_SetIndexHeader.Text = "Rebuild Index Tables Was Not Successful..."
            v_Msg = "ERROR - " + Me.m_SetIndexHeader.Text
            v_MsgIcon = 1
        Else
            Me.m_SetIndexHeader.Text = "Rebuild Index Tables Completed Successful..."
            v_Msg = Me.m_SetIndexHeader.Text
            v_MsgIcon = 4 'Complete process icon
        End If
        ' Refresh repaints the label at once, before the closing message box appears.
        Me.m_SetIndexHeader.Refresh()
        p_GetOkOnly()
    End Sub

    ''' <summary>
    ''' Walks six catalogs in a fixed order: Orders, Customer, System, Inventory, General and
    ''' GenLedger. Each step is nested inside the previous step's flag check, so the first failure
    ''' ends the walk. Before the walk it stores the connection name in v_SqlServerFullName, which
    ''' ReIndexTables needs set before it is called.
    ''' </summary>
    Private Sub PS_SetIdxTables()
        Dim v_SqlServer As String
        Dim v_Instance As String
        v_SqlServer = vp_ArySqlServers(Me.m_SqlServersComboBox.SelectedIndex, 0)
        v_Instance = vp_ArySqlServers(Me.m_SqlServersComboBox.SelectedIndex, 1)
        Me.m_SetCatalogHeader.Text = ""
        ' The header text is changed and repainted before each catalog, so the label shows which
        ' one is running while the call blocks.
        Me.m_SetIndexHeader.Text = "Rebuilding Index Tables..."
        Me.m_SetIndexHeader.Refresh()

        Dim v_CatName As String = ""
        Dim v_CatStrData As String = ""
        Dim v_CatStrLog As String = ""
        Dim v_DoWhat As String = "A"

        Dim v_ReBuild As Boolean = False
        If Me.m_RebuildLogFiles.CheckState = CheckState.Checked Then
            v_ReBuild = True
        End If

        ' Builds the SMO server name from the trimmed parts; e.g. " SRV1 " and "INST" give
        ' "SRV1\INST". With SQL authentication checked only "SRV1" is kept, so the instance name
        ' is not part of the connection.
        Dim v_NoSpace = Trim(v_SqlServer) + "\" + Trim(v_Instance)
        If Me.m_IsThisFullSql.CheckState = CheckState.Checked Then
            v_NoSpace = Trim(v_SqlServer)    ' New for SQL 2012
        End If
        v_SqlServerFullName = v_NoSpace
        ' Cleared just before the first check below, so the Orders step always runs.
        vp_SetCatalogError = False

        If vp_SetCatalogError = False Then
            Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (Orders)"
            Me.m_SetIndexHeader.Refresh()

            v_CatName = "z_ProServeOrders"
            ' Database names are vp_WhatCatPreFix plus a fixed suffix; e.g. a prefix of "ABC"
            ' gives "ABC_ProServeOrders". The .mdf path only decides whether the step runs.
            v_CatName = vp_WhatCatPreFix + "_ProServeOrders"
            v_CatStrData = vp_LoadDrive + "\ProServeOrders.mdf"
            v_CatStrLog = vp_LoadDrive + "\ProServeOrders_log.ldf"
            v_DoWhat = "O"

            ' The data file is tested on this machine's file system. A missing file skips the
            ' catalog without touching vp_SetCatalogError, so the walk carries on to the next one.
            If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                ReIndexTables(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
            End If

            ' ReIndexTables clears the flag at its start and sets it only in its catch blocks.
            ' This check therefore sees the result of the Orders call alone, or the False set
            ' above when that call was skipped.
            If vp_SetCatalogError = False Then
                Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (Customers)"
                Me.m_SetIndexHeader.Refresh()

                v_CatName = "z_ProServeCustomer"
                v_CatName = vp_WhatCatPreFix + "_ProServeCustomer"
                v_CatStrData = vp_LoadDrive + "\ProServeCustomer.mdf"
                v_CatStrLog = vp_LoadDrive + "\ProServeCustomer_log.ldf"
                v_DoWhat = "C"

                If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                    ReIndexTables(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                End If

                If vp_SetCatalogError = False Then
                    Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (System)"
                    Me.m_SetIndexHeader.Refresh()

                    v_CatName = "z_ProServeSystem"
                    v_CatName = vp_WhatCatPreFix + "_ProServeSystem"
                    v_CatStrData = vp_LoadDrive + "\ProServeSystem.mdf"
                    v_CatStrLog = vp_LoadDrive + "\ProServeSystem_log.ldf"
                    v_DoWhat = "S"

                    If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                        ReIndexTables(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                    End If

                    If vp_SetCatalogError = False Then
                        Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (Inventory)"
                        Me.m_SetIndexHeader.Refresh()

                        v_CatName = "z_ProServeInventory"
                        v_CatName = vp_WhatCatPreFix + "_ProServeInventory"
                        v_CatStrData = vp_LoadDrive + "\ProServeInventory.mdf"
                        v_CatStrLog = vp_LoadDrive + "\ProServeInventory_log.ldf"
                        v_DoWhat = "I"

                        If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                            ReIndexTables(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                        End If

                        If vp_SetCatalogError = False Then
                            Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (General)"
                            Me.m_SetIndexHeader.Refresh()

                            v_CatName = "z_ProServeGeneral"
                            v_CatName = vp_WhatCatPreFix + "_ProServeGeneral"
                            v_CatStrData = vp_LoadDrive + "\ProServeGeneral.mdf"
                            v_CatStrLog = vp_LoadDrive + "\ProServeGeneral_log.ldf"
                            v_DoWhat = "G"

                            If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                                ReIndexTables(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                            End If

                            If vp_SetCatalogError = False Then
                                Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (GenLedger)"
                                Me.m_SetIndexHeader.Refresh()

                                v_CatName = "z_ProGenLedger"
                                ' The GenLedger database takes the "_ProGenLedger" suffix, while
                                ' its files are GenLedger.mdf and GenLedger_log.ldf with no
                                ' product prefix; both walks use these same names.
                                v_CatName = vp_WhatCatPreFix + "_ProGenLedger"
                                v_CatStrData = vp_LoadDrive + "\GenLedger.mdf"
                                v_CatStrLog = vp_LoadDrive + "\GenLedger_log.ldf"
                                v_DoWhat = "L"

                                If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                                    ReIndexTables(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                                End If

                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the indexes of one catalog's known tables over a fresh SMO connection. cDoWhat
    ''' picks the table list: "O", "C", "S", "I", "G" or "L". Any other code, or a database name not
    ''' found on the server, connects and disconnects without rebuilding anything or showing a
    ''' count.
    ''' </summary>
    Private Sub ReIndexTables(ByVal cCatalog As String, ByVal cStrData As String, ByVal cStrLog As String, ByVal cDoWhat As String, ByVal cRebuild As Boolean)
        ' Clearing the flag here means the caller sees only this call's outcome.
        vp_SetCatalogError = False
        Dim cTbl As String = ""
        Dim cTblCount As Short = 0
        Try
            ' The server name comes from v_SqlServerFullName, so the walking routine must have set
            ' it before this call.
            Dim srv = New Server(v_SqlServerFullName)
            Dim svrConnection = srv.ConnectionContext 'ServerConnection
            ' Windows integrated security is the default; the SQL authentication box switches the
            ' login to the stored username and password.
            svrConnection.LoginSecure = True
            If Me.m_IsThisFullSql.CheckState = CheckState.Checked Then
                svrConnection.LoginSecure = False
                svrConnection.Login = vp_SqlUserName
                svrConnection.Password = vp_SqlPassword
            End If

            ' If the connection fails, control jumps straight to the outer catch, so the
            ' Disconnect below is not reached in that case.
            svrConnection.Connect()
            Try
                ' A database missing from the server is skipped silently, with no message and no
                ' error flag.
                If srv.Databases.Contains(cCatalog) Then
                    Dim svrDatabase = srv.Databases(cCatalog)
                    Dim tbl As Microsoft.SqlServer.Management.Smo.Table

                    ' Each table follows the same pattern: check that the name exists in this
                    ' database, wrap it in an SMO Table, rebuild all its indexes with the given
                    ' fill factor and count it. An absent table is passed over, so the count can
                    ' end below the total.
                    If cDoWhat = "O" Then
                        cTbl = "Master"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            ' RebuildIndexes takes the fill factor as the percentage of each index
                            ' page to fill; most tables use the value from the prompt,
                            ' vp_FillFactor.
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Invoice"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Details"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "DetailKit"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            ' DetailKit, like several tables below, is always rebuilt with
                            ' vp_DefFillFactor, whatever value was entered at the prompt.
                            tbl.RebuildIndexes(vp_DefFillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Payment"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Distribution"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If
                        ' The message box is modal, so the walk waits until it is closed.
                        ' cTblCount shows how many tables were found, e.g. "Tables 5 of 6" when
                        ' one of the six is absent. "1 of 6" is a fixed label for this catalog,
                        ' not a running count.
                        MsgBox("Orders Index Completed 1 of 6 (Tables " + cTblCount.ToString("N0") + " of 6)")
                    End If

                    If cDoWhat = "C" Then
                        cTbl = "Billing"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "ShipTo"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "History"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "CreditCard"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_DefFillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Discount"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_DefFillFactor)
                            cTblCount = cTblCount + 1
                        End If
                        ' Customer has five tables: three use the prompt's fill factor, while
                        ' CreditCard and Discount use the default.
                        MsgBox("Customer Index Completed 2 of 6 (Tables " + cTblCount.ToString("N0") + " of 5)")
                    End If


                    If cDoWhat = "S" Then
                        cTbl = "Zipcode"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_DefFillFactor)
                            cTblCount = cTblCount + 1
                        End If
                        ' System holds one table, rebuilt with the default fill factor.
                        MsgBox("System Index Completed 3 of 6 (Tables " + cTblCount.ToString("N0") + " of 1)")
                    End If

                    If cDoWhat = "I" Then
                        ' Master and Details here are tables of the Inventory database, separate
                        ' from the same names in Orders.
                        cTbl = "Master"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Details"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Inventory"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Vendor"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_DefFillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Adjust"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "BomKit"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_DefFillFactor)
                            cTblCount = cTblCount + 1
                        End If
                        MsgBox("Inventory Index Completed 4 of 6 (Tables " + cTblCount.ToString("N0") + " of 6)")
                    End If

                    If cDoWhat = "G" Then
                        ' The General database has its own Journal table, separate from the one in
                        ' GenLedger handled below.
                        cTbl = "apMaster"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "apDistribution"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "apRegister"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_DefFillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "Journal"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "apDetails"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "TrackOrder"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If
                        MsgBox("General Index Completed 5 of 6 (Tables " + cTblCount.ToString("N0") + " of 6)")
                    End If

                    If cDoWhat = "L" Then
                        cTbl = "Accounts"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        cTbl = "PrdClosed"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If
                        cTbl = "Journal"
                        If svrDatabase.Tables.Contains(cTbl) Then
                            tbl = New Microsoft.SqlServer.Management.Smo.Table(svrDatabase, cTbl)
                            tbl.RebuildIndexes(vp_FillFactor)
                            cTblCount = cTblCount + 1
                        End If

                        ' GenLedger has three tables, all rebuilt with the prompt's fill factor.
                        MsgBox("GenLedger Index Completed 6 of 6 (Tables " + cTblCount.ToString("N0") + " of 3)")
                    End If
                End If
            Catch ex As Exception
                vp_SetCatalogError = True
                MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Reached once the inner try ends either way, so the connection is closed after both
            ' success and a caught rebuild failure.
            svrConnection.Disconnect()
            svrConnection.AutoDisconnectMode = AutoDisconnectMode.DisconnectIfPooled
            svrConnection = Nothing
        Catch ex As Exception
            vp_SetCatalogError = True
            MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same six-step walk for the ProFrame catalog names, with the same server-name rule
    ''' and the same stop-on-first-error nesting, but hands each catalog to ReIndexTables2 with the
    ''' same five arguments.
    ''' </summary>
    Private Sub PS_SetIdxTables2()
        Dim v_SqlServer As String
        Dim v_Instance As String
        v_SqlServer = vp_ArySqlServers(Me.m_SqlServersComboBox.SelectedIndex, 0)
        v_Instance = vp_ArySqlServers(Me.m_SqlServersComboBox.SelectedIndex, 1)
        Me.m_SetCatalogHeader.Text = ""
        Me.m_SetIndexHeader.Text = "Rebuilding Index Tables..."
        Me.m_SetIndexHeader.Refresh()

        Dim v_CatName As String = ""
        Dim v_CatStrData As String = ""
        Dim v_CatStrLog As String = ""
        Dim v_DoWhat As String = "A"

        Dim v_ReBuild As Boolean = False
        If Me.m_RebuildLogFiles.CheckState = CheckState.Checked Then
            v_ReBuild = True
        End If

        ' Same name rule as the other walk: "SRV1\INST", or just "SRV1" when SQL authentication is
        ' checked.
        Dim v_NoSpace = Trim(v_SqlServer) + "\" + Trim(v_Instance)
        If Me.m_IsThisFullSql.CheckState = CheckState.Checked Then
            v_NoSpace = Trim(v_SqlServer)    ' New for SQL 2012
        End If
        v_SqlServerFullName = v_NoSpace
        vp_SetCatalogError = False

        If vp_SetCatalogError = False Then
            Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (Orders)"
            Me.m_SetIndexHeader.Refresh()

            v_CatName = "z_ProFrameOrders"
            v_CatName = vp_WhatCatPreFix + "_ProFrameOrders"
            v_CatStrData = vp_LoadDrive + "\ProFrameOrders.mdf"
            v_CatStrLog = vp_LoadDrive + "\ProFrameOrders_log.ldf"
            v_DoWhat = "O"

            ' Only catalogs whose .mdf file exists locally are passed on; a skipped catalog leaves
            ' the flag as it was.
            If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                ReIndexTables2(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
            End If

            ' Whether the later catalogs run depends on what ReIndexTables2 leaves in
            ' vp_SetCatalogError.
            If vp_SetCatalogError = False Then
                Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (Customers)"
                Me.m_SetIndexHeader.Refresh()

                v_CatName = "z_ProFrameCustomer"
                v_CatName = vp_WhatCatPreFix + "_ProFrameCustomer"
                v_CatStrData = vp_LoadDrive + "\ProFrameCustomer.mdf"
                v_CatStrLog = vp_LoadDrive + "\ProFrameCustomer_log.ldf"
                v_DoWhat = "C"

                If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                    ReIndexTables2(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                End If

                If vp_SetCatalogError = False Then
                    Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (System)"
                    Me.m_SetIndexHeader.Refresh()

                    v_CatName = "z_ProFrameSystem"
                    v_CatName = vp_WhatCatPreFix + "_ProFrameSystem"
                    v_CatStrData = vp_LoadDrive + "\ProFrameSystem.mdf"
                    v_CatStrLog = vp_LoadDrive + "\ProFrameSystem_log.ldf"
                    v_DoWhat = "S"

                    If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                        ReIndexTables2(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                    End If

                    If vp_SetCatalogError = False Then
                        Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (Inventory)"
                        Me.m_SetIndexHeader.Refresh()

                        v_CatName = "z_ProFrameInventory"
                        v_CatName = vp_WhatCatPreFix + "_ProFrameInventory"
                        v_CatStrData = vp_LoadDrive + "\ProFrameInventory.mdf"
                        v_CatStrLog = vp_LoadDrive + "\ProFrameInventory_log.ldf"
                        v_DoWhat = "I"

                        If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                            ReIndexTables2(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                        End If

                        If vp_SetCatalogError = False Then
                            Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (General)"
                            Me.m_SetIndexHeader.Refresh()

                            v_CatName = "z_ProFrameGeneral"
                            v_CatName = vp_WhatCatPreFix + "_ProFrameGeneral"
                            v_CatStrData = vp_LoadDrive + "\ProFrameGeneral.mdf"
                            v_CatStrLog = vp_LoadDrive + "\ProFrameGeneral_log.ldf"
                            v_DoWhat = "G"

                            If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                                ReIndexTables2(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                            End If

                            If vp_SetCatalogError = False Then
                                Me.m_SetIndexHeader.Text = "Rebuilding Index Tables (GenLedger)"
                                Me.m_SetIndexHeader.Refresh()

                                v_CatName = "z_ProGenLedger"
                                ' GenLedger uses the same database and file names as in the other
                                ' walk; only the routine called differs.
                                v_CatName = vp_WhatCatPreFix + "_ProGenLedger"
                                v_CatStrData = vp_LoadDrive + "\GenLedger.mdf"
                                v_CatStrLog = vp_LoadDrive + "\GenLedger_log.ldf"
                                v_DoWhat = "L"

                                If My.Computer.FileSystem.FileExists(v_CatStrData) Then
                                    ReIndexTables2(v_CatName, v_CatStrData, v_CatStrLog, v_DoWhat, v_ReBuild)
                                End If

                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class
