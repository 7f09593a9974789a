Partial Class MainScr
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim Label8 As System.Windows.Forms.Label
        Dim Label108 As System.Windows.Forms.Label
        Dim Label5 As System.Windows.Forms.Label
        Dim Label11 As System.Windows.Forms.Label
        Dim Label25 As System.Windows.Forms.Label
        Dim Label12 As System.Windows.Forms.Label
        Dim Label13 As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainScr))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.m_ComputerNameTextBox = New System.Windows.Forms.TextBox()
        Me.CmdSetConfig = New System.Windows.Forms.Button()
        Me.m_SqlServersComboBox = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.m_CopyRightNotice = New System.Windows.Forms.Label()
        Me.m_MainCopyright = New System.Windows.Forms.Label()
        Me.vp_Body = New System.Windows.Forms.TextBox()
        Me.m_ConfigureHeader = New System.Windows.Forms.Label()
        Me.CmdLoad = New System.Windows.Forms.Button()
        Me.m_SubHeader = New System.Windows.Forms.Label()
        Me.CmdShortcut = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CmdAppPath = New System.Windows.Forms.Button()
        Me.vp_AppPath = New System.Windows.Forms.TextBox()
        Me.m_CutHeader = New System.Windows.Forms.Label()
        Me.m_ApplicationName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.m_CutDoneHeader = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CmdSetCatalog = New System.Windows.Forms.Button()
        Me.m_SetCatalogHeader = New System.Windows.Forms.Label()
        Me.m_AttachOpts = New System.Windows.Forms.CheckBox()
        Me.m_RebuildLogFiles = New System.Windows.Forms.CheckBox()
        Me.m_WinAuthen = New System.Windows.Forms.CheckBox()
        Me.m_SetUpdTablesHeader = New System.Windows.Forms.Label()
        Me.CmdSetTables = New System.Windows.Forms.Button()
        Me.m_SetIndexHeader = New System.Windows.Forms.Label()
        Me.CmdSetIndex = New System.Windows.Forms.Button()
        Me.m_IsThisFullSql = New System.Windows.Forms.CheckBox()
        Me.m_SetBackUpHeader = New System.Windows.Forms.Label()
        Me.CmdSetBackUp = New System.Windows.Forms.Button()
        Me.CmdPathListTab = New System.Windows.Forms.Button()
        Me.m_DefBackupPath = New System.Windows.Forms.TextBox()
        Me.m_LastBackupDate = New System.Windows.Forms.TextBox()
        Label8 = New System.Windows.Forms.Label()
        Label108 = New System.Windows.Forms.Label()
        Label5 = New System.Windows.Forms.Label()
        Label11 = New System.Windows.Forms.Label()
        Label25 = New System.Windows.Forms.Label()
        Label12 = New System.Windows.Forms.Label()
        Label13 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label8
        '
        Label8.AutoSize = True
        Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label8.Location = New System.Drawing.Point(29, 56)
        Label8.Name = "Label8"
        Label8.Size = New System.Drawing.Size(123, 15)
        Label8.TabIndex = 131
        Label8.Text = "Application Path..."
        '
        'Label108
        '
        Label108.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label108.CausesValidation = False
        Label108.Location = New System.Drawing.Point(0, 49)
        Label108.Name = "Label108"
        Label108.Size = New System.Drawing.Size(485, 2)
        Label108.TabIndex = 147
        Label108.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label5.CausesValidation = False
        Label5.Location = New System.Drawing.Point(0, 161)
        Label5.Name = "Label5"
        Label5.Size = New System.Drawing.Size(485, 2)
        Label5.TabIndex = 148
        Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label11
        '
        Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label11.CausesValidation = False
        Label11.Location = New System.Drawing.Point(0, 389)
        Label11.Name = "Label11"
        Label11.Size = New System.Drawing.Size(485, 2)
        Label11.TabIndex = 149
        Label11.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label25
        '
        Label25.AutoSize = True
        Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label25.Location = New System.Drawing.Point(39, 481)
        Label25.Name = "Label25"
        Label25.Size = New System.Drawing.Size(231, 13)
        Label25.TabIndex = 460
        Label25.Text = "Default Backup Path (ex: C:\ElmeTra\Backup)"
        '
        'Label12
        '
        Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Label12.CausesValidation = False
        Label12.Location = New System.Drawing.Point(0, 449)
        Label12.Name = "Label12"
        Label12.Size = New System.Drawing.Size(485, 2)
        Label12.TabIndex = 462
        Label12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label13
        '
        Label13.AutoSize = True
        Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label13.Location = New System.Drawing.Point(359, 481)
        Label13.Name = "Label13"
        Label13.Size = New System.Drawing.Size(93, 13)
        Label13.TabIndex = 464
        Label13.Text = "Last Backup Date"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 173)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Local Computer:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(5, 201)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(121, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "SQL Server Instance:"
        '
        'm_ComputerNameTextBox
        '
        Me.m_ComputerNameTextBox.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.m_ComputerNameTextBox.Location = New System.Drawing.Point(127, 171)
        Me.m_ComputerNameTextBox.MaxLength = 200
        Me.m_ComputerNameTextBox.Name = "m_ComputerNameTextBox"
        Me.m_ComputerNameTextBox.ReadOnly = True
        Me.m_ComputerNameTextBox.Size = New System.Drawing.Size(250, 20)
        Me.m_ComputerNameTextBox.TabIndex = 2
        Me.m_ComputerNameTextBox.TabStop = False
        '
        'CmdSetConfig
        '
        Me.CmdSetConfig.Location = New System.Drawing.Point(399, 317)
        Me.CmdSetConfig.Name = "CmdSetConfig"
        Me.CmdSetConfig.Size = New System.Drawing.Size(75, 23)
        Me.CmdSetConfig.TabIndex = 4
        Me.CmdSetConfig.Text = "Configure"
        Me.CmdSetConfig.UseVisualStyleBackColor = True
        '
        'm_SqlServersComboBox
        '
        Me.m_SqlServersComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.m_SqlServersComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.m_SqlServersComboBox.FormattingEnabled = True
        Me.m_SqlServersComboBox.Location = New System.Drawing.Point(127, 197)
        Me.m_SqlServersComboBox.Name = "m_SqlServersComboBox"
        Me.m_SqlServersComboBox.Size = New System.Drawing.Size(352, 21)
        Me.m_SqlServersComboBox.TabIndex = 5
        Me.m_SqlServersComboBox.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 246)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(461, 52)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(236, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "System Configuration Setup Utility..."
        '
        'm_CopyRightNotice
        '
        Me.m_CopyRightNotice.AutoSize = True
        Me.m_CopyRightNotice.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CopyRightNotice.Location = New System.Drawing.Point(288, 520)
        Me.m_CopyRightNotice.Margin = New System.Windows.Forms.Padding(0)
        Me.m_CopyRightNotice.Name = "m_CopyRightNotice"
        Me.m_CopyRightNotice.Size = New System.Drawing.Size(191, 13)
        Me.m_CopyRightNotice.TabIndex = 8
        Me.m_CopyRightNotice.Text = ".......Copyright 2018 - elmetra software"
        Me.m_CopyRightNotice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'm_MainCopyright
        '
        Me.m_MainCopyright.AutoSize = True
        Me.m_MainCopyright.Dock = System.Windows.Forms.DockStyle.Right
        Me.m_MainCopyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_MainCopyright.Location = New System.Drawing.Point(325, 0)
        Me.m_MainCopyright.Name = "m_MainCopyright"
        Me.m_MainCopyright.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.m_MainCopyright.Size = New System.Drawing.Size(159, 13)
        Me.m_MainCopyright.TabIndex = 101
        Me.m_MainCopyright.Text = "Version number and build date..."
        Me.m_MainCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'vp_Body
        '
        Me.vp_Body.Location = New System.Drawing.Point(246, 2)
        Me.vp_Body.Multiline = True
        Me.vp_Body.Name = "vp_Body"
        Me.vp_Body.ReadOnly = True
        Me.vp_Body.Size = New System.Drawing.Size(10, 10)
        Me.vp_Body.TabIndex = 105
        Me.vp_Body.TabStop = False
        '
        'm_ConfigureHeader
        '
        Me.m_ConfigureHeader.AutoSize = True
        Me.m_ConfigureHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_ConfigureHeader.Location = New System.Drawing.Point(105, 322)
        Me.m_ConfigureHeader.Name = "m_ConfigureHeader"
        Me.m_ConfigureHeader.Size = New System.Drawing.Size(292, 15)
        Me.m_ConfigureHeader.TabIndex = 106
        Me.m_ConfigureHeader.Text = "Setup Configuration Completed Successful..."
        Me.m_ConfigureHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdLoad
        '
        Me.CmdLoad.Location = New System.Drawing.Point(431, 220)
        Me.CmdLoad.Name = "CmdLoad"
        Me.CmdLoad.Size = New System.Drawing.Size(50, 23)
        Me.CmdLoad.TabIndex = 0
        Me.CmdLoad.TabStop = False
        Me.CmdLoad.Text = "Load"
        Me.CmdLoad.UseVisualStyleBackColor = True
        '
        'm_SubHeader
        '
        Me.m_SubHeader.AutoSize = True
        Me.m_SubHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_SubHeader.Location = New System.Drawing.Point(128, 222)
        Me.m_SubHeader.Name = "m_SubHeader"
        Me.m_SubHeader.Size = New System.Drawing.Size(299, 15)
        Me.m_SubHeader.TabIndex = 107
        Me.m_SubHeader.Text = "Computer Name - SQL Server Name - Version" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'CmdShortcut
        '
        Me.CmdShortcut.Location = New System.Drawing.Point(384, 94)
        Me.CmdShortcut.Name = "CmdShortcut"
        Me.CmdShortcut.Size = New System.Drawing.Size(95, 23)
        Me.CmdShortcut.TabIndex = 109
        Me.CmdShortcut.Text = "Create Shortcut"
        Me.CmdShortcut.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(174, 15)
        Me.Label6.TabIndex = 111
        Me.Label6.Text = "Server - SQL Server Setup"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(151, 15)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "Client - Shortcut Setup"
        '
        'CmdAppPath
        '
        Me.CmdAppPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAppPath.Location = New System.Drawing.Point(2, 74)
        Me.CmdAppPath.Name = "CmdAppPath"
        Me.CmdAppPath.Size = New System.Drawing.Size(25, 20)
        Me.CmdAppPath.TabIndex = 132
        Me.CmdAppPath.TabStop = False
        Me.CmdAppPath.Text = "....."
        Me.CmdAppPath.UseVisualStyleBackColor = True
        '
        'vp_AppPath
        '
        Me.vp_AppPath.Location = New System.Drawing.Point(29, 74)
        Me.vp_AppPath.MaxLength = 150
        Me.vp_AppPath.Name = "vp_AppPath"
        Me.vp_AppPath.ReadOnly = True
        Me.vp_AppPath.Size = New System.Drawing.Size(450, 20)
        Me.vp_AppPath.TabIndex = 130
        Me.vp_AppPath.TabStop = False
        '
        'm_CutHeader
        '
        Me.m_CutHeader.AutoSize = True
        Me.m_CutHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CutHeader.Location = New System.Drawing.Point(3, 98)
        Me.m_CutHeader.Name = "m_CutHeader"
        Me.m_CutHeader.Size = New System.Drawing.Size(369, 39)
        Me.m_CutHeader.TabIndex = 133
        Me.m_CutHeader.Text = resources.GetString("m_CutHeader.Text")
        '
        'm_ApplicationName
        '
        Me.m_ApplicationName.Location = New System.Drawing.Point(382, 18)
        Me.m_ApplicationName.MaxLength = 100
        Me.m_ApplicationName.Name = "m_ApplicationName"
        Me.m_ApplicationName.ReadOnly = True
        Me.m_ApplicationName.Size = New System.Drawing.Size(100, 20)
        Me.m_ApplicationName.TabIndex = 135
        Me.m_ApplicationName.TabStop = False
        Me.m_ApplicationName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(311, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(70, 15)
        Me.Label9.TabIndex = 134
        Me.Label9.Text = "Application:"
        '
        'm_CutDoneHeader
        '
        Me.m_CutDoneHeader.AutoSize = True
        Me.m_CutDoneHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_CutDoneHeader.Location = New System.Drawing.Point(382, 123)
        Me.m_CutDoneHeader.Name = "m_CutDoneHeader"
        Me.m_CutDoneHeader.Size = New System.Drawing.Size(98, 15)
        Me.m_CutDoneHeader.TabIndex = 136
        Me.m_CutDoneHeader.Text = "Shortcut Done"
        Me.m_CutDoneHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(170, 57)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(278, 13)
        Me.Label10.TabIndex = 137
        Me.Label10.Text = "(Normally the Application Path is a mapped network drive)"
        '
        'CmdSetCatalog
        '
        Me.CmdSetCatalog.Location = New System.Drawing.Point(399, 343)
        Me.CmdSetCatalog.Name = "CmdSetCatalog"
        Me.CmdSetCatalog.Size = New System.Drawing.Size(75, 23)
        Me.CmdSetCatalog.TabIndex = 138
        Me.CmdSetCatalog.Text = "SQL Catalog"
        Me.CmdSetCatalog.UseVisualStyleBackColor = True
        '
        'm_SetCatalogHeader
        '
        Me.m_SetCatalogHeader.AutoSize = True
        Me.m_SetCatalogHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_SetCatalogHeader.Location = New System.Drawing.Point(105, 347)
        Me.m_SetCatalogHeader.Name = "m_SetCatalogHeader"
        Me.m_SetCatalogHeader.Size = New System.Drawing.Size(292, 15)
        Me.m_SetCatalogHeader.TabIndex = 139
        Me.m_SetCatalogHeader.Text = "Setup Configuration Completed Successful..."
        Me.m_SetCatalogHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'm_AttachOpts
        '
        Me.m_AttachOpts.AutoSize = True
        Me.m_AttachOpts.Location = New System.Drawing.Point(10, 370)
        Me.m_AttachOpts.Name = "m_AttachOpts"
        Me.m_AttachOpts.Size = New System.Drawing.Size(146, 17)
        Me.m_AttachOpts.TabIndex = 140
        Me.m_AttachOpts.TabStop = False
        Me.m_AttachOpts.Text = "Attach/Detach/Reattach"
        Me.m_AttachOpts.ThreeState = True
        Me.m_AttachOpts.UseVisualStyleBackColor = True
        '
        'm_RebuildLogFiles
        '
        Me.m_RebuildLogFiles.AutoSize = True
        Me.m_RebuildLogFiles.Location = New System.Drawing.Point(169, 370)
        Me.m_RebuildLogFiles.Name = "m_RebuildLogFiles"
        Me.m_RebuildLogFiles.Size = New System.Drawing.Size(107, 17)
        Me.m_RebuildLogFiles.TabIndex = 141
        Me.m_RebuildLogFiles.TabStop = False
        Me.m_RebuildLogFiles.Text = "Rebuild Log Files"
        Me.m_RebuildLogFiles.UseVisualStyleBackColor = True
        '
        'm_WinAuthen
        '
        Me.m_WinAuthen.AutoSize = True
        Me.m_WinAuthen.Location = New System.Drawing.Point(10, 303)
        Me.m_WinAuthen.Name = "m_WinAuthen"
        Me.m_WinAuthen.Size = New System.Drawing.Size(300, 17)
        Me.m_WinAuthen.TabIndex = 142
        Me.m_WinAuthen.TabStop = False
        Me.m_WinAuthen.Text = "Use Windows Authentication / SQL Server Authentication"
        Me.m_WinAuthen.UseVisualStyleBackColor = True
        '
        'm_SetUpdTablesHeader
        '
        Me.m_SetUpdTablesHeader.AutoSize = True
        Me.m_SetUpdTablesHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_SetUpdTablesHeader.Location = New System.Drawing.Point(104, 400)
        Me.m_SetUpdTablesHeader.Name = "m_SetUpdTablesHeader"
        Me.m_SetUpdTablesHeader.Size = New System.Drawing.Size(292, 15)
        Me.m_SetUpdTablesHeader.TabIndex = 144
        Me.m_SetUpdTablesHeader.Text = "Setup Configuration Completed Successful..."
        Me.m_SetUpdTablesHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdSetTables
        '
        Me.CmdSetTables.Location = New System.Drawing.Point(398, 396)
        Me.CmdSetTables.Name = "CmdSetTables"
        Me.CmdSetTables.Size = New System.Drawing.Size(75, 23)
        Me.CmdSetTables.TabIndex = 143
        Me.CmdSetTables.Text = "Upd Tables"
        Me.CmdSetTables.UseVisualStyleBackColor = True
        '
        'm_SetIndexHeader
        '
        Me.m_SetIndexHeader.AutoSize = True
        Me.m_SetIndexHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_SetIndexHeader.Location = New System.Drawing.Point(104, 427)
        Me.m_SetIndexHeader.Name = "m_SetIndexHeader"
        Me.m_SetIndexHeader.Size = New System.Drawing.Size(292, 15)
        Me.m_SetIndexHeader.TabIndex = 146
        Me.m_SetIndexHeader.Text = "Setup Configuration Completed Successful..."
        Me.m_SetIndexHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdSetIndex
        '
        Me.CmdSetIndex.Location = New System.Drawing.Point(398, 423)
        Me.CmdSetIndex.Name = "CmdSetIndex"
        Me.CmdSetIndex.Size = New System.Drawing.Size(75, 23)
        Me.CmdSetIndex.TabIndex = 145
        Me.CmdSetIndex.Text = "Rebuild Idx"
        Me.CmdSetIndex.UseVisualStyleBackColor = True
        '
        'm_IsThisFullSql
        '
        Me.m_IsThisFullSql.AutoSize = True
        Me.m_IsThisFullSql.Location = New System.Drawing.Point(408, 175)
        Me.m_IsThisFullSql.Name = "m_IsThisFullSql"
        Me.m_IsThisFullSql.Size = New System.Drawing.Size(66, 17)
        Me.m_IsThisFullSql.TabIndex = 150
        Me.m_IsThisFullSql.TabStop = False
        Me.m_IsThisFullSql.Text = "Full SQL"
        Me.m_IsThisFullSql.UseVisualStyleBackColor = True
        '
        'm_SetBackUpHeader
        '
        Me.m_SetBackUpHeader.AutoSize = True
        Me.m_SetBackUpHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_SetBackUpHeader.Location = New System.Drawing.Point(102, 459)
        Me.m_SetBackUpHeader.Name = "m_SetBackUpHeader"
        Me.m_SetBackUpHeader.Size = New System.Drawing.Size(292, 15)
        Me.m_SetBackUpHeader.TabIndex = 152
        Me.m_SetBackUpHeader.Text = "Setup Configuration Completed Successful..."
        Me.m_SetBackUpHeader.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmdSetBackUp
        '
        Me.CmdSetBackUp.Location = New System.Drawing.Point(397, 455)
        Me.CmdSetBackUp.Name = "CmdSetBackUp"
        Me.CmdSetBackUp.Size = New System.Drawing.Size(75, 23)
        Me.CmdSetBackUp.TabIndex = 151
        Me.CmdSetBackUp.Text = "Backup"
        Me.CmdSetBackUp.UseVisualStyleBackColor = True
        '
        'CmdPathListTab
        '
        Me.CmdPathListTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPathListTab.Location = New System.Drawing.Point(12, 497)
        Me.CmdPathListTab.Name = "CmdPathListTab"
        Me.CmdPathListTab.Size = New System.Drawing.Size(25, 20)
        Me.CmdPathListTab.TabIndex = 461
        Me.CmdPathListTab.TabStop = False
        Me.CmdPathListTab.Text = "....."
        Me.CmdPathListTab.UseVisualStyleBackColor = True
        '
        'm_DefBackupPath
        '
        Me.m_DefBackupPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_DefBackupPath.Location = New System.Drawing.Point(40, 497)
        Me.m_DefBackupPath.MaxLength = 2500
        Me.m_DefBackupPath.Name = "m_DefBackupPath"
        Me.m_DefBackupPath.ReadOnly = True
        Me.m_DefBackupPath.Size = New System.Drawing.Size(285, 20)
        Me.m_DefBackupPath.TabIndex = 459
        Me.m_DefBackupPath.TabStop = False
        '
        'm_LastBackupDate
        '
        Me.m_LastBackupDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.m_LastBackupDate.Location = New System.Drawing.Point(330, 497)
        Me.m_LastBackupDate.MaxLength = 65
        Me.m_LastBackupDate.Name = "m_LastBackupDate"
        Me.m_LastBackupDate.ReadOnly = True
        Me.m_LastBackupDate.Size = New System.Drawing.Size(150, 20)
        Me.m_LastBackupDate.TabIndex = 463
        Me.m_LastBackupDate.TabStop = False
        Me.m_LastBackupDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MainScr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 536)
        Me.Controls.Add(Me.m_LastBackupDate)
        Me.Controls.Add(Label13)
        Me.Controls.Add(Label12)
        Me.Controls.Add(Me.CmdPathListTab)
        Me.Controls.Add(Me.m_DefBackupPath)
        Me.Controls.Add(Label25)
        Me.Controls.Add(Me.m_SetBackUpHeader)
        Me.Controls.Add(Me.CmdSetBackUp)
        Me.Controls.Add(Me.m_IsThisFullSql)
        Me.Controls.Add(Label11)
        Me.Controls.Add(Label5)
        Me.Controls.Add(Label108)
        Me.Controls.Add(Me.m_SetIndexHeader)
        Me.Controls.Add(Me.CmdSetIndex)
        Me.Controls.Add(Me.m_SetUpdTablesHeader)
        Me.Controls.Add(Me.CmdSetTables)
        Me.Controls.Add(Me.m_WinAuthen)
        Me.Controls.Add(Me.m_RebuildLogFiles)
        Me.Controls.Add(Me.m_AttachOpts)
        Me.Controls.Add(Me.m_SetCatalogHeader)
        Me.Controls.Add(Me.CmdSetCatalog)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.m_CutDoneHeader)
        Me.Controls.Add(Me.m_ApplicationName)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.m_CutHeader)
        Me.Controls.Add(Me.CmdAppPath)
        Me.Controls.Add(Me.vp_AppPath)
        Me.Controls.Add(Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CmdShortcut)
        Me.Controls.Add(Me.m_SubHeader)
        Me.Controls.Add(Me.CmdLoad)
        Me.Controls.Add(Me.m_ConfigureHeader)
        Me.Controls.Add(Me.vp_Body)
        Me.Controls.Add(Me.m_MainCopyright)
        Me.Controls.Add(Me.m_CopyRightNotice)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.m_SqlServersComboBox)
        Me.Controls.Add(Me.CmdSetConfig)
        Me.Controls.Add(Me.m_ComputerNameTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 575)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 575)
        Me.Name = "MainScr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "System Configuration .Net 4.6"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CmdSetConfig As Button
    Friend WithEvents m_SqlServersComboBox As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents m_CopyRightNotice As Label
    Friend WithEvents m_MainCopyright As Label
    Friend WithEvents vp_Body As TextBox
    Friend WithEvents m_ConfigureHeader As Label
    Friend WithEvents CmdLoad As Button
    Friend WithEvents m_SubHeader As Label
    Friend WithEvents CmdShortcut As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents CmdAppPath As Button
    Friend WithEvents vp_AppPath As TextBox
    Friend WithEvents m_CutHeader As Label
    Friend WithEvents m_ApplicationName As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents m_CutDoneHeader As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents CmdSetCatalog As Button
    Friend WithEvents m_SetCatalogHeader As Label
    Friend WithEvents m_AttachOpts As CheckBox
    Friend WithEvents m_RebuildLogFiles As CheckBox
    Friend WithEvents m_WinAuthen As CheckBox
    Friend WithEvents m_SetUpdTablesHeader As Label
    Friend WithEvents CmdSetTables As Button
    Friend WithEvents m_SetIndexHeader As Label
    Friend WithEvents CmdSetIndex As Button
    Friend WithEvents m_IsThisFullSql As CheckBox
    Friend WithEvents m_SetBackUpHeader As Label
    Friend WithEvents CmdSetBackUp As Button
    Friend WithEvents CmdPathListTab As Button
    Friend WithEvents m_DefBackupPath As TextBox
    Friend WithEvents m_LastBackupDate As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents m_ComputerNameTextBox As TextBox
End Class
