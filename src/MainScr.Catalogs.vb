' Attaches, reattaches or detaches a fixed series of SQL Server database files for one of three
' catalog sets, and runs a table update pass over several of them. Each PS_SetCatalogs routine
' reads the selected server row, the attach and rebuild checkboxes and the authentication mode,
' and stores the connection name in v_SqlServerFullName. It then calls SetAttach once for each
' data file found on vp_LoadDrive. SetAttach connects through SMO, copies the files to a backup
' folder when backups are on, then attaches. The shared vp_SetCatalogError flag links the steps:
' SetAttach sets it on any exception, and each routine stops the chain at the first failure.
' CmdSetTables_Click confirms with the user, gathers credentials and calls PS_SetUpdTables, which
' drives AddNewTables in the same one-step-at-a-time way.
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.Win32
Imports System.Collections.Specialized
Imports System.Data.SqlClient
Partial Public Class MainScr

#Region "Declarations"

#End Region
#Region "Set Catalog Subs"
    ''' <summary>
    ''' Runs the first catalog set through SetAttach in a fixed order, ending with the ledger
    ''' catalog. Each later step runs only while vp_SetCatalogError is still False. The mode,
    ''' rebuild and server-name logic is repeated in PS_SetCatalogs2 and PS_SetCatalogs3, so a
    ''' change to how any of them is chosen must be made in all three.
    ''' </summary>
    Private Sub PS_SetCatalogs()

        ' The combo box index selects a row of vp_ArySqlServers: column 0 holds the server name
        ' and column 1 the instance name. An item must be selected, since an index of -1 cannot
        ' address the array.
        Dim cServerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        Dim cInstanceName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)

        m_SetCatalogHeader.Text = ""

        m_SetCatalogHeader.Text = "Working - Setting Up SQL Catalogs..."
        If k_BackUpIsOn Then
            m_SetCatalogHeader.Text = "Working - Backing Up Databases"
        End If

        ' Refresh forces an immediate repaint so the status text shows before the long-running
        ' calls below return.
        m_SetCatalogHeader.Refresh()


        Dim cCatalog As String = ""
        Dim cStrData As String = ""
        Dim cStrLog As String = ""

        ' Maps the three-state checkbox to the mode letter SetAttach expects. Checked gives "A"
        ' (attach only if absent), Unchecked gives "R" (detach any existing copy, then attach),
        ' and Indeterminate gives "D" (detach only).
        Dim v_DoWhat As String = "A"
        If m_AttachOpts.CheckState = CheckState.Unchecked Then
            v_DoWhat = "R"
        End If
        If m_AttachOpts.CheckState = CheckState.Indeterminate Then
            v_DoWhat = "D"
        End If

        Dim cRebuild As Boolean = False
        ' Only a fully Checked state asks SetAttach for a log rebuild; Indeterminate counts as
        ' off.
        If m_RebuildLogFiles.CheckState = CheckState.Checked Then
            cRebuild = True
        End If


        ' A named instance is addressed as server\instance, so "SRV " and "INST" become "SRV\INST"
        ' after trimming. When m_IsThisFullSql is checked, the instance is dropped and only the
        ' server name is used.
        Dim v_ServerName As String = Trim(cServerName) & "\" & Trim(cInstanceName)
        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            v_ServerName = Trim(cServerName)
        End If

        ' SetAttach reads its connection target from this shared field rather than from a
        ' parameter, so the field must be set before the first SetAttach call.
        v_SqlServerFullName = v_ServerName
        ' Cleared here so the guard below always passes on entry. After each step, SetAttach
        ' leaves it True only if that step threw.
        vp_SetCatalogError = False

        ' LOAD CATALOGS
        If vp_SetCatalogError = False Then

            cCatalog = "z_akSystem"
            ' Catalog names are built from the shared prefix plus a fixed suffix, while the file
            ' names on vp_LoadDrive carry no prefix. For example, prefix "X" gives catalog
            ' "X_akSystem" for file akSystem.mdf.
            cCatalog = vp_WhatCatPreFix & "_akSystem"
            cStrData = vp_LoadDrive & "\akSystem.mdf"
            cStrLog = vp_LoadDrive & "\akSystem_log.ldf"
            ' SetAttach names the backup copies from this shared field, so it has to be set before
            ' each call.
            k_BackUpFileName = "akSystem"
            ' A missing data file skips this catalog silently: the error flag keeps its False
            ' value and the chain goes on to the next catalog.
            If My.Computer.FileSystem.FileExists(cStrData) Then
                SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
            End If

            ' Each nested block runs only if the step before it raised no error, so the first
            ' failure stops every later catalog in the set.
            If vp_SetCatalogError = False Then
                cCatalog = "z_ProServeSystem"
                cCatalog = vp_WhatCatPreFix & "_ProServeSystem"
                cStrData = vp_LoadDrive & "\ProServeSystem.mdf"
                cStrLog = vp_LoadDrive & "\ProServeSystem_log.ldf"
                k_BackUpFileName = "ProServeSystem"
                If My.Computer.FileSystem.FileExists(cStrData) Then
                    SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                End If

                If vp_SetCatalogError = False Then

                    cCatalog = "z_ProServeCustomer"
                    cCatalog = vp_WhatCatPreFix & "_ProServeCustomer"
                    cStrData = vp_LoadDrive & "\ProServeCustomer.mdf"
                    cStrLog = vp_LoadDrive & "\ProServeCustomer_log.ldf"
                    k_BackUpFileName = "ProServeCustomer"
                    If My.Computer.FileSystem.FileExists(cStrData) Then
                        SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                    End If

                    If vp_SetCatalogError = False Then

                        cCatalog = "z_ProServeOrders"
                        cCatalog = vp_WhatCatPreFix & "_ProServeOrders"
                        cStrData = vp_LoadDrive & "\ProServeOrders.mdf"
                        cStrLog = vp_LoadDrive & "\ProServeOrders_log.ldf"
                        k_BackUpFileName = "ProServeOrders"
                        If My.Computer.FileSystem.FileExists(cStrData) Then
                            SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                        End If

                        If vp_SetCatalogError = False Then

                            cCatalog = "z_ProServeInventory"
                            cCatalog = vp_WhatCatPreFix & "_ProServeInventory"
                            cStrData = vp_LoadDrive & "\ProServeInventory.mdf"
                            cStrLog = vp_LoadDrive & "\ProServeInventory_log.ldf"
                            k_BackUpFileName = "ProServeInventory"
                            If My.Computer.FileSystem.FileExists(cStrData) Then
                                SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                            End If

                            If vp_SetCatalogError = False Then

                                cCatalog = "z_ProServeGeneral"
                                cCatalog = vp_WhatCatPreFix & "_ProServeGeneral"
                                cStrData = vp_LoadDrive & "\ProServeGeneral.mdf"
                                cStrLog = vp_LoadDrive & "\ProServeGeneral_log.ldf"
                                k_BackUpFileName = "ProServeGeneral"
                                If My.Computer.FileSystem.FileExists(cStrData) Then
                                    SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                                End If

                                If vp_SetCatalogError = False Then

                                    cCatalog = "z_ProGenLedger"
                                    cCatalog = vp_WhatCatPreFix & "_ProGenLedger"
                                    ' The ledger catalog's files have no set name in them, and
                                    ' PS_SetCatalogs2 uses the same GenLedger files.
                                    cStrData = vp_LoadDrive & "\GenLedger.mdf"
                                    cStrLog = vp_LoadDrive & "\GenLedger_log.ldf"
                                    k_BackUpFileName = "GenLedger"
                                    If My.Computer.FileSystem.FileExists(cStrData) Then
                                        SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If


    End Sub
    ''' <summary>
    ''' Follows the same flow as PS_SetCatalogs for the second catalog set. Its first catalog
    ''' attaches the same akSystem files as the first set, under a different catalog name.
    ''' </summary>
    Private Sub PS_SetCatalogs2()


        Dim cServerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        Dim cInstanceName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)

        m_SetCatalogHeader.Text = ""

        m_SetCatalogHeader.Text = "Working - Setting Up SQL Catalogs..."
        If k_BackUpIsOn Then
            m_SetCatalogHeader.Text = "Working - Backing Up Databases"
        End If

        m_SetCatalogHeader.Refresh()


        Dim cCatalog As String = ""
        Dim cStrData As String = ""
        Dim cStrLog As String = ""

        Dim v_DoWhat As String = "A"
        If m_AttachOpts.CheckState = CheckState.Unchecked Then
            v_DoWhat = "R"
        End If
        If m_AttachOpts.CheckState = CheckState.Indeterminate Then
            v_DoWhat = "D"
        End If

        Dim cRebuild As Boolean = False
        If m_RebuildLogFiles.CheckState = CheckState.Checked Then
            cRebuild = True
        End If


        Dim v_ServerName As String = Trim(cServerName) & "\" & Trim(cInstanceName)
        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            v_ServerName = Trim(cServerName)
        End If

        v_SqlServerFullName = v_ServerName
        vp_SetCatalogError = False

        ' LOAD CATALOGS
        If vp_SetCatalogError = False Then

            cCatalog = "z_ProFrameAKsystem"
            cCatalog = vp_WhatCatPreFix & "_ProFrameAKsystem"
            cStrData = vp_LoadDrive & "\akSystem.mdf"
            cStrLog = vp_LoadDrive & "\akSystem_log.ldf"
            k_BackUpFileName = "akSystem"
            If My.Computer.FileSystem.FileExists(cStrData) Then
                SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
            End If

            If vp_SetCatalogError = False Then
                cCatalog = "z_ProFrameSystem"
                cCatalog = vp_WhatCatPreFix & "_ProFrameSystem"
                cStrData = vp_LoadDrive & "\ProFrameSystem.mdf"
                cStrLog = vp_LoadDrive & "\ProFrameSystem_log.ldf"
                k_BackUpFileName = "ProFrameSystem"
                If My.Computer.FileSystem.FileExists(cStrData) Then
                    SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                End If

                If vp_SetCatalogError = False Then

                    cCatalog = "z_ProFrameCustomer"
                    cCatalog = vp_WhatCatPreFix & "_ProFrameCustomer"
                    cStrData = vp_LoadDrive & "\ProFrameCustomer.mdf"
                    cStrLog = vp_LoadDrive & "\ProFrameCustomer_log.ldf"
                    k_BackUpFileName = "ProFrameCustomer"
                    If My.Computer.FileSystem.FileExists(cStrData) Then
                        SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                    End If

                    If vp_SetCatalogError = False Then

                        cCatalog = "z_ProFrameOrders"
                        cCatalog = vp_WhatCatPreFix & "_ProFrameOrders"
                        cStrData = vp_LoadDrive & "\ProFrameOrders.mdf"
                        cStrLog = vp_LoadDrive & "\ProFrameOrders_log.ldf"
                        k_BackUpFileName = "ProFrameOrders"
                        If My.Computer.FileSystem.FileExists(cStrData) Then
                            SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                        End If

                        If vp_SetCatalogError = False Then

                            cCatalog = "z_ProFrameInventory"
                            cCatalog = vp_WhatCatPreFix & "_ProFrameInventory"
                            cStrData = vp_LoadDrive & "\ProFrameInventory.mdf"
                            cStrLog = vp_LoadDrive & "\ProFrameInventory_log.ldf"
                            k_BackUpFileName = "ProFrameInventory"
                            If My.Computer.FileSystem.FileExists(cStrData) Then
                                SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                            End If

                            If vp_SetCatalogError = False Then

                                cCatalog = "z_ProFrameGeneral"
                                cCatalog = vp_WhatCatPreFix & "_ProFrameGeneral"
                                cStrData = vp_LoadDrive & "\ProFrameGeneral.mdf"
                                cStrLog = vp_LoadDrive & "\ProFrameGeneral_log.ldf"
                                k_BackUpFileName = "ProFrameGeneral"
                                If My.Computer.FileSystem.FileExists(cStrData) Then
                                    SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                                End If

                                If vp_SetCatalogError = False Then

                                    cCatalog = "z_ProGenLedger"
                                    cCatalog = vp_WhatCatPreFix & "_ProGenLedger"
                                    cStrData = vp_LoadDrive & "\GenLedger.mdf"
                                    cStrLog = vp_LoadDrive & "\GenLedger_log.ldf"
                                    k_BackUpFileName = "GenLedger"
                                    If My.Computer.FileSystem.FileExists(cStrData) Then
                                        SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If


    End Sub
    ''' <summary>
    ''' Same steps as the other SetCatalogs routines for the JalnoLor set. It neither shows the
    ''' backup header text nor sets k_BackUpFileName.
    ''' </summary>
    Private Sub PS_SetCatalogs3()


        Dim cServerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        Dim cInstanceName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)

        m_SetCatalogHeader.Text = ""
        m_SetCatalogHeader.Text = "Working - Setting Up SQL Catalogs..."
        m_SetCatalogHeader.Refresh()


        Dim cCatalog As String = ""
        Dim cStrData As String = ""
        Dim cStrLog As String = ""

        Dim v_DoWhat As String = "A"
        If m_AttachOpts.CheckState = CheckState.Unchecked Then
            v_DoWhat = "R"
        End If
        If m_AttachOpts.CheckState = CheckState.Indeterminate Then
            v_DoWhat = "D"
        End If

        Dim cRebuild As Boolean = False
        If m_RebuildLogFiles.CheckState = CheckState.Checked Then
            cRebuild = True
        End If


        Dim v_ServerName As String = Trim(cServerName) & "\" & Trim(cInstanceName)
        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            v_ServerName = Trim(cServerName)
        End If

        v_SqlServerFullName = v_ServerName
        vp_SetCatalogError = False

        ' LOAD CATALOGS
        If vp_SetCatalogError = False Then

            ' In this set the catalog names are fixed literals, not built from vp_WhatCatPreFix,
            ' and no ledger catalog is included.
            cCatalog = "z_JalnoLorAKsystem"
            ' The first catalog here reads UIakSystem files rather than the akSystem files the
            ' other two sets use.
            cStrData = vp_LoadDrive & "\UIakSystem.mdf"
            cStrLog = vp_LoadDrive & "\UIakSystem_log.ldf"
            If My.Computer.FileSystem.FileExists(cStrData) Then
                SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
            End If

            If vp_SetCatalogError = False Then
                cCatalog = "z_JalnoLorSystem"
                cStrData = vp_LoadDrive & "\JalnoLorSystem.mdf"
                cStrLog = vp_LoadDrive & "\JalnoLorSystem_log.ldf"
                If My.Computer.FileSystem.FileExists(cStrData) Then
                    SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                End If

                If vp_SetCatalogError = False Then

                    cCatalog = "z_JalnoLorCustomer"
                    cStrData = vp_LoadDrive & "\JalnoLorCustomer.mdf"
                    cStrLog = vp_LoadDrive & "\JalnoLorCustomer_log.ldf"
                    If My.Computer.FileSystem.FileExists(cStrData) Then
                        SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                    End If

                    If vp_SetCatalogError = False Then

                        cCatalog = "z_JalnoLorOrders"
                        cStrData = vp_LoadDrive & "\JalnoLorOrders.mdf"
                        cStrLog = vp_LoadDrive & "\JalnoLorOrders_log.ldf"
                        If My.Computer.FileSystem.FileExists(cStrData) Then
                            SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                        End If

                        If vp_SetCatalogError = False Then
                            cCatalog = "z_JalnoLorInventory"
                            cStrData = vp_LoadDrive & "\JalnoLorInventory.mdf"
                            cStrLog = vp_LoadDrive & "\JalnoLorInventory_log.ldf"
                            If My.Computer.FileSystem.FileExists(cStrData) Then
                                SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                            End If

                            If vp_SetCatalogError = False Then

                                cCatalog = "z_JalnoLorGeneral"
                                cStrData = vp_LoadDrive & "\JalnoLorGeneral.mdf"
                                cStrLog = vp_LoadDrive & "\JalnoLorGeneral_log.ldf"
                                If My.Computer.FileSystem.FileExists(cStrData) Then
                                    SetAttach(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If


    End Sub
    ''' <summary>
    ''' Connects to v_SqlServerFullName through SMO and applies one mode to one catalog. With "D" or
    ''' "R", an existing catalog is detached first; with "A", an existing catalog is left in place
    ''' and the attach is skipped. If backups are on, the files are then copied to the backup
    ''' folder. An attach follows for "A" or "R" when no catalog of that name remains. Any exception
    ''' sets vp_SetCatalogError and shows its message.
    ''' </summary>
    Private Sub SetAttach(cCatalog As String, cStrData As String, cStrLog As String, cDoWhat As String, cRebuild As Boolean)

        ' Reset on every call so the caller's guard reflects only this catalog's outcome.
        vp_SetCatalogError = False

        ' The attached database is always given this fixed login as owner.
        Dim v_NewOwner As String = "sa"
        Dim v_DatabaseExists As Boolean = False

        Try

            Dim sqlserver As Microsoft.SqlServer.Management.Smo.Server
            sqlserver = New Microsoft.SqlServer.Management.Smo.Server(v_SqlServerFullName)

            Dim c_ServerConnection As ServerConnection
            c_ServerConnection = sqlserver.ConnectionContext

            ' Set/Test Security
            c_ServerConnection.LoginSecure = True
            ' Windows authentication is the default. Only when m_IsThisFullSql is checked does the
            ' connection switch to the SQL login held in vp_SqlUserName and vp_SqlPassword, which
            ' m_WinAuthen_Click or CmdSetTables_Click fill in.
            If m_IsThisFullSql.CheckState = CheckState.Checked Then
                c_ServerConnection.LoginSecure = False
                c_ServerConnection.Login = vp_SqlUserName
                c_ServerConnection.Password = vp_SqlPassword
            End If

            ' A failed connect jumps to the outer Catch, which skips the Disconnect below.
            c_ServerConnection.Connect()

            ' The inner Try lets the Disconnect below still run after any failure in the detach,
            ' copy or attach.
            Try

                If sqlserver.Databases.Contains(cCatalog) = True Then
                    v_DatabaseExists = True
                    If cDoWhat = "D" Or cDoWhat = "R" Then
                        ' The two False arguments tell SMO not to update statistics and not to
                        ' remove full-text index files when detaching.
                        sqlserver.DetachDatabase(cCatalog, False, False)
                        ' Clearing the flag lets the attach below run for "R", which gives a
                        ' detach-then-reattach of the same files.
                        v_DatabaseExists = False
                        ' "D" means detach only: nothing is copied or attached after the detach,
                        ' and the connection is closed below.
                        If cDoWhat = "D" Then
                            Exit Try
                        End If
                    End If
                End If


                ' Backups copy from the paths passed in. In "R" mode they are taken after the
                ' detach; in "A" mode with the catalog already present, they are taken while it
                ' stays attached.
                If k_BackUpIsOn Then
                    ' If the backup folder is missing, the copy is skipped without any error.
                    If My.Computer.FileSystem.DirectoryExists(k_BackUpPathSet1) Then
                        ' Folder and file name are joined with no separator, so k_BackUpPathSet1
                        ' must end in one: "D:\Bak\" plus "GenLedger" gives
                        ' "D:\Bak\GenLedger.mdf".
                        Dim v_BackUpData As String = k_BackUpPathSet1 & k_BackUpFileName & ".mdf"
                        Dim v_BackUpLog As String = k_BackUpPathSet1 & k_BackUpFileName & "_log.ldf"
                        m_SetBackUpHeader.Text = "Backing Up file " & k_BackUpFileName
                        m_SetBackUpHeader.Refresh()
                        ' CopyFile without the overwrite argument throws if the target already
                        ' exists. A second backup to the same folder therefore lands in the Catch
                        ' below and stops the caller's chain.
                        My.Computer.FileSystem.CopyFile(cStrData, v_BackUpData)
                        My.Computer.FileSystem.CopyFile(cStrLog, v_BackUpLog)
                    End If
                End If

                ' The primary data file is listed first, followed by the log file.
                Dim v_Files As New StringCollection
                v_Files.Add(cStrData)
                v_Files.Add(cStrLog)

                ' When the catalog was absent, "D" falls through to here without a detach, and
                ' this condition keeps it from attaching. Any other letter, such as "U", also
                ' attaches nothing.
                If (cDoWhat = "A" Or cDoWhat = "R") And v_DatabaseExists = False Then
                    If cRebuild = True Then
                        sqlserver.AttachDatabase(cCatalog, v_Files, v_NewOwner, Microsoft.SqlServer.Management.Smo.AttachOptions.RebuildLog)
                    Else
                        sqlserver.AttachDatabase(cCatalog, v_Files, v_NewOwner, Microsoft.SqlServer.Management.Smo.AttachOptions.None)
                    End If
                End If

            Catch ex As Exception
                ' The message box title carries the catalog name, so the user can tell which step
                ' failed.
                vp_SetCatalogError = True
                MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' The connection is closed here because each SetAttach call builds its own new Server
            ' object and connects again for the next catalog.
            c_ServerConnection.Disconnect()
            c_ServerConnection.AutoDisconnectMode = Microsoft.SqlServer.Management.Common.AutoDisconnectMode.DisconnectIfPooled
            c_ServerConnection = Nothing

        Catch ex As Exception
            vp_SetCatalogError = True
            MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Handles only the change to unchecked. The user must confirm, then give a username and a
    ''' password. A No answer, or an empty entry at either prompt, rechecks the box and stops. A
    ''' cancelled InputBox returns an empty string, so cancelling counts as an empty entry.
    ''' </summary>
    Private Sub m_WinAuthen_Click(sender As Object, e As EventArgs) Handles m_WinAuthen.Click

        If m_WinAuthen.CheckState = CheckState.Unchecked Then
            v_Msg = "Normally Windows Authentication should be used instead of SQL Server Authentication... "
            v_Msg += "Please leave this option set ON for Windows Authentication unless you have been instructed to use SQL Server Authentication... "
            v_Msg += "Are you sure? Use SQL Server Authentication..."
            v_MsgIcon = 2
            ' The question and icon go to p_GetYesNo through v_Msg and v_MsgIcon, and the reply is
            ' read back from v_ans.
            p_GetYesNo()
            If v_ans = "No" Then
                m_WinAuthen.CheckState = CheckState.Checked
                Exit Sub
            End If
            Dim v_Dialog As String = "SQL Server Authentication Account Setup"
            Dim v_Prompt As String = "Enter Username: (default is sa)"
            Dim v_Default As String = "sa"
            Dim v_Answer As Object = InputBox(v_Prompt, v_Dialog, v_Default)
            ' Trim removes padding, so an entry of "  sa " is stored as "sa".
            vp_SqlUserName = Trim(v_Answer)
            If Len(vp_SqlUserName) = 0 Then
                m_WinAuthen.CheckState = CheckState.Checked
                Exit Sub
            End If
            v_Prompt = "Enter Password: (default is SA_PASSWORD)"
            v_Default = "SA_PASSWORD"
            v_Answer = InputBox(v_Prompt, v_Dialog, v_Default)
            ' A username stored before an empty password stays in vp_SqlUserName even though the
            ' box is rechecked.
            vp_SqlPassword = Trim(v_Answer)
            If Len(vp_SqlPassword) = 0 Then
                m_WinAuthen.CheckState = CheckState.Checked
                Exit Sub
            End If
        End If


    End Sub
    ''' <summary>
    ''' Reports whether strIn2 occurs as a substring of strIn, with both trimmed first; an empty
    ''' search string gives False. Example: target "ABCDE" and search "CD" have lengths 5 and 2.
    ''' Only start positions 1 to 4 are compared, and Mid at position 3 yields "CD", so the result
    ''' is True.
    ''' </summary>
    Private Function f_IsThisCharPresent(ByVal strIn As String, ByVal strIn2 As String) As Boolean
        ' purpose this fucntions checks to see if a string of char are present in target
        Dim strTarget As String = Trim(strIn)
        Dim lenTarget As Int16 = Len(strTarget)
        Dim strSearch As String = Trim(strIn2)
        Dim lenSearch As Int16 = Len(strSearch)
        Dim blnTargetContains As Boolean = False
        If lenSearch > 0 Then
            For v As Integer = 1 To lenTarget
                ' A match cannot start after position lenTarget - lenSearch + 1, so later
                ' positions are skipped. A search longer than the target therefore never matches.
                If v <= lenTarget - (lenSearch - 1) Then
                    If strSearch = Mid(strTarget, v, lenSearch) Then  ' is it a match
                        blnTargetContains = True
                        Exit For
                    End If
                End If
            Next
        End If
        Return blnTargetContains

    End Function

#End Region
    ''' <summary>
    ''' Asks the user to confirm and warns if the SQL service check fails. It collects SQL
    ''' credentials when m_IsThisFullSql is checked, then disables the setup controls and runs the
    ''' table update for the selected program. The result message depends on vp_SetCatalogError and
    ''' vp_TablesDone as the update run leaves them.
    ''' </summary>
    Private Sub CmdSetTables_Click(sender As Object, e As EventArgs) Handles CmdSetTables.Click
        ' set up data tables and packages that need them...
        Dim cServerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        Dim cInstanceName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)
        ' This form is only for the message. PS_SetUpdTables builds the connection name
        ' separately.
        Dim v_ServerName As String = cServerName & " - " & cInstanceName
        Dim v_Us As String = "Update Any New Tables"
        v_Msg = "You have selected to " & v_Us & " for all databases connected to " & v_ServerName & " SQL Server... "
        v_Msg += "Are you sure? run this process..."
        v_MsgIcon = 3
        p_GetYesNo()
        If v_ans = "No" Then Exit Sub

        ' IsSQLRunning is given only the instance name, and the user may still choose to go on
        ' when it reports False.
        If IsSQLRunning(cInstanceName) = False Then
            v_Msg = "The SQL Server - " & vp_SqlServerNotRunning & " Service may NOT be Running..."
            v_Msg += " You should make sure it's running using SQL Server Configuration Manager, then try again.. "
            v_Msg += "Are you sure? run this process anyway..."
            v_MsgIcon = 4
            p_GetYesNo()
            If v_ans = "No" Then
                Exit Sub
            End If
        End If

        ' Credentials entered here replace any set through m_WinAuthen. An empty username or
        ' password ends the run before the controls are disabled.
        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            Dim v_Dialog As String = "SQL Server Authentication Account Setup"
            Dim v_Prompt As String = "Enter Username: (default is sa)"
            Dim v_Default As String = "sa"
            Dim v_Answer As Object = InputBox(v_Prompt, v_Dialog, v_Default)
            vp_SqlUserName = Trim(v_Answer)
            If Len(vp_SqlUserName) = 0 Then Exit Sub
            v_Prompt = "Enter Password: (default is SA_PASSWORD)"
            v_Default = "SA_PASSWORD"
            v_Answer = InputBox(v_Prompt, v_Dialog, v_Default)
            vp_SqlPassword = Trim(v_Answer)
            If Len(vp_SqlPassword) = 0 Then Exit Sub
        End If

        ' Reset before the run so a stale error from an earlier catalog run cannot decide the
        ' message below.
        vp_SetCatalogError = False
        CmdSetCatalog.Enabled = False
        m_AttachOpts.Enabled = False
        m_RebuildLogFiles.Enabled = False
        m_WinAuthen.Enabled = False
        CmdSetConfig.Enabled = False
        CmdSetTables.Enabled = False
        m_SetCatalogHeader.Text = ""
        m_ConfigureHeader.Text = ""
        vp_TablesDone = False

        ' do depending upon what program (ProServe or ProFrame or JalnoLor)
        If vp_WhatProgram = "ProServe 2012" Then
            PS_SetUpdTables()
        End If
        If vp_WhatProgram = "ProFrame 2015" Then
        End If
        If vp_WhatProgram = "JalnoLor 2013" Then
        End If

        ' With no error, the header reports success, or reports that tables were already updated
        ' when vp_TablesDone came back True.
        If vp_SetCatalogError = True Then
            m_SetUpdTablesHeader.Text = "Update Tables Was Not Successful..."
            v_Msg = "ERROR - " & m_SetUpdTablesHeader.Text
            v_MsgIcon = 1
        Else
            m_SetUpdTablesHeader.Text = "Update Tables Completed Successful..."
            If vp_TablesDone = True Then
                m_SetUpdTablesHeader.Text = "Tables Have Already Been Updated..."
            End If
            v_Msg = m_SetUpdTablesHeader.Text
            v_MsgIcon = 4
        End If
        m_SetUpdTablesHeader.Refresh()
        ' p_GetOkOnly shows v_Msg with the icon chosen above.
        p_GetOkOnly()


    End Sub
    ''' <summary>
    ''' Runs AddNewTables in mode "A" over the orders, general, inventory and ledger catalogs. The
    ''' general and inventory catalogs also get a second pass in mode "U". The run stops at the
    ''' first step that sets vp_SetCatalogError.
    ''' </summary>
    Private Sub PS_SetUpdTables()


        Dim cServerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        Dim cInstanceName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)

        m_SetCatalogHeader.Text = ""
        m_SetUpdTablesHeader.Text = "Working - Updating SQL Tables..."
        m_SetUpdTablesHeader.Refresh()


        Dim cCatalog As String = ""
        Dim cStrData As String = ""
        Dim cStrLog As String = ""

        ' There is no attach-mode checkbox here. Every pass uses "A" except the "U" passes, and
        ' each of those puts the mode back to "A" afterward.
        Dim v_DoWhat As String = "A"
        Dim cRebuild As Boolean = False
        If m_RebuildLogFiles.CheckState = CheckState.Checked Then
            cRebuild = True
        End If


        Dim v_ServerName As String = Trim(cServerName) & "\" & Trim(cInstanceName)
        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            v_ServerName = Trim(cServerName)
        End If

        v_SqlServerFullName = v_ServerName
        vp_SetCatalogError = False

        ' Add New Tables
        If vp_SetCatalogError = False Then

            ' vp_TablesDone is cleared before every AddNewTables call. After the run it holds only
            ' what the last call left, or False if that call's file was missing.
            vp_TablesDone = False
            cCatalog = "z_ProServeOrders"
            cCatalog = vp_WhatCatPreFix & "_ProServeOrders"
            cStrData = vp_LoadDrive & "\ProServeOrders.mdf"
            cStrLog = vp_LoadDrive & "\ProServeOrders_log.ldf"
            If My.Computer.FileSystem.FileExists(cStrData) Then
                AddNewTables(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
            End If

            If vp_SetCatalogError = False Then

                vp_TablesDone = False
                cCatalog = "z_ProServeGeneral"
                cCatalog = vp_WhatCatPreFix & "_ProServeGeneral"
                cStrData = vp_LoadDrive & "\ProServeGeneral.mdf"
                cStrLog = vp_LoadDrive & "\ProServeGeneral_log.ldf"
                If My.Computer.FileSystem.FileExists(cStrData) Then
                    AddNewTables(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                End If
                If vp_SetCatalogError = False Then
                    ' This second pass reuses cCatalog and the file paths of the general catalog
                    ' from the step above, with mode "U".
                    v_DoWhat = "U"
                    vp_TablesDone = False
                    If My.Computer.FileSystem.FileExists(cStrData) Then
                        AddNewTables(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                    End If
                    v_DoWhat = "A"
                    If vp_SetCatalogError = False Then

                        vp_TablesDone = False
                        cCatalog = "z_ProServeInventory"
                        cCatalog = vp_WhatCatPreFix & "_ProServeInventory"
                        cStrData = vp_LoadDrive & "\ProServeInventory.mdf"
                        cStrLog = vp_LoadDrive & "\ProServeInventory_log.ldf"
                        If My.Computer.FileSystem.FileExists(cStrData) Then
                            AddNewTables(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                        End If

                        If vp_SetCatalogError = False Then
                            ' Same second pass for the inventory catalog, reusing the paths set
                            ' just above.
                            v_DoWhat = "U"
                            vp_TablesDone = False
                            If My.Computer.FileSystem.FileExists(cStrData) Then
                                AddNewTables(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                            End If
                            v_DoWhat = "A"

                            If vp_SetCatalogError = False Then

                                vp_TablesDone = False
                                cCatalog = "z_ProGenLedger"
                                cCatalog = vp_WhatCatPreFix & "_ProGenLedger"
                                cStrData = vp_LoadDrive & "\GenLedger.mdf"
                                cStrLog = vp_LoadDrive & "\GenLedger_log.ldf"
                                If My.Computer.FileSystem.FileExists(cStrData) Then
                                    AddNewTables(cCatalog, cStrData, cStrLog, v_DoWhat, cRebuild)
                                End If

                                If vp_SetCatalogError = False Then
                                    v_DoWhat = "A"

                                End If

                            End If

                        End If

                    End If

                End If

            End If
        End If


    End Sub

End Class
