' Job 1: the window opens with what the application folder says.
Public Class StartTests

    <Fact>
    Public Sub Start_WithoutFiles_WritesSysInfoDefaultsAndOffersNoLoad()
        ' Each test prepares its files through d before calling d.Start, since start-up reads the
        ' application folder.
        Driver.Run(Sub(d)
                       d.Start()
                       Assert.Equal("ProServe 2011-z", d.Text("m_ApplicationName"))
                       ' With no SysInfo.txt present, start-up creates one holding three
                       ' tab-separated key/value lines, each ending in a tab, the last being an
                       ' End/End marker.
                       Assert.Equal({"Path1" & vbTab & "C:\ElmeTra\Backup\" & vbTab, "Date1" & vbTab & "No Last Backup Date" & vbTab, "End" & vbTab & "End" & vbTab},
                                    IO.File.ReadAllLines(Path.Combine(Driver.AppFolder, "SysInfo.txt")))
                       Assert.Equal("C:\ElmeTra\Backup\", d.Text("m_DefBackupPath"))
                       Assert.Equal("No Last Backup Date", d.Text("m_LastBackupDate"))
                       Assert.Equal("Version: 1.0.0.0 Build: 2018.1", d.Text("m_MainCopyright"))
                       Assert.Equal("Copyright 2018 - ElmeTra Software", d.Text("m_CopyRightNotice"))
                       ' With no files, the Load button stays disabled and the sub-header stays
                       ' empty, while the app-path button is enabled and the shortcut button is
                       ' not.
                       Assert.False(d.Enabled("CmdLoad"))
                       Assert.Equal("", d.Text("m_SubHeader"))
                       Assert.True(d.Enabled("CmdAppPath"))
                       Assert.False(d.Enabled("CmdShortcut"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Start_ReadsProgIdAndSysInfo_AndOffersLoadWithTheClientConfig()
        Driver.Run(Sub(d)
                       ' ProgID.txt supplies two lines, and the expected name below is the first
                       ' line, a hyphen, then the second line.
                       d.Write("ProgID.txt", "ProFrame 2015", "ab")
                       ' The backup path and date are shown exactly as stored, so a Unix-style
                       ' path and this date format pass through unchanged.
                       d.Write("SysInfo.txt", "Path1" & vbTab & "/srv/backup/" & vbTab, "Date1" & vbTab & "05/29/2010 03:45 PM" & vbTab, "End" & vbTab & "End" & vbTab)
                       d.Write("ProFrame.exe.Config", "<configuration />")
                       d.Start()
                       Assert.Equal("ProFrame 2015-ab", d.Text("m_ApplicationName"))
                       Assert.Equal("/srv/backup/", d.Text("m_DefBackupPath"))
                       Assert.Equal("05/29/2010 03:45 PM", d.Text("m_LastBackupDate"))
                       ' Unlike the first test, these files turn the Load button on and fill the
                       ' sub-header with a prompt.
                       Assert.True(d.Enabled("CmdLoad"))
                       Assert.Equal("..............Please Select the Load Button --->", d.Text("m_SubHeader"))
                   End Sub)
    End Sub

End Class
