' Rotates the backup folders, runs the SQL Server catalog work for the selected server, rebuilds
' table indexes through SMO, and keeps a small tab-separated settings file. The form's shared
' fields carry state between the methods. v_Msg and v_MsgIcon go into the two prompt helpers,
' which return the answer in v_ans. v_SqlServerFullName, vp_SqlUserName and vp_SqlPassword carry
' the connection details into the SQL methods. Every SQL method sets vp_SetCatalogError on
' failure, and CmdSetBackUp_Click reads that flag to choose between its success and error
' messages. f_LoadSystemInfo reads the settings file, and the backup click rewrites it with the
' same three-line layout.
Imports System.Data.SqlClient
Imports System.IO

Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Partial Public Class MainScr



    ''' <summary>
    ''' Rebuilds the indexes of one fixed group of tables in cCatalog, chosen by cDoWhat: O, C, S,
    ''' I, G or L. Any other code connects and disconnects without rebuilding anything or showing a
    ''' message. A table missing from the catalog is skipped silently, so vTCt counts only the
    ''' tables actually rebuilt. For example, if two of the seven O tables are absent, the message
    ''' reads "Tables 5 of 7". cStrData, cStrLog and cRebuild are not read by this method.
    ''' </summary>
    Private Sub ReIndexTables2(ByVal cCatalog As String, ByVal cStrData As String, ByVal cStrLog As String, ByVal cDoWhat As String, ByVal cRebuild As Boolean)
        ' The flag is cleared on entry, so after the call it reflects only this run. Either Catch
        ' block below sets it again.
        vp_SetCatalogError = False
        Dim vTb As String = ""
        Dim vTCt As Short = 0

        Try
            ' v_SqlServerFullName must already hold "computer\instance"; Old_PS_SetCatalogs is one
            ' place that sets it.
            Dim smoServer As New Server(v_SqlServerFullName)
            Dim DBServer As ServerConnection = smoServer.ConnectionContext
            ' Windows authentication is the default. The checkbox switches to a SQL login that
            ' uses the credentials gathered in CmdSetBackUp_Click.
            DBServer.LoginSecure = True

            If m_IsThisFullSql.CheckState = CheckState.Checked Then

                DBServer.LoginSecure = False
                DBServer.Login = vp_SqlUserName
                DBServer.Password = vp_SqlPassword

            End If

            ' If Connect throws, control goes straight to the outer Catch, and the Disconnect
            ' below is never reached.
            DBServer.Connect()
            Try
                ' An unknown catalog name produces no rebuild and no message, and the error flag
                ' stays False.
                If smoServer.Databases.Contains(cCatalog) = True Then

                    Dim db As Database = smoServer.Databases(cCatalog)

                    If cDoWhat = "O" Then

                        vTb = "Master"
                        If db.Tables.Contains(vTb) = True Then
                            ' Builds an SMO Table object by name for the table just found in
                            ' db.Tables, then rebuilds its indexes. Each table in these groups
                            ' uses either vp_FillFactor or vp_DefFillFactor, chosen per table.
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Invoice"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Details"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "DetailKit"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Payment"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Distribution"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "LostSales"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If


                        ' The shown total is fixed text. The count before it is how many of the
                        ' listed tables existed and were rebuilt.
                        MsgBox("Orders Index Completed 1 of 6 (Tables " + vTCt.ToString("N0") + " of 7)")

                    End If


                    ' Seven tables are listed in this group, which matches the "of 7" in its
                    ' message.
                    If cDoWhat = "C" Then

                        vTb = "Billing"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "ShipTo"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "History"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "CreditCard"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Discount"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "SalesCallTran"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "SysDisc"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        MsgBox("Customer Index Completed 2 of 6 (Tables " + vTCt.ToString("N0") + " of 7)")

                    End If

                    If cDoWhat = "S" Then

                        vTb = "Zipcode"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Catalog"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "TaxCodes"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        MsgBox("System Index Completed 3 of 6 (Tables " + vTCt.ToString("N0") + " of 3)")

                    End If

                    If cDoWhat = "I" Then

                        vTb = "Master"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Details"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Inventory"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Vendor"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Adjust"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "BomKit"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If


                        MsgBox("Inventory Index Completed 4 of 6 (Tables " + vTCt.ToString("N0") + " of 6)")

                    End If

                    If cDoWhat = "G" Then

                        vTb = "apMaster"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "apDistribution"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "apRegister"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_DefFillFactor)
                            vTCt = vTCt + 1
                        End If

                        ' Journal is also listed in the L group, so running both G and L rebuilds
                        ' it twice.
                        vTb = "Journal"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "apDetails"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "TrackOrder"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If


                        MsgBox("General Index Completed 5 of 6 (Tables " + vTCt.ToString("N0") + " of 6)")

                    End If

                    If cDoWhat = "L" Then

                        vTb = "Accounts"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "PrdClosed"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        vTb = "Journal"
                        If db.Tables.Contains(vTb) = True Then
                            Dim t As New Table(db, vTb)
                            t.RebuildIndexes(vp_FillFactor)
                            vTCt = vTCt + 1
                        End If

                        MsgBox("GenLedger Index Completed 6 of 6 (Tables " + vTCt.ToString("N0") + " of 3)")

                    End If

                End If

            Catch ex As Exception
                ' An error inside the connected block is reported under the catalog name as
                ' caption. Execution then falls through to the Disconnect below, so the connection
                ' is still closed.
                vp_SetCatalogError = True
                MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try


            DBServer.Disconnect()
            ' The mode is set after the explicit Disconnect, and the local reference is then
            ' cleared.
            DBServer.AutoDisconnectMode = AutoDisconnectMode.DisconnectIfPooled
            DBServer = Nothing


        Catch ex As Exception
            vp_SetCatalogError = True
            MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    ''' <summary>
    ''' Shows v_Msg as a Yes/No box styled by v_MsgIcon and writes "Yes" or "No" to v_ans. The
    ''' answer is preset to "No", so any result other than Yes leaves "No".
    ''' </summary>
    Private Sub p_GetYesNo()
        v_ans = "No"

        Dim v_Tit As String = "Question"
        Dim v_MsgStyle As MsgBoxStyle

        ' Icons 1, 4 and any unlisted value get a "Warning" title with No focused. Icon 2 keeps
        ' "Question" with No focused. Icon 3 is the only style that leaves Yes as the default
        ' button, so pressing Enter confirms.
        Select Case v_MsgIcon
            Case 1
                v_Tit = "Warning"
                v_MsgStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2
            Case 2
                v_MsgStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2
            Case 3
                v_MsgStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Question
            Case 4
                v_Tit = "Warning"
                v_MsgStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2
            Case Else
                v_Tit = "Warning"
                v_MsgStyle = MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.DefaultButton2
        End Select


        Dim Response As Microsoft.VisualBasic.MsgBoxResult = MsgBox(v_Msg, v_MsgStyle, v_Tit)
        If Response = MsgBoxResult.Yes Then   ' User chose Yes.
            v_ans = "Yes"
        End If

    End Sub

    ''' <summary>
    ''' Shows v_Msg in a single-button box titled "Message", styled by v_MsgIcon. It uses the same
    ''' shared fields as p_GetYesNo.
    ''' </summary>
    Private Sub p_GetOkOnly()
        v_ans = "No"

        Dim v_Tit As String = "Message"
        Dim v_MsgStyle As MsgBoxStyle

        ' 1 and unlisted values show the critical icon, 2 the question icon, 3 exclamation and 4
        ' information. CmdSetBackUp_Click uses 1 for failure and 4 for success.
        Select Case v_MsgIcon
            Case 1
                v_MsgStyle = MsgBoxStyle.OkOnly + MsgBoxStyle.Critical
            Case 2
                v_MsgStyle = MsgBoxStyle.OkOnly + MsgBoxStyle.Question
            Case 3
                v_MsgStyle = MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation
            Case 4
                v_MsgStyle = MsgBoxStyle.OkOnly + MsgBoxStyle.Information
            Case Else
                v_MsgStyle = MsgBoxStyle.OkOnly + MsgBoxStyle.Critical
        End Select


        Dim Response As Microsoft.VisualBasic.MsgBoxResult = MsgBox(v_Msg, v_MsgStyle, v_Tit)
        If Response = MsgBoxResult.Yes Then   ' User chose Yes.
            v_ans = "Yes"
        End If

    End Sub


    ''' <summary>
    ''' Attaches an existing data file and log file as catalog cCatalog by running sp_attach_db on
    ''' the master database. cStrData and cStrLog are the paths of the data and log files as the
    ''' server sees them. A failure is reported and recorded in vp_SetCatalogError instead of being
    ''' thrown.
    ''' </summary>
    Private Sub SetAttach_sp_Way(ByVal cCatalog As String, ByVal cStrData As String, ByVal cStrLog As String)

        MsgBox("Inside spWay")


        Dim cConn2 As New SqlConnection

        Try


            ' This connection always uses Windows authentication, whatever m_IsThisFullSql says.
            ' With pooling off, the Close below actually ends the server session.
            cConn2.ConnectionString = "Data Source=" + v_SqlServerFullName + ";Initial Catalog=master;Integrated Security=True;" + _
            "Connect Timeout=30;User Instance=False;Pooling=False"
            cConn2.Open()
            Dim dbCommand As New SqlCommand()
            dbCommand.CommandType = CommandType.Text
            ' A timeout of zero lets the attach run for as long as it takes instead of failing
            ' after the default wait.
            dbCommand.CommandTimeout = 0
            ' The catalog name and file paths are passed as parameters to the stored procedure
            ' rather than spliced into the SQL text.
            dbCommand.CommandText = "EXEC sp_attach_db @dbname = @dbname, @filename1 = @filename1, @filename2 = @filename2"
            dbCommand.Parameters.AddWithValue("@dbname", cCatalog)
            dbCommand.Parameters.AddWithValue("@filename1", cStrData)
            dbCommand.Parameters.AddWithValue("@filename2", cStrLog)

            dbCommand.Connection = cConn2
            dbCommand.ExecuteNonQuery()
            dbCommand.Dispose()


        Catch ex As Exception
            vp_SetCatalogError = True
            MessageBox.Show(ex.Message, cCatalog, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' Closing is kept in its own Try with an empty handler, so a failure to close never
        ' overrides the result of the attach.
        Try
            cConn2.Close()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Builds the full server name from the selected combo row and publishes it in
    ''' v_SqlServerFullName. It then checks whether a_akSystem can be opened there and, if not,
    ''' attaches it from the load drive. A row must be selected; SelectedIndex -1 would index
    ''' outside vp_ArySqlServers.
    ''' </summary>
    Private Sub Old_PS_SetCatalogs()
        ' Column 0 of each server row holds the computer name and column 1 the instance name.
        Dim v_ComputerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        Dim v_SqlServerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)

        m_SetCatalogHeader.Text = ""
        MsgBox(v_ComputerName + " - " + v_SqlServerName)

        m_SetCatalogHeader.Text = "Working - Setting Up SQL Catalogs..."
        m_SetCatalogHeader.Refresh()

        Dim cCatalog As String = ""
        Dim cStrData As String = ""
        Dim cStrLog As String = ""


        ' Maps the three-state checkbox to an attach mode: checked gives "A", unchecked "D", and
        ' indeterminate "R".
        Dim cAttachWay As String = "A"
        If m_AttachOpts.CheckState = CheckState.Unchecked Then cAttachWay = "D"
        If m_AttachOpts.CheckState = CheckState.Indeterminate Then cAttachWay = "R"

        Dim cRebuildLog As Boolean = False

        ' Produces "computer\instance". Both halves are trimmed so padding from the array does not
        ' end up in the connection string.
        Dim cSqlServerFullName As String = Trim(v_ComputerName) + "\" + Trim(v_SqlServerName)
        v_SqlServerFullName = cSqlServerFullName


        Dim cLocalServer2 As Boolean = False
        Dim cConn3 As New SqlConnection

        cConn3.ConnectionString = "Data Source=" + cSqlServerFullName + ";Initial Catalog=a_akSystem;Integrated Security=True;" + _
        "Connect Timeout=30;User Instance=False;Pooling=False"

        ' Opening and closing a connection is the existence test. Any failure to open, including a
        ' server that is down or a refused login, is treated as the catalog being absent.
        Try
            cConn3.Open()
            cConn3.Close()
            cLocalServer2 = True
        Catch ex As Exception
            cLocalServer2 = False
        End Try

        If cLocalServer2 = False Then
            MsgBox("Catalog Not Found")
            ' Load a_akSystem First
            cCatalog = "a_akSystem"
            ' vp_LoadDrive is joined with a leading backslash, so it should not already end with
            ' one.
            cStrData = vp_LoadDrive + "\akSystem.mdf"
            cStrLog = vp_LoadDrive + "\akSystem_log.ldf"
            ' The attach mode comes from the checkbox above, and the rebuild-log flag is always
            ' False on this path.
            SetAttach(cCatalog, cStrData, cStrLog, cAttachWay, cRebuildLog)
        End If

    End Sub


#Region "CmdSetBackUp_Click"
    ''' <summary>
    ''' Confirms with the user, optionally gathers SQL login credentials, and rotates the backup
    ''' folders. It then runs the catalog routine for the current program and reports the result.
    ''' When the run succeeds, it also records the backup path and time in the settings file.
    ''' </summary>
    Private Sub CmdSetBackUp_Click(sender As Object, e As EventArgs) _
    Handles CmdSetBackUp.Click

        ' As in Old_PS_SetCatalogs, a server row must be selected before this runs.
        Dim v_ComputerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        Dim v_SqlServerName As String = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)

        Dim v_WhatRun As String = v_ComputerName + " - " + v_SqlServerName

        Dim v_WhatAction As String = "Attach"
        ' The checkbox is forced to Unchecked here, so the confirmation always names "ReAttach",
        ' and any code that reads m_AttachOpts later in this run sees it unchecked.
        m_AttachOpts.CheckState = CheckState.Unchecked
        If m_AttachOpts.CheckState = CheckState.Unchecked Then v_WhatAction = "ReAttach"
        If m_AttachOpts.CheckState = CheckState.Indeterminate Then v_WhatAction = "Detach"

        v_Msg = "You have selected to Backup all databases to folder " + k_BackUpPathSet1 + " then " + v_WhatAction
        If m_RebuildLogFiles.CheckState = CheckState.Checked Then v_Msg = v_Msg + " and Rebuild the Log Files... "
        v_Msg = v_Msg + "... Are you sure? Run this process..."
        ' Icon 3 gives a Question box with Yes as the default button.
        v_MsgIcon = 3
        p_GetYesNo()
        If v_ans = "No" Then Exit Sub

        ' When the service check fails, the user may still continue past a second warning, which
        ' has No as its default button.
        If IsSQLRunning(v_SqlServerName) = False Then
            v_Msg = "The SQL Server - " + vp_SqlServerNotRunning + " Service may NOT be Running..."
            v_Msg = v_Msg + " You should make sure it's running using SQL Server Configuration Manager, then try again.. "
            v_Msg = v_Msg + "Are you sure? Run this process anyway..."
            v_MsgIcon = 4
            p_GetYesNo()
            If v_ans = "No" Then Exit Sub
        End If

        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            Dim title As String = "SQL Server Authentication Account Setup"
            Dim msg As String = "Enter Username: (default is sa)"
            Dim defaultValue As String = "sa"
            ' InputBox returns a string, which is trimmed into the shared field that
            ' ReIndexTables2 uses for its SQL login.
            Dim value As Object = InputBox(msg, title, defaultValue)
            vp_SqlUserName = Trim(value)

            ' An empty entry ends the click here, before the buttons below are disabled and the
            ' header is set. Cancel on an InputBox also returns an empty string.
            If Len(vp_SqlUserName) = 0 Then Exit Sub

            msg = "Enter Password: (default is <password>)"
            defaultValue = "<password>"
            value = InputBox(msg, title, defaultValue)
            vp_SqlPassword = Trim(value)

            ' As with the username, an empty password ends the click before any button is disabled
            ' or any folder is touched.
            If Len(vp_SqlPassword) = 0 Then Exit Sub

        End If

        ' Cleared here so that only errors raised by the catalog routines below decide which
        ' result message is shown.
        vp_SetCatalogError = False

        ' None of these controls is re-enabled within this handler.
        CmdSetCatalog.Enabled = False
        CmdSetConfig.Enabled = False
        CmdSetTables.Enabled = False
        m_AttachOpts.Enabled = False
        m_RebuildLogFiles.Enabled = False
        CmdSetBackUp.Enabled = False

        m_SetBackUpHeader.Text = "SQL Backup in process... please wait..."
        m_SetBackUpHeader.Refresh()


        ' m_DefBackupPath is joined with "Set_5" and "Set_4" without a separator, so its text must
        ' end with one for these folders to sit inside it.
        Dim v_DirX5 As String = Trim(m_DefBackupPath.Text) + "Set_5"
        Dim v_DirX4 As String = Trim(m_DefBackupPath.Text) + "Set_4"

        ' Rotation runs only when Set_5 already exists. Set_5 is deleted, then Set_4 becomes
        ' Set_5, Set_3 becomes Set_4, Set_2 becomes Set_3, Set_1 becomes Set_2, and a fresh Set_1
        ' is created. Each rename expects its source folder to exist, and none of these calls is
        ' inside a Try.
        If My.Computer.FileSystem.DirectoryExists(v_DirX5) = True Then
            My.Computer.FileSystem.DeleteDirectory(v_DirX5, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            ' RenameDirectory takes only the new leaf name, so the folder stays in the same
            ' parent.
            My.Computer.FileSystem.RenameDirectory(v_DirX4, "Set_5")

            v_DirX4 = Trim(m_DefBackupPath.Text) + "Set_3"
            My.Computer.FileSystem.RenameDirectory(v_DirX4, "Set_4")

            v_DirX4 = Trim(m_DefBackupPath.Text) + "Set_2"
            My.Computer.FileSystem.RenameDirectory(v_DirX4, "Set_3")

            v_DirX4 = Trim(m_DefBackupPath.Text) + "Set_1"
            My.Computer.FileSystem.RenameDirectory(v_DirX4, "Set_2")

            v_DirX5 = Trim(m_DefBackupPath.Text) + "Set_1"
            If My.Computer.FileSystem.DirectoryExists(v_DirX5) = False Then
                My.Computer.FileSystem.CreateDirectory(v_DirX5)
            End If

            ' k_BackUpIsOn is set only when the rotation ran. A first run without Set_5 leaves it
            ' unchanged.
            k_BackUpIsOn = True

        End If


        ' One of two catalog routines is chosen by the exact value of vp_WhatProgram. If neither
        ' matches, nothing runs, the error flag stays False, and success is reported.
        If vp_WhatProgram = "ProServe 2012" Then
            PS_SetCatalogs()
        End If

        If vp_WhatProgram = "ProFrame 2015" Then
            PS_SetCatalogs2()
        End If


        m_SetBackUpHeader.Text = ""
        m_SetBackUpHeader.Refresh()

        ' Icon 1 gives a critical box for failure and icon 4 an information box for success, shown
        ' by p_GetOkOnly at the end.
        If vp_SetCatalogError = True Then
            m_SetCatalogHeader.Text = "SQL Backup Was Not Successful..."
            v_Msg = "ERROR - " + m_SetCatalogHeader.Text
            v_MsgIcon = 1
        Else
            m_SetCatalogHeader.Text = "SQL Backup Completed Successful..."
            v_Msg = m_SetCatalogHeader.Text
            v_MsgIcon = 4

            m_SetBackUpHeader.Text = "Backup Process has Completed Successful"
            m_SetBackUpHeader.Refresh()

            ' Here we need to update the Systems information to show last backup date...
            Dim v_CurDateTime As String = System.DateTime.Now.ToString("MM/dd/yyyy hh:mm tt")	' 	05/29/2010 03:45 PM
            Dim v_LineData As String = ""
            ' The settings file is rewritten only if it already exists; f_LoadSystemInfo creates
            ' it. StreamWriter overwrites the file, so any lines other than these three are
            ' dropped.
            If My.Computer.FileSystem.FileExists(strSysInfoFile) = True Then
                Using sw As New StreamWriter(strSysInfoFile)
                    ' Each line is key, Tab, value, Tab, which is the layout f_LoadSystemInfo
                    ' parses. The "End" line marks where reading stops.
                    v_LineData = "Path1" + ControlChars.Tab + m_DefBackupPath.Text + ControlChars.Tab
                    sw.WriteLine(v_LineData)
                    v_LineData = "Date1" + ControlChars.Tab + v_CurDateTime + ControlChars.Tab
                    sw.WriteLine(v_LineData)
                    v_LineData = "End" + ControlChars.Tab + "End" + ControlChars.Tab
                    sw.WriteLine(v_LineData)
                End Using

            End If

            m_LastBackupDate.Text = Trim(v_CurDateTime)

        End If

        m_SetCatalogHeader.Refresh()

        p_GetOkOnly()

    End Sub
#End Region

    ''' <summary>
    ''' Makes sure the settings file exists, then loads its Path1 and Date1 values into the backup
    ''' path and last-backup fields. A missing file is first created with the default backup path
    ''' and a placeholder date.
    ''' </summary>
    Private Sub f_LoadSystemInfo()
        Dim v_LineData As String = ""

        If My.Computer.FileSystem.FileExists(strSysInfoFile) = False Then
            Using sw As New StreamWriter(strSysInfoFile)
                v_LineData = "Path1" + ControlChars.Tab + k_DefBackUpPath + ControlChars.Tab
                sw.WriteLine(v_LineData)
                v_LineData = "Date1" + ControlChars.Tab + "No Last Backup Date" + ControlChars.Tab
                sw.WriteLine(v_LineData)
                v_LineData = "End" + ControlChars.Tab + "End" + ControlChars.Tab
                sw.WriteLine(v_LineData)
            End Using

        End If

        If My.Computer.FileSystem.FileExists(strSysInfoFile) = True Then
            Dim trS As TextReader = New StreamReader(strSysInfoFile)
            ' The whole file is placed in the vp_Body control so that its Lines collection can
            ' split it into lines.
            vp_Body.Text = trS.ReadToEnd()
            Dim v_size As Integer = vp_Body.Lines.Count()
            v_LineData = ""

            Dim v_Data As String = ""
            Dim v_Value As String = ""
            Dim v_TabCt As Int16 = 0

            For i As Integer = 0 To v_size - 1
                ' Trim strips only spaces, so the tabs that separate key and value remain for the
                ' scan below.
                v_LineData = Trim(vp_Body.Lines(i))
                v_Data = ""
                v_Value = ""
                v_TabCt = 0

                ' Scans at most the first 600 characters one at a time. Text before the first tab
                ' builds the key and text between the first and second tab builds the value; the
                ' second tab stops the scan. For "Path1", Tab, "X", Tab, the key becomes "Path1"
                ' and the value "X". On a short line Mid returns an empty string past the end, so
                ' nothing is added.
                For n As Integer = 1 To 600
                    If Mid(v_LineData, n, 1) = ControlChars.Tab Then
                        v_TabCt = v_TabCt + 1
                        If v_TabCt = 2 Then Exit For
                    End If

                    If v_TabCt = 0 Then
                        If Mid(v_LineData, n, 1) <> ControlChars.Tab Then
                            v_Data = v_Data + Mid(v_LineData, n, 1)
                        End If
                    End If

                    If v_TabCt = 1 Then
                        If Mid(v_LineData, n, 1) <> ControlChars.Tab Then
                            v_Value = v_Value + Mid(v_LineData, n, 1)
                        End If
                    End If

                Next

                ' Lines after an "End" key are never read, and keys other than Path1 and Date1 are
                ' ignored.
                If v_Data = "End" Then Exit For
                ' The path loaded here is the base that CmdSetBackUp_Click joins with "Set_1"
                ' through "Set_5".
                If v_Data = "Path1" Then m_DefBackupPath.Text = Trim(v_Value)
                If v_Data = "Date1" Then m_LastBackupDate.Text = Trim(v_Value)

            Next
            ' The reader is closed only when parsing finishes without an exception.
            trS.Close()
            trS.Dispose()

        End If


    End Sub

End Class
