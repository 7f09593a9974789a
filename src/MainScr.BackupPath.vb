' Lets the user pick a file, keeps its folder as the default backup path in m_DefBackupPath, and
' rewrites the file at strSysInfoFile from scratch as tab-separated records. Dispose releases the
' form's designer components and then the base form.
Imports System.IO
Partial Public Class MainScr

    Private Sub CmdPathListTab_Click(sender As Object, e As EventArgs) Handles CmdPathListTab.Click
        Dim objBrowser As New OpenFileDialog
        Dim strDir As String
        objBrowser.Filter = "TEXT Files (*.TXT) |*.TXT|All Files (*.*) |*.*"
        objBrowser.Title = "Default Backup Path"
        objBrowser.ReadOnlyChecked = True
        objBrowser.AddExtension = True
        objBrowser.Multiselect = False
        strDir = ""
        ' Nothing changes unless the dialog returns OK.
        If objBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            strDir = objBrowser.FileName
            Dim FileLen As Short = 0
            Dim intRc As Short = 0
            FileLen = Len(Trim(strDir))
            ' Cuts characters off the end until the last one is the platform's folder separator
            ' ("\" on Windows, "/" under Mono), keeping the separator: "C:\Bak\db.txt" becomes
            ' "C:\Bak\". At most 101 characters are removed.
            Do
                ' Mid is 1-based, so position FileLen - intRc is always the current last character
                ' after intRc cuts.
                If Mid(strDir, FileLen - intRc, 1) = IO.Path.DirectorySeparatorChar Then
                    Exit Do
                End If
                strDir = Mid(strDir, 1, FileLen - (intRc + 1))
                intRc = intRc + 1
            Loop While intRc <= 100
            m_DefBackupPath.Text = Trim(strDir)
            ' Deleting first means the file is always recreated, so any earlier Date1 value is
            ' replaced by "No Backup Date".
            If My.Computer.FileSystem.FileExists(strSysInfoFile) = True Then
                My.Computer.FileSystem.DeleteFile(strSysInfoFile)
            End If
            Dim strTmp As String
            Dim strEntry As String
            strTmp = ""
            strEntry = ""
            If My.Computer.FileSystem.FileExists(strSysInfoFile) = False Then
                ' Using closes and flushes the writer even if a write throws.
                Using SysFile As New StreamWriter(strSysInfoFile)
                    ' Each record is a name, a tab, a value and a trailing tab.
                    strEntry = "Path1" & vbTab & m_DefBackupPath.Text & vbTab
                    SysFile.WriteLine(strEntry)
                    strEntry = "Date1" & vbTab & "No Backup Date" & vbTab
                    SysFile.WriteLine(strEntry)
                    ' The End record closes the list.
                    strTmp = "End" & vbTab & "End" & vbTab
                    SysFile.WriteLine(strTmp)
                End Using
            End If

        End If
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes the base Dispose run even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
