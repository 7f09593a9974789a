' Event handlers for the setup screen's buttons: finding SQL Server instances, pointing the
' application's config files at a chosen instance, picking the application exe, creating a desktop
' shortcut to it, and starting a catalog attach or detach run. The handlers share form-level
' state. CmdLoad calls LoadSqlServers and then enables the later buttons, while CmdSetConfig and
' CmdSetCatalog read the row selected in m_SqlServersComboBox from vp_ArySqlServers. CmdAppPath
' enables CmdShortcut only for an accepted exe path, and CmdShortcut relies on that path's shape.
' Prompts go through v_Msg and v_MsgIcon with p_GetYesNo or p_GetOkOnly, and the answer is read
' back from v_ans.
Imports System.IO

Partial Public Class MainScr

    ''' <summary>
    ''' Rewrites the application's config file, and for ProServe 2012 the web config too, so that
    ''' each connectionString line points at the selected instance, optionally with a catalog prefix
    ''' and a SQL login. It expects a selected row: column 0 of vp_ArySqlServers is used as the
    ''' computer name and column 1 as the instance name.
    ''' </summary>
    Private Sub CmdSetConfig_Click(sender As Object, e As EventArgs) Handles CmdSetConfig.Click

        Dim p_ServerName As String
        Dim p_SQLName As String
        Dim p_SQLServerName As String
        p_ServerName = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        p_SQLName = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)
        ' Used only in the confirmation text; the value actually written into the files is built
        ' separately as p_ConnectServer.
        p_SQLServerName = p_ServerName & "\" & p_SQLName

        v_Msg = "You have selected to setup the Configuration File pointing to SQL Server " & p_SQLServerName & "... "
        v_Msg = v_Msg & "Are you sure? run this process..."
        v_MsgIcon = 3
        Call p_GetYesNo()
        If v_ans = "No" Then
            Exit Sub
        End If

        m_ConfigureHeader.Text = "Working..."
        ' The button is not re-enabled by this method, including on the early exits below.
        CmdSetConfig.Enabled = False

        Dim p_ConfigFile As String
        Dim p_BackUpFile As String
        Dim p_ProFrameFile As String
        Dim p_SqlProFrameFile As String
        ' Each set names the live config, a shared backup, the file to overwrite and an SQL-login
        ' template; p_ProFrameFile always equals the live config path of its set.
        p_ConfigFile = vp_LoadDrive & "\ProServe.exe.Config"
        p_BackUpFile = vp_LoadDrive & "\BackUp.exe.Config"
        p_ProFrameFile = vp_LoadDrive & "\ProServe.exe.Config"
        p_SqlProFrameFile = vp_LoadDrive & "\SqlProServe.exe.Config"

        ' The ProServe names are tried first, then ProFrame, then JalnoLor, so the first live
        ' config that exists decides which set is used.
        If Not My.Computer.FileSystem.FileExists(p_ConfigFile) Then
            p_ConfigFile = vp_LoadDrive & "\ProFrame.exe.Config"
            p_BackUpFile = vp_LoadDrive & "\BackUp.exe.Config"
            p_ProFrameFile = vp_LoadDrive & "\ProFrame.exe.Config"
            p_SqlProFrameFile = vp_LoadDrive & "\SqlProFrame.exe.Config"
        End If

        If Not My.Computer.FileSystem.FileExists(p_ConfigFile) Then
            p_ConfigFile = vp_LoadDrive & "\JalnoLor.exe.Config"
            p_BackUpFile = vp_LoadDrive & "\BackUp.exe.Config"
            p_ProFrameFile = vp_LoadDrive & "\JalnoLor.exe.Config"
            p_SqlProFrameFile = vp_LoadDrive & "\SqlJalnoLor.exe.Config"
        End If

        ' The backup is made only when missing, so every later run reads the first untouched copy
        ' rather than a file this method already rewrote. A copy failure ends the click with no
        ' final status message.
        If My.Computer.FileSystem.FileExists(p_ConfigFile) Then
            Try
                If Not My.Computer.FileSystem.FileExists(p_BackUpFile) Then
                    FileCopy(p_ConfigFile, p_BackUpFile)
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
                Exit Sub
            End Try
            p_ConfigFile = p_BackUpFile
        End If
        ' The template check comes after the backup step, so the backup is still made even when
        ' the template becomes the source.
        If My.Computer.FileSystem.FileExists(p_SqlProFrameFile) Then
            'only set new file if user DOES NOT want win Authen...
            If m_WinAuthen.CheckState = CheckState.Unchecked Then
                p_ConfigFile = p_SqlProFrameFile
            End If
        End If

        Dim p_Msg As String
        p_Msg = ""
        Dim p_ConnectServer As String
        Dim p_ThisLine As String
        Dim p_EndPos As Short
        Dim p_ProframaCon As Short
        Dim p_TotalLines As Integer
        Dim p_Pwd As String
        Dim p_TotalPwd As Short

        m_ConfigureHeader.Text = ""
        m_ConfigureHeader.Text = "Working - Configuration File..."
        m_ConfigureHeader.Refresh()

        ' Full SQL connects by computer name alone; otherwise the value is "computer\instance".
        p_ConnectServer = Trim(p_ServerName) & "\" & Trim(p_SQLName)
        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            p_ConnectServer = Trim(p_ServerName)
        End If

        p_ProframaCon = 0
        p_TotalLines = 0

        If My.Computer.FileSystem.FileExists(p_ConfigFile) Then
            Dim p_TextReader As TextReader
            p_TextReader = New StreamReader(p_ConfigFile)
            vp_Body.Text = p_TextReader.ReadToEnd()
            ' The file text is parsed through vp_Body's Lines, so line breaks are split by that
            ' control.
            p_TotalLines = vp_Body.Lines.Count
            p_ThisLine = ""
            p_EndPos = 0
            p_TotalPwd = 0
            ' Sized p_TotalLines+1, so one slot past the last line stays Nothing; the write loop
            ' includes it and Trim turns it into an empty last line.
            Dim p_SaveOutPut(p_TotalLines) As String
            p_Pwd = ""

            For jp As Integer = 1 To p_TotalLines
                p_ThisLine = Trim(vp_Body.Lines(jp - 1))
                p_EndPos = Len(p_ThisLine)
                'check line for DB Connection...
                If Len(p_Msg) = 0 Then
                    If Mid(p_ThisLine, 1, 30) = "<!-- After Install - Change To" Then
                        Dim p_TebLine As String = Mid(p_ThisLine, 46, 50)
                        For jp1 As Short = 1 To 50
                            If Mid(p_TebLine, jp1, 1) = ";" Then
                                Exit For
                            End If
                            p_Msg = p_Msg & Mid(p_TebLine, jp1, 1)
                        Next
                        p_Msg = Trim(p_Msg)
                        p_ProframaCon = Len(p_Msg) + 30
                    End If
                End If
                If Mid(p_ThisLine, 1, 17) = "connectionString=" Then
                    ' Keeps columns 1-30, inserts the new server, then resumes after column
                    ' p_ProframaCon, so with 48 the old columns 31-48 are replaced. If no marker
                    ' came before, p_ProframaCon is 0 and the whole original line follows the
                    ' inserted server.
                    p_ThisLine = Trim(Mid(p_ThisLine, 1, 30) & p_ConnectServer & Mid(p_ThisLine, p_ProframaCon + 1, p_EndPos - p_ProframaCon))
                    ' Only the first "z_" changes: the "z" is replaced by vp_WhatCatPreFix and the
                    ' "_" kept, so with prefix "ab" the text "z_Main" becomes "ab_Main".
                    If vp_WhatCatPreFix <> "z" Then
                        p_EndPos = Len(p_ThisLine)
                        For jp2 As Short = 1 To p_EndPos
                            If Mid(p_ThisLine, jp2, 2) = "z_" Then
                                p_ThisLine = Trim(Mid(p_ThisLine, 1, jp2 - 1) & vp_WhatCatPreFix & Mid(p_ThisLine, jp2 + 1, p_EndPos - jp2))
                                Exit For
                            End If
                        Next
                    End If
                    ' Keeps the final character, drops the 25 before it and puts the credentials
                    ' there; a 100-character line keeps columns 1-74, then p_Pwd, then column 100.
                    If m_WinAuthen.CheckState = CheckState.Unchecked Then
                        'Now add to string...
                        p_Pwd = "User ID=" & vp_SqlUserName & ";Password=" & vp_SqlPassword
                        p_TotalPwd = Len(p_ThisLine)
                        p_ThisLine = Trim(Mid(p_ThisLine, 1, p_TotalPwd - 26) & p_Pwd & Mid(p_ThisLine, p_TotalPwd, 1))
                    End If
                End If
                p_SaveOutPut(jp - 1) = p_ThisLine
            Next

            p_TextReader.Close()
            p_TextReader.Dispose()

            ' The output overwrites the live config, not the backup or template it was read from.
            If My.Computer.FileSystem.FileExists(p_ProFrameFile) Then
                Dim p_TextWriter As TextWriter = New StreamWriter(p_ProFrameFile)
                Dim p_Output As String = ""
                For jp As Integer = 0 To p_TotalLines
                    p_Output = Trim(p_SaveOutPut(jp))
                    p_TextWriter.WriteLine(p_Output)
                Next jp
                p_TextWriter.Close()
                p_TextWriter.Dispose()
            End If

            'do program one last time
            If vp_WhatProgram = "ProServe 2012" Then
                '    Now do ProServe web files...
                p_ConfigFile = vp_LoadDrive & "\ProServeWeb\ProServeWeb.exe.Config"
                ' Only ProServe 2012 repeats the process in the ProServeWeb folder with the same
                ' backup, template and marker rules; a copy failure there exits after the main
                ' config has already been written.
                p_BackUpFile = vp_LoadDrive & "\ProServeWeb\BackUp.exe.Config"
                p_ProFrameFile = vp_LoadDrive & "\ProServeWeb\ProServeWeb.exe.Config"
                p_SqlProFrameFile = vp_LoadDrive & "\ProServeWeb\SqlProServeWeb.exe.Config"
                If My.Computer.FileSystem.FileExists(p_ConfigFile) Then

                    If My.Computer.FileSystem.FileExists(p_ConfigFile) Then
                        Try
                            If Not My.Computer.FileSystem.FileExists(p_BackUpFile) Then
                                FileCopy(p_ConfigFile, p_BackUpFile)
                            End If
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
                            Exit Sub
                        End Try
                        p_ConfigFile = p_BackUpFile
                    End If
                    If My.Computer.FileSystem.FileExists(p_SqlProFrameFile) Then
                        'only set new file if user DOES NOT want win Authen...
                        If m_WinAuthen.CheckState = CheckState.Unchecked Then
                            p_ConfigFile = p_SqlProFrameFile
                        End If
                    End If

                    p_Msg = ""
                    m_ConfigureHeader.Text = ""
                    m_ConfigureHeader.Text = "Working - Web Configuration File..."
                    m_ConfigureHeader.Refresh()

                    p_ProframaCon = 0
                    p_TotalLines = 0

                    If My.Computer.FileSystem.FileExists(p_ConfigFile) Then
                        Dim p_WebTextReader As TextReader
                        p_WebTextReader = New StreamReader(p_ConfigFile)
                        vp_Body.Text = p_WebTextReader.ReadToEnd()
                        p_TotalLines = vp_Body.Lines.Count
                        p_ThisLine = ""
                        p_EndPos = 0
                        p_TotalPwd = 0
                        Dim p_WebSaveOutPut(p_TotalLines) As String
                        p_Pwd = ""
                        ' p_CheckWeb marks a short block starting at a line whose columns 38-64
                        ' read "ProServeWebConnectionString"; connection lines in that block are
                        ' left as read.
                        Dim p_CheckWeb As Short
                        p_CheckWeb = 0

                        For jp As Integer = 1 To p_TotalLines
                            p_ThisLine = Trim(vp_Body.Lines(jp - 1))
                            p_EndPos = Len(p_ThisLine)
                            'check line for DB Connection...
                            If Len(p_Msg) = 0 Then
                                If Mid(p_ThisLine, 1, 30) = "<!-- After Install - Change To" Then
                                    Dim p_TebLine As String = Mid(p_ThisLine, 46, 50)
                                    For jp1 As Short = 1 To 50
                                        If Mid(p_TebLine, jp1, 1) = ";" Then
                                            Exit For
                                        End If
                                        p_Msg = p_Msg & Mid(p_TebLine, jp1, 1)
                                    Next
                                    p_Msg = Trim(p_Msg)
                                    p_ProframaCon = Len(p_Msg) + 30
                                End If
                            End If
                            If Mid(p_ThisLine, 38, 27) = "ProServeWebConnectionString" Then
                                p_CheckWeb = 1
                            End If
                            If Mid(p_ThisLine, 1, 17) = "connectionString=" And p_CheckWeb = 0 Then
                                p_ThisLine = Trim(Mid(p_ThisLine, 1, 30) & p_ConnectServer & Mid(p_ThisLine, p_ProframaCon + 1, p_EndPos - p_ProframaCon))
                                If vp_WhatCatPreFix <> "z" Then
                                    p_EndPos = Len(p_ThisLine)
                                    For jp2 As Short = 1 To p_EndPos
                                        If Mid(p_ThisLine, jp2, 2) = "z_" Then
                                            p_ThisLine = Trim(Mid(p_ThisLine, 1, jp2 - 1) & vp_WhatCatPreFix & Mid(p_ThisLine, jp2 + 1, p_EndPos - jp2))
                                            Exit For
                                        End If
                                    Next
                                End If
                                If m_WinAuthen.CheckState = CheckState.Unchecked Then
                                    'Now add to string...
                                    p_Pwd = "User ID=" & vp_SqlUserName & ";Password=" & vp_SqlPassword
                                    p_TotalPwd = Len(p_ThisLine)
                                    p_ThisLine = Trim(Mid(p_ThisLine, 1, p_TotalPwd - 26) & p_Pwd & Mid(p_ThisLine, p_TotalPwd, 1))
                                End If
                            End If
                            p_WebSaveOutPut(jp - 1) = p_ThisLine
                            ' Trace: the matching line sets 1 and becomes 2 after it, the next
                            ' line moves it to 3, the third reaches 4 and resets to 0, so the
                            ' matched line and the two after it pass unchanged.
                            If p_CheckWeb <> 0 Then
                                p_CheckWeb = p_CheckWeb + 1
                                If p_CheckWeb = 4 Then 'Contract = 4, Person = 5 database def lines...
                                    p_CheckWeb = 0
                                End If
                            End If
                        Next

                        p_WebTextReader.Close()
                        p_WebTextReader.Dispose()

                        If My.Computer.FileSystem.FileExists(p_ProFrameFile) Then
                            Dim p_TextWriter As TextWriter = New StreamWriter(p_ProFrameFile)
                            Dim p_Output As String = ""
                            For jp As Integer = 0 To p_TotalLines
                                p_Output = Trim(p_WebSaveOutPut(jp))
                                p_TextWriter.WriteLine(p_Output)
                            Next jp
                            p_TextWriter.Close()
                            p_TextWriter.Dispose()
                        End If
                    End If
                End If
            End If

            ' Success depends only on the main config having been found; nothing in the web pass
            ' changes which message is shown.
            m_ConfigureHeader.Text = "Configure Setup Completed Successful..."
            v_Msg = m_ConfigureHeader.Text
            v_MsgIcon = 4
        Else
            m_ConfigureHeader.Text = "Configure Setup Was Not Successful..."
            v_Msg = "ERROR - " & m_ConfigureHeader.Text
            v_MsgIcon = 1
        End If
        m_ConfigureHeader.Refresh()
        Call p_GetOkOnly()

    End Sub

    ''' <summary>
    ''' Confirms, then calls LoadSqlServers and reads vp_TotalServers; a count of zero ends the
    ''' click with both CmdLoad and CmdAppPath left disabled.
    ''' </summary>
    Private Sub CmdLoad_Click(sender As Object, e As EventArgs) Handles CmdLoad.Click

        v_Msg = "You have selected to load all SQL Server Instances that are running on your system... "
        v_Msg = v_Msg & "This process will take about 30 seconds to search your network... "
        v_Msg = v_Msg & "Are you sure? run this process..."
        v_MsgIcon = 3
        Call p_GetYesNo()
        If v_ans = "No" Then
            Exit Sub
        End If

        CmdAppPath.Enabled = False
        m_ConfigureHeader.Text = "Searching for SQL Servers... please wait..."
        m_ConfigureHeader.Refresh()
        m_SubHeader.Text = ""
        m_SubHeader.Refresh()
        CmdLoad.Enabled = False
        Call LoadSqlServers()
        m_ConfigureHeader.Text = ""
        If vp_TotalServers = 0 Then
            v_Msg = "The Load was unable to locate any SQL Servers... Please call ElmeTra Software..."
            v_MsgIcon = 4
            Call p_GetOkOnly()
            m_ConfigureHeader.Text = "Search Not Successful..."
            m_ConfigureHeader.Refresh()
            Exit Sub
        End If
        m_SubHeader.Text = "Computer Name - SQL Server Name - Version"
        ' Client and server roles are checked separately, so one machine can enable both sets of
        ' controls.
        If vp_IsThisClientApp = True Then
            CmdSetConfig.Enabled = True
            m_WinAuthen.Enabled = True
            m_ConfigureHeader.Text = "......Please Select the Configure Button --->"
        End If
        If vp_IsThisServer = True Then
            CmdSetCatalog.Enabled = True
            m_AttachOpts.Enabled = True
            m_RebuildLogFiles.Enabled = True
            m_SetCatalogHeader.Text = "......Then Select the SQL Catalog Button --->"

            ' m_DefBackupPath is joined directly, so its text must end with a path separator.
            ' Backup is enabled only if Set_1 already exists; then Set_2 to Set_5 are created when
            ' missing and Set_1 is kept in k_BackUpPathSet1. Without Set_1, CmdPathListTab is
            ' enabled and no folders are created.
            Dim p_BackUpPath As String = Trim(m_DefBackupPath.Text) & "Set_1\"
            If My.Computer.FileSystem.DirectoryExists(p_BackUpPath) Then
                CmdSetBackUp.Enabled = True
                m_SetBackUpHeader.Text = "......OR Select the Backup Button --->"
                k_BackUpPathSet1 = p_BackUpPath

                p_BackUpPath = Trim(m_DefBackupPath.Text) & "Set_2\"
                If My.Computer.FileSystem.DirectoryExists(p_BackUpPath) = False Then
                    My.Computer.FileSystem.CreateDirectory(p_BackUpPath)
                End If
                p_BackUpPath = Trim(m_DefBackupPath.Text) & "Set_3\"
                If My.Computer.FileSystem.DirectoryExists(p_BackUpPath) = False Then
                    My.Computer.FileSystem.CreateDirectory(p_BackUpPath)
                End If
                p_BackUpPath = Trim(m_DefBackupPath.Text) & "Set_4\"
                If My.Computer.FileSystem.DirectoryExists(p_BackUpPath) = False Then
                    My.Computer.FileSystem.CreateDirectory(p_BackUpPath)
                End If
                p_BackUpPath = Trim(m_DefBackupPath.Text) & "Set_5\"
                If My.Computer.FileSystem.DirectoryExists(p_BackUpPath) = False Then
                    My.Computer.FileSystem.CreateDirectory(p_BackUpPath)
                End If
            Else
                CmdPathListTab.Enabled = True
            End If
        End If
        ' ProServe 2012 gets both the table update and the index rebuild, ProFrame 2015 only the
        ' index rebuild, and any other program neither.
        If vp_IsThisServer = True Then
            If vp_WhatProgram = "ProServe 2012" Then
                CmdSetTables.Enabled = True
                m_SetUpdTablesHeader.Text = ".....OR Select the Upd Tables Button --->"
                CmdSetIndex.Enabled = True
                m_SetIndexHeader.Text = ".......OR Select the Rebuild Idx Button --->"
            End If
            If vp_WhatProgram = "ProFrame 2015" Then
                CmdSetIndex.Enabled = True
                m_SetIndexHeader.Text = ".......OR Select the Rebuild Idx Button --->"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Server machines must confirm first; client machines go straight to creation through the
    ''' Windows Script Host shell object.
    ''' </summary>
    Private Sub CmdShortcut_Click(sender As Object, e As EventArgs) Handles CmdShortcut.Click

        If vp_IsThisServer = True Then
            v_Msg = "You have selected to Create a Shortcut on your Desktop pointing to " & vp_WhatProgram
            v_Msg = v_Msg & "Normally the Server or Main SQL Server Computer already has a shortcut on the desktop... "
            v_Msg = v_Msg & "Are you sure? Create this shortcut anyway..."
            v_MsgIcon = 3
            Call p_GetYesNo()
            If v_ans = "No" Then
                Exit Sub
            End If
        End If

        ' The button stays disabled whether creation succeeds or fails.
        CmdShortcut.Enabled = False
        m_CutDoneHeader.Text = "Working"

        Try
            'PROSERVE.LNK
            Dim shell As New IWshRuntimeLibrary.WshShell()
            Dim desktopFolder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
            ' The ProServe name is the default, kept for any vp_WhatProgram other than the two
            ' names tested below.
            Dim v_WhichLine As String = "\ProServe2012.lnk"
            If vp_WhatProgram = "ProFrame 2015" Then
                v_WhichLine = "\ProFrame2015.lnk"
            End If
            If vp_WhatProgram = "JalnoLor 2013" Then
                v_WhichLine = "\JalnoLor2013.lnk"
            End If
            ' An existing shortcut of the same name is deleted first and the removal is reported.
            If My.Computer.FileSystem.FileExists(desktopFolder & v_WhichLine) Then
                My.Computer.FileSystem.DeleteFile(desktopFolder & v_WhichLine)
                MsgBox("Remove - " & desktopFolder & v_WhichLine)
            End If
            Dim shortcut As IWshRuntimeLibrary.IWshShortcut = CType(shell.CreateShortcut(desktopFolder & v_WhichLine), IWshRuntimeLibrary.IWshShortcut)
            shortcut.TargetPath = vp_AppPath.Text
            ' Strips 13 characters, a "\" plus a 12-character exe name as CmdAppPath_Click
            ' requires before enabling this button, so "C:\App\ProServe.exe" gives "C:\App".
            Dim p_Temp As String = Mid(vp_AppPath.Text, 1, Len(vp_AppPath.Text) - 13)
            shortcut.WorkingDirectory = p_Temp
            'For Local Drives Only  ???
            shortcut.IconLocation = vp_LoadDrive & "\EasyMenu.ico"
            shortcut.Save()
            m_CutDoneHeader.Text = "Shortcut Done"
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            m_CutDoneHeader.Text = ""
        End Try
        m_CutDoneHeader.Refresh()

    End Sub

    ''' <summary>
    ''' Lets the user pick the application exe and sets CmdShortcut and CmdLoad so that exactly one
    ''' is enabled. Cancel keeps the previous vp_AppPath text, which is still checked below.
    ''' </summary>
    Private Sub CmdAppPath_Click(sender As Object, e As EventArgs) Handles CmdAppPath.Click

        Try
            Dim p_CheckExp As String
            Dim p_Temp As Integer
            Dim FD As OpenFileDialog = New OpenFileDialog()
            FD.Filter = "Application |*.EXE|All Files |*.*"
            FD.Title = "Select Startup Application for Shortcut"
            FD.ReadOnlyChecked = True
            FD.AddExtension = True
            FD.Multiselect = False
            Dim dr As DialogResult = FD.ShowDialog()
            If dr = System.Windows.Forms.DialogResult.OK Then
                vp_AppPath.Text = FD.FileName
            End If
            p_Temp = Len(Trim(vp_AppPath.Text))
            If p_Temp = 0 Then
                CmdShortcut.Enabled = False
                CmdLoad.Enabled = True
                Exit Sub
            End If
            ' Takes the last 12 characters; a path shorter than 12 makes Mid's start fall below 1,
            ' which raises and is shown by the Catch. The comparison is case-sensitive, so only
            ' the listed spellings pass.
            p_CheckExp = Mid(vp_AppPath.Text, Len(vp_AppPath.Text) - 11, 12)
            If vp_WhatProgram = "JalnoLor 2013" Then
                p_CheckExp = Mid(vp_AppPath.Text, Len(vp_AppPath.Text) - 11, 12)
            End If
            If p_CheckExp = "ProServe.exe" Or p_CheckExp = "PROSERVE.EXE" Or p_CheckExp = "ProFrame.exe" Or p_CheckExp = "PROFRAME.EXE" Or p_CheckExp = "JalnoLor.exe" Or p_CheckExp = "JALNOLOR.EXE" Then
                CmdShortcut.Enabled = True
                CmdLoad.Enabled = False
            Else
                CmdShortcut.Enabled = False
                CmdLoad.Enabled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Confirms an attach, reattach or detach run against the selected instance, optionally
    ''' collects SQL login details, then dispatches to the program's catalog procedure and reports
    ''' from vp_SetCatalogError.
    ''' </summary>
    Private Sub CmdSetCatalog_Click(sender As Object, e As EventArgs) Handles CmdSetCatalog.Click

        Dim ServerName As String
        Dim p_SQLName As String
        Dim SQLServerName As String
        ServerName = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 0)
        p_SQLName = vp_ArySqlServers(m_SqlServersComboBox.SelectedIndex, 1)
        SQLServerName = ServerName & " - " & p_SQLName
        ' Three-state check box: Checked keeps "Attach", Unchecked gives "ReAttach", Indeterminate
        ' "Detach"; within this method the word only feeds the confirmation text.
        Dim AttachOrDetach As String = "Attach"
        If m_AttachOpts.CheckState = CheckState.Unchecked Then
            AttachOrDetach = "ReAttach"
        End If
        If m_AttachOpts.CheckState = CheckState.Indeterminate Then
            AttachOrDetach = "Detach"
        End If
        v_Msg = "You have selected to " & AttachOrDetach & " all databases to " & SQLServerName & " SQL Server... "
        If m_RebuildLogFiles.CheckState = CheckState.Checked Then
            v_Msg = v_Msg & "and Rebuild the Log Files... "
        End If
        v_Msg = v_Msg & "Are you sure? run this process..."
        v_MsgIcon = 3
        Call p_GetYesNo()
        If v_ans = "No" Then
            Exit Sub
        End If

        ' A not-running result only warns; answering Yes continues the run anyway.
        If Not IsSQLRunning(p_SQLName) Then
            v_Msg = "The SQL Server - " & vp_SqlServerNotRunning & " Service may NOT be Running..."
            v_Msg = v_Msg & " You should make sure it's running using SQL Server Configuration Manager, then try again.. "
            v_Msg = v_Msg & "Are you sure? run this process anyway..."
            v_MsgIcon = 4
            Call p_GetYesNo()
            If v_ans = "No" Then
                Exit Sub
            End If
        End If

        ' CmdSetConfig writes these same two fields into the connection strings when Windows
        ' authentication is off. An empty answer or Cancel ends the click here, before the catalog
        ' controls are disabled.
        If m_IsThisFullSql.CheckState = CheckState.Checked Then
            Dim Message, Title, DefaultValue As String
            Dim MyValue As Object

            Title = "SQL Server Authentication Account Setup"
            Message = "Enter Username: (default is sa)"
            DefaultValue = "sa"
            ' Display message, title, and default value.
            MyValue = InputBox(Message, Title, DefaultValue)
            vp_SqlUserName = Trim(MyValue)
            If Len(vp_SqlUserName) = 0 Then
                Exit Sub
            End If
            Message = "Enter Password: (default is <default password>)"
            DefaultValue = "<default password>"
            ' Display message, title, and default value.
            MyValue = InputBox(Message, Title, DefaultValue)
            vp_SqlPassword = Trim(MyValue)
            If Len(vp_SqlPassword) = 0 Then
                Exit Sub
            End If
        End If

        ' Cleared before dispatch so that the check below reflects only this run; the catalog
        ' controls stay disabled afterwards.
        vp_SetCatalogError = False
        CmdSetCatalog.Enabled = False
        m_AttachOpts.Enabled = False
        m_RebuildLogFiles.Enabled = False

        ' Program names must match exactly; if none matches, no procedure runs and the success
        ' message is shown.
        If vp_WhatProgram = "ProServe 2012" Then
            Call PS_SetCatalogs()
        End If
        If vp_WhatProgram = "ProFrame 2015" Then
            Call PS_SetCatalogs2()
        End If
        If vp_WhatProgram = "JalnoLor 2013" Then
            Call PS_SetCatalogs3()
        End If

        If vp_SetCatalogError = True Then
            m_SetCatalogHeader.Text = "SQL Catalog Was Not Successful..."
            v_Msg = "ERROR - " & m_SetCatalogHeader.Text
            v_MsgIcon = 1

        Else
            m_SetCatalogHeader.Text = "SQL Catalog Completed Successful..."
            v_Msg = m_SetCatalogHeader.Text
            v_MsgIcon = 4
        End If
        m_SetCatalogHeader.Refresh()
        Call p_GetOkOnly()

    End Sub

End Class
