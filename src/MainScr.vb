' Prepares a setup form that works out which product it is installing from files beside the
' executable, then finds SQL Server instances to offer in a combo box. The load handler must run
' the program check before the server check, because the database and config file names it probes
' depend on the detected product. LoadSqlServers tries up to four sources in turn, and moves to
' the next only while vp_TotalServers is still zero. The registry helpers set that counter as a
' side effect, and the caller reads it before refilling the list. IsSQLRunning then looks up the
' Windows service of a chosen instance through SMO WMI.
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports Microsoft.Win32

Imports System.ComponentModel
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainScr
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one row per offered server: column 0 is the host name and column 1 the instance name.
    ''' Rows are filled from 0 upward and vp_TotalServers is the count in use.
    ''' </summary>
    Private vp_ArySqlServers(20, 1) As String
    ''' <summary>
    ''' Written both by LoadSqlServers and by the Get_Local_Servers helpers, which reset it and then
    ''' set it to the number of names they found.
    ''' </summary>
    Private vp_TotalServers As Integer = 0
    Private v_ProductVersion As String = ""
    Private v_cCurtAppPath As String = ""
    Private v_SqlServerFullName As String = ""
    ''' <summary>
    ''' Holds the service name that IsSQLRunning last checked, whether or not that service turned
    ''' out to be running.
    ''' </summary>
    Private vp_SqlServerNotRunning As String = ""
    Private vp_LoadDrive As String = ""
    ''' <summary>
    ''' Both flags start True and are only ever cleared, by IsThisServer, when the expected file is
    ''' absent.
    ''' </summary>
    Private vp_IsThisServer As Boolean = True
    Private vp_IsThisClientApp As Boolean = True
    Private vp_SetCatalogError As Boolean = False
    Private v_Msg As String = "Message"
    Private v_ans As String = "Yes"
    Private vp_FillFactor As Integer = 65
    Private vp_DefFillFactorChr As String = "65"
    Private vp_DefFillFactor As Integer = 100
    Private vp_TablesDone As Boolean = False
    Private v_MsgIcon As Integer = 1
    Private vp_SqlUserName As String = "sa"
    Private vp_SqlPassword As String = "<sql-password>"
    Private vp_WhatProgram As String = "ProServe 2011"
    Private vp_WhatCatPreFix As String = "z"
    Private k_BackUpIsOn As Boolean = False
    Private k_DefBackUpPath As String = "C:\ElmeTra\Backup\"
    Private k_BackUpPathSet1 As String = ""
    Private k_BackUpFileName As String = ""
    Private strSysInfoFile As String = ""

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub MainScr_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.m_CutDoneHeader.Text = ""
        Me.m_ConfigureHeader.Text = ""
        Me.m_SetCatalogHeader.Text = ""
        Me.m_SetUpdTablesHeader.Text = ""
        Me.m_SetIndexHeader.Text = ""
        Me.m_SetBackUpHeader.Text = ""
        Me.m_SubHeader.Text = "..............Please Select the Load Button --->"
        Me.v_ProductVersion = Trim(My.Application.Info.Version.Major.ToString) & "." & Trim(My.Application.Info.Version.Minor.ToString) & "." & Trim(My.Application.Info.Version.Build.ToString) & "." & Trim(My.Application.Info.Version.Revision.ToString)
        Me.m_MainCopyright.Text = "Version: " & Trim(Me.v_ProductVersion) & " Build: " & Trim(My.Application.Info.Trademark)
        Me.m_CopyRightNotice.Text = Trim(My.Application.Info.Copyright) & " - " & Trim(My.Application.Info.CompanyName)
        'C:\SetConfig\SetConfig.exe\
        Me.v_cCurtAppPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)   'Get Path\App.ConfigFile
        ' Holds the length of the whole URI-derived path, which is at least the remaining length,
        ' so Mid keeps everything after the scheme prefix.
        Dim m_Len As Int16 = Len(Trim(v_cCurtAppPath))
        ' CodeBase is a file URI, so GetDirectoryName returns it as "file:\C:\SetConfig" on Windows
        ' and as "file:/srv/app" under Mono; dropping "file:\" (six characters) or "file:" (five)
        ' leaves the absolute folder, "C:\SetConfig" or "/srv/app".
        v_cCurtAppPath = Mid(v_cCurtAppPath, If(System.IO.Path.DirectorySeparatorChar = "\"c, 7, 6), m_Len)
        vp_LoadDrive = Trim(v_cCurtAppPath) 'c;  SetConfig\SetConfig.exe

        ' Must come before IsThisServer and the title below, since it sets vp_WhatProgram and
        ' vp_WhatCatPreFix from ProgID.txt.
        WhatProgramIsIt()
        m_ApplicationName.Text = Me.vp_WhatProgram & "-" & Me.vp_WhatCatPreFix


        Me.strSysInfoFile = Me.vp_LoadDrive & "\SysInfo.txt"
        Me.f_LoadSystemInfo()
        Me.m_ComputerNameTextBox.Text = System.Windows.Forms.SystemInformation.ComputerName

        ' Blanks the server table before any search fills it.
        For x As Int16 = 0 To 19
            Me.vp_ArySqlServers(x, 0) = ""
            Me.vp_ArySqlServers(x, 1) = ""
        Next x

        ' Only the path button and the full-SQL checkbox start enabled; the other steps stay
        ' locked.
        Me.CmdSetConfig.Enabled = False
        Me.CmdAppPath.Enabled = True
        Me.CmdShortcut.Enabled = False

        Me.CmdSetCatalog.Enabled = False
        Me.CmdSetTables.Enabled = False
        Me.CmdSetBackUp.Enabled = False
        Me.CmdPathListTab.Enabled = False
        Me.m_AttachOpts.CheckState = CheckState.Checked
        Me.m_AttachOpts.Enabled = False
        Me.m_RebuildLogFiles.CheckState = CheckState.Unchecked
        Me.m_RebuildLogFiles.Enabled = False
        Me.m_WinAuthen.CheckState = CheckState.Checked
        Me.m_WinAuthen.Enabled = False
        Me.CmdSetIndex.Enabled = False
        Me.m_IsThisFullSql.Enabled = True
        Call IsThisServer()
        ' Without the product's .exe.Config next to this tool, the Load step is disabled and its
        ' prompt is cleared.
        If Not Me.vp_IsThisClientApp Then
            Me.CmdLoad.Enabled = False
            Me.m_SubHeader.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Reads ProgID.txt when present. Any line equal to a known product name selects that product,
    ''' and a later match wins over an earlier one. The second line, even a blank one, becomes the
    ''' catalog prefix. For example, a file holding "ProFrame 2015" then "q" gives a title of
    ''' "ProFrame 2015-q". Without the file, the field defaults "ProServe 2011" and "z" remain.
    ''' </summary>
    Private Sub WhatProgramIsIt()
        Dim vLoad_This As String = Me.vp_LoadDrive & "\ProgID.txt"

        If My.Computer.FileSystem.FileExists(vLoad_This) Then
            Me.vp_WhatCatPreFix = "z"
            Dim strReader As IO.TextReader
            strReader = New IO.StreamReader(vLoad_This)
            ' Loads the text into the hidden vp_Body text box so that its Lines property can split
            ' it into lines.
            Me.vp_Body.Text = strReader.ReadToEnd
            Dim lineCount As Integer = Me.vp_Body.Lines.Count
            Dim v_Line As String = ""
            For i As Integer = 0 To lineCount - 1
                v_Line = Trim(Me.vp_Body.Lines(i))
                If Trim(v_Line) = "ProServe 2012" Then Me.vp_WhatProgram = "ProServe 2012"
                If Trim(v_Line) = "ProFrame 2015" Then Me.vp_WhatProgram = "ProFrame 2015"
                If Trim(v_Line) = "JalnoLor 2013" Then Me.vp_WhatProgram = "JalnoLor 2013"
                If i = 1 Then
                    Me.vp_WhatCatPreFix = Trim(v_Line)
                End If
                If lineCount = i + 1 Then Exit For
            Next i
            strReader.Close()
            strReader.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Decides the role of this machine from files in the load folder. A missing product .mdf marks
    ''' it as not the server, and a missing product .exe.Config marks it as not a client install.
    ''' For any product other than the two named ones, the ProServe file names are used.
    ''' </summary>
    Private Sub IsThisServer()
        Dim vLoad_This As String = Me.vp_LoadDrive & "\ProServeCustomer.mdf"
        If Me.vp_WhatProgram = "ProFrame 2015" Then vLoad_This = Me.vp_LoadDrive & "\ProFrameCustomer.mdf"
        If Me.vp_WhatProgram = "JalnoLor 2013" Then vLoad_This = Me.vp_LoadDrive & "\JalnoLorCustomer.mdf"
        If Not My.Computer.FileSystem.FileExists(vLoad_This) Then
            Me.vp_IsThisServer = False
        End If

        vLoad_This = Me.vp_LoadDrive & "\ProServe.exe.Config"
        If Me.vp_WhatProgram = "ProFrame 2015" Then vLoad_This = Me.vp_LoadDrive & "\ProFrame.exe.Config"
        If Me.vp_WhatProgram = "JalnoLor 2013" Then vLoad_This = Me.vp_LoadDrive & "\JalnoLor.exe.Config"
        If Not My.Computer.FileSystem.FileExists(vLoad_This) Then
            Me.vp_IsThisClientApp = False
        End If

    End Sub
    Private Sub Form_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' vp_Body is only a text buffer for WhatProgramIsIt, so it is hidden once the form shows.
        Me.vp_Body.Visible = False

    End Sub
    ''' <summary>
    ''' Fills the combo box and vp_ArySqlServers as "host - instance - source" entries and selects
    ''' the first one. Later sources are tried only when the earlier ones yield nothing.
    ''' </summary>
    Private Sub LoadSqlServers()

        Me.vp_TotalServers = 0
        Dim v_getSqlServers As String = ""
        Dim v_dataTable As DataTable
        Try
            ' Network enumeration returns columns ServerName, InstanceName, IsClustered and
            ' Version, in that order. So item 0 is the host, item 1 the instance and item 3 the
            ' version.
            v_dataTable = Sql.SqlDataSourceEnumerator.Instance.GetDataSources()
            Me.m_SqlServersComboBox.Items.Clear()
            'Listing Servers\Instances on Network
            For Each v_RowItem As DataRow In v_dataTable.Rows
                If Not IsDBNull(v_RowItem.Item(0)) Then
                    ' With full SQL checked, each host is also offered as its default MSSQLSERVER
                    ' instance, ahead of any named instance it reports.
                    If Me.m_IsThisFullSql.CheckState = CheckState.Checked Then
                        v_getSqlServers = Trim(v_RowItem(0)) & " - MSSQLSERVER" & " - Default"
                        Me.m_SqlServersComboBox.Items.Add(v_getSqlServers)
                        Me.vp_ArySqlServers(Me.vp_TotalServers, 0) = Trim(v_RowItem(0))
                        Me.vp_ArySqlServers(Me.vp_TotalServers, 1) = "MSSQLSERVER"
                        Me.vp_TotalServers += 1
                    End If
                    If Not IsDBNull(v_RowItem.Item(1)) Then
                        If Not IsDBNull(v_RowItem.Item(3)) Then
                            v_getSqlServers = Trim(v_RowItem(0)) & " - " & Trim(v_RowItem(1)) & " - " & Trim(v_RowItem(3))
                            Me.vp_ArySqlServers(Me.vp_TotalServers, 0) = Trim(v_RowItem(0))
                            Me.vp_ArySqlServers(Me.vp_TotalServers, 1) = Trim(v_RowItem(1))
                            If Len(v_getSqlServers) > 10 Then Me.m_SqlServersComboBox.Items.Add(v_getSqlServers)
                            Me.vp_TotalServers += 1
                        End If
                    End If
                End If
            Next v_RowItem
            If Me.vp_TotalServers > 0 Then
                Me.m_SqlServersComboBox.SelectedIndex = 0
            End If

        Catch ex As Exception
            MessageBox.Show("(1) " & ex.Message)
        End Try

        ' Else-1 (More Stable Method for Single Instance Local SQL)
        'Section Can only find a single Instance on local SQL ??
        Dim vp_ary_servers(10) As String
        ' First fallback: instance names read from the local registry, shown under this computer's
        ' name.
        If Me.vp_TotalServers = 0 Then
            Dim sPlatforn As String = "Registry-32"
            vp_ary_servers = Me.Get_Local_Servers()
            If Me.vp_TotalServers > 0 Then
                ' The count is saved because vp_TotalServers is reset and rebuilt below, and blank
                ' names are skipped without being counted.
                Dim v_TotFound As Int16 = Me.vp_TotalServers
                Me.vp_TotalServers = 0
                Me.m_SqlServersComboBox.Items.Clear()
                For Y As Integer = 0 To v_TotFound - 1
                    If Len(Trim(vp_ary_servers(Y))) > 0 Then
                        v_getSqlServers = Trim(Me.m_ComputerNameTextBox.Text) & " - " & Trim(vp_ary_servers(Y)) & " - " & sPlatforn
                        Me.vp_ArySqlServers(Me.vp_TotalServers, 0) = Trim(Me.m_ComputerNameTextBox.Text)
                        Me.vp_ArySqlServers(Me.vp_TotalServers, 1) = Trim(vp_ary_servers(Y))
                        Me.vp_TotalServers += 1
                        Me.m_SqlServersComboBox.Items.Add(v_getSqlServers)
                    End If
                Next Y
                If Me.vp_TotalServers > 0 Then
                    Me.m_SqlServersComboBox.SelectedIndex = 0
                End If
            End If
        End If
        'Else-2 (More Stable Method for Single Instance Local SQL)
        Dim m_list_servers As List(Of String)
        ' Second fallback: the InstalledInstances list. The default instance arrives as " <root>"
        ' and is trimmed to "<root>".
        If Me.vp_TotalServers = 0 Then
            m_list_servers = Me.Get_Local_Servers2()
            If Me.vp_TotalServers > 0 Then
                Dim v_TotFound As Int16 = Me.vp_TotalServers
                Me.vp_TotalServers = 0
                Me.m_SqlServersComboBox.Items.Clear()
                For Y As Integer = 0 To v_TotFound - 1
                    If Len(Trim(m_list_servers(Y))) > 0 Then
                        v_getSqlServers = Trim(Me.m_ComputerNameTextBox.Text) & " - " & Trim(m_list_servers(Y)) & " - " & "Registry-2"
                        Me.vp_ArySqlServers(Me.vp_TotalServers, 0) = Trim(Me.m_ComputerNameTextBox.Text)
                        Me.vp_ArySqlServers(Me.vp_TotalServers, 1) = Trim(m_list_servers(Y))
                        Me.vp_TotalServers += 1
                        Me.m_SqlServersComboBox.Items.Add(v_getSqlServers)
                    End If
                Next Y
                If Me.vp_TotalServers > 0 Then
                    Me.m_SqlServersComboBox.SelectedIndex = 0
                End If
            End If
        End If
        ' If-3 SQL Server Express (MIGHT HAVE TO DISABLE IF NO NAVTIVE WINDOWS AUTHEN)

        If Me.vp_TotalServers = 0 Then
            ' Last resort: a default SQLEXPRESS entry on this computer, so the list is never left
            ' empty.
            Me.m_SqlServersComboBox.Items.Clear()
            v_getSqlServers = Trim(Me.m_ComputerNameTextBox.Text) & " - SQLEXPRESS" & " - Default"
            Me.vp_ArySqlServers(Me.vp_TotalServers, 0) = Trim(Me.m_ComputerNameTextBox.Text)
            Me.vp_ArySqlServers(Me.vp_TotalServers, 1) = "SQLEXPRESS"
            Me.vp_TotalServers += 1
            Me.m_SqlServersComboBox.Items.Add(v_getSqlServers)
            If Me.vp_TotalServers > 0 Then
                Me.m_SqlServersComboBox.SelectedIndex = 0
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the value names under the Instance Names\SQL key, which are the local instance
    ''' names, and sets vp_TotalServers to their count. It returns Nothing and leaves the count at 0
    ''' when the key is missing or empty.
    ''' </summary>
    Private Function Get_Local_Servers() As String()
        Me.vp_TotalServers = 0
        Dim key As RegistryKey = Nothing
        Try
            key = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Microsoft SQL Server\Instance Names\SQL\", False)
            If Not IsNothing(key) AndAlso key.ValueCount > 0 Then
                Me.vp_TotalServers = key.ValueCount
                Return key.GetValueNames()
            End If
        Catch ex As Exception
            MessageBox.Show("(2) " & ex.Message)
        Finally
            ' Finally closes the key even on the early Return above.
            If Not IsNothing(key) Then key.Close()
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Reads the InstalledInstances multi-string value. Any failure, including an absent key, shows
    ''' message "(3)" and returns an empty list.
    ''' </summary>
    Private Function Get_Local_Servers2() As List(Of String)
        '' InstalledInstances
        Me.vp_TotalServers = 0
        Dim a_instances As New List(Of String)
        Try
            Dim a_InstalledInstances() As String = Microsoft.Win32.Registry.LocalMachine. _
            OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server"). _
           GetValue("InstalledInstances")

            For Each inst As String In a_InstalledInstances
                If inst = "MSSQLSERVER" Then
                    a_instances.Add(" <root>")
                    Me.vp_TotalServers += 1
                Else
                    a_instances.Add(inst)
                    Me.vp_TotalServers += 1
                End If
            Next
        Catch e As Exception
            MessageBox.Show("(3) " & e.Message)
            a_instances.Clear()
        End Try
        Return a_instances

    End Function

    ''' <summary>
    ''' Same lookup as Get_Local_Servers, but under the Wow6432Node branch of the registry.
    ''' </summary>
    Private Function Get_Local_Servers3() As String()
        Me.vp_TotalServers = 0
        Dim key As RegistryKey
        Try
            key = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Wow6432Node\Microsoft SQL Server\Instance Names\SQL\", False)
            If Not IsNothing(key) AndAlso key.ValueCount > 0 Then
                Me.vp_TotalServers = key.ValueCount
                Return key.GetValueNames()
            End If
        Catch ex As Exception
            MessageBox.Show("(4) " & ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Picks the WMI service for the instance and reports whether it is in the Running state. It
    ''' also records the service name in vp_SqlServerNotRunning.
    ''' </summary>
    Private Function IsSQLRunning(ByVal cSqlServer As String) As Boolean
        Dim svc As New Microsoft.SqlServer.Management.Smo.Wmi.ManagedComputer()
        Dim ss As Microsoft.SqlServer.Management.Smo.Wmi.Service
        Dim ssNameLen As Int16 = 0
        Dim ssName2 As String = "None"
        For Each ss In svc.Services
            If Me.f_IsThisCharPresent(ss.Name, cSqlServer) = True Then
                If Me.f_IsThisCharPresent(ss.Name, "MSSQL") = True Then
                    ' The length limit keeps only short names such as "MSSQL$SQLEXPRESS", which
                    ' has 16 characters against a limit of 15 + 2 = 17 for "SQLEXPRESS". Longer
                    ' service names that also mention the instance are rejected.
                    ssNameLen = Len("MSSQL" & Trim(cSqlServer))
                    If Len(Trim(ss.Name)) < ssNameLen + 2 Then
                        ssName2 = Trim(ss.Name)
                        Exit For
                    End If
                End If
            End If
        Next
        Dim svcMrSoftware As Microsoft.SqlServer.Management.Smo.Wmi.Service

        ' Starts from the usual named-instance service name, which a service found by the loop
        ' above replaces.
        svcMrSoftware = svc.Services("MSSQL$" & cSqlServer)
        If ssName2 <> "None" Then svcMrSoftware = svc.Services(ssName2)
        ' No such service on this computer (a server found on the network, say): it is reported as
        ' not running under the name looked for.
        If svcMrSoftware Is Nothing Then
            Me.vp_SqlServerNotRunning = "MSSQL$" & cSqlServer
            Return False
        End If
        Me.vp_SqlServerNotRunning = svcMrSoftware.Name

        If svcMrSoftware.ServiceState = Microsoft.SqlServer.Management.Smo.Wmi.ServiceState.Running Then
            Return True
        Else
            Return False
        End If

    End Function

End Class
