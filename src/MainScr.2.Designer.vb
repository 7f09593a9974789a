Partial Class MainScr
    Inherits System.Windows.Forms.Form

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
End Class
