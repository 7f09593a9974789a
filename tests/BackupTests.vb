' Jobs 4, 10 and 11: Load, Backup and the backup folder.
Public Class BackupTests

    ''' <summary>
    ''' SysInfo.txt sits in the program's folder, not in the test's work folder. The tests read it
    ''' back to check what the program wrote into it.
    ''' </summary>
    Private Shared ReadOnly SysInfo As String = Path.Combine(Driver.AppFolder, "SysInfo.txt")

    ' A backup folder of the test's own, with its trailing separator, named in SysInfo.txt.
    Private Shared Function BackupFolder(ByVal d As Driver) As String
        ' The trailing separator lets callers append a set name directly, as in folder & "Set_1"
        ' or folder & "Set_2/old.txt".
        Dim folder As String = Path.Combine(d.Work, "backup") & Path.DirectorySeparatorChar
        ' Only Set_1 is made here. The first test expects Set_2 to Set_5 to exist after Load, so
        ' Load must create the missing sets.
        Directory.CreateDirectory(folder & "Set_1")
        ' Each SysInfo.txt line is a tab-separated key and value and ends with a tab. The Date1
        ' line starts as "No Backup Date" until a backup records its stamp.
        d.Write("SysInfo.txt", "Path1" & vbTab & folder & vbTab, "Date1" & vbTab & "No Backup Date" & vbTab, "End" & vbTab & "End" & vbTab)
        Return folder
    End Function

    <Fact>
    Public Sub Load_ListsTheRegisteredInstances_AndOffersTheServerJobsWithBackupBesideSet1()
        Driver.Run(Sub(d)
                       Dim folder As String = BackupFolder(d)
                       d.Instance("SQLA")
                       CatalogTests.LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       Dim host As String = d.Text("m_ComputerNameTextBox")
                       Dim list As ComboBox = DirectCast(d.Control("m_SqlServersComboBox"), ComboBox)
                       ' Each entry has the form "host - instance - Registry-32", in this order.
                       ' The first entry, SQLA, must be the selected one.
                       Assert.Equal({host & " - SQLA - Registry-32", host & " - SQLTEST - Registry-32"}, list.Items.Cast(Of String)())
                       Assert.Equal(0, list.SelectedIndex)
                       For Each name As String In {"CmdSetConfig", "m_WinAuthen", "CmdSetCatalog", "m_AttachOpts", "CmdSetTables", "CmdSetIndex", "CmdSetBackUp"}
                           Assert.True(d.Enabled(name), name)
                       Next
                       ' After a successful Load, the backup-folder button and Load itself are
                       ' expected to be off, while every server job listed above is on.
                       Assert.False(d.Enabled("CmdPathListTab"))
                       Assert.False(d.Enabled("CmdLoad"))
                       Assert.All({"Set_2", "Set_3", "Set_4", "Set_5"}, Sub(s) Assert.True(Directory.Exists(folder & s), s))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Load_WithNoInstanceRegistered_OffersSqlExpress_AndAClientOnlyConfigure()
        Driver.Run(Sub(d)
                       d.Write("ProgID.txt", "ProFrame 2015", "z")
                       d.Write("ProFrame.exe.Config", "<configuration />")
                       d.Start()
                       d.Click("CmdLoad", "Yes", "OK", "OK")
                       Assert.StartsWith(": (3) ", d.Seen.Last())
                       Dim list As ComboBox = DirectCast(d.Control("m_SqlServersComboBox"), ComboBox)
                       ' With no instance registered, the only entry is the default SQLEXPRESS on
                       ' this host. Only Configure stays enabled; the catalog and index jobs do
                       ' not.
                       Assert.Equal({d.Text("m_ComputerNameTextBox") & " - SQLEXPRESS - Default"}, list.Items.Cast(Of String)())
                       Assert.True(d.Enabled("CmdSetConfig"))
                       Assert.False(d.Enabled("CmdSetCatalog"))
                       Assert.False(d.Enabled("CmdSetIndex"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub BackupFolder_ThePickedFilesFolderBecomesTheBackupPath()
        Driver.Run(Sub(d)
                       CatalogTests.LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       Assert.True(d.Enabled("CmdPathListTab"))
                       Dim folder As String = Path.Combine(d.Work, "backup")
                       Directory.CreateDirectory(folder)
                       IO.File.WriteAllText(Path.Combine(folder, "pick.txt"), "")
                       d.Click("CmdPathListTab", Path.Combine(folder, "pick.txt"))
                       ' The folder of the picked file is expected with "/" appended, both in the
                       ' text box and on the Path1 line of SysInfo.txt. The Date1 and End lines
                       ' stay as they were.
                       Assert.Equal(folder & "/", d.Text("m_DefBackupPath"))
                       Assert.Equal({"Path1" & vbTab & folder & "/" & vbTab, "Date1" & vbTab & "No Backup Date" & vbTab, "End" & vbTab & "End" & vbTab}, IO.File.ReadAllLines(SysInfo))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Backup_AnEmptyLoginEndsTheClickWithBackupStillOffered()
        Driver.Run(Sub(d)
                       BackupFolder(d)
                       CatalogTests.LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       ' Backup stays enabled after the empty login, and its header must still
                       ' show the prompt text.
                       CatalogTests.EmptyLogin(d, "CmdSetBackUp", "Yes")
                       Assert.True(d.Enabled("CmdSetBackUp"))
                       Assert.Equal("......OR Select the Backup Button --->", d.Text("m_SetBackUpHeader"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Backup_RotatesTheSetsCopiesTheCatalogsIntoSet1AndRecordsTheDate()
        Driver.Run(Sub(d)
                       Dim folder As String = BackupFolder(d)
                       ' A file placed in Set_1 before the backup must be found in Set_2
                       ' afterwards. This shows the sets shift up by one before the new copies go
                       ' into Set_1.
                       IO.File.WriteAllText(folder & "Set_1/old.txt", "old")
                       CatalogTests.LoadServer(d, "ProServe 2012|z", "ProServeCustomer")
                       d.Catalog("akSystem")
                       d.Click("CmdSetCatalog", "Yes", "OK")
                       d.Click("CmdSetBackUp", "Yes", "OK")
                       Assert.Equal("Message: SQL Backup Completed Successful...", d.Seen.Last())
                       Assert.True(IO.File.Exists(folder & "Set_2/old.txt"))
                       ' The ordinal sort puts uppercase before lowercase: "P" (0x50) comes before
                       ' "a" (0x61). This is why ProServeCustomer's two files come first. Each
                       ' catalog contributes a .mdf file and a _log.ldf file.
                       Assert.Equal({"ProServeCustomer.mdf", "ProServeCustomer_log.ldf", "akSystem.mdf", "akSystem_log.ldf"},
                                    Directory.GetFiles(folder & "Set_1").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n, StringComparer.Ordinal))
                       ' Both catalogs must still be attached under their z_ names after the
                       ' backup.
                       Assert.Equal({"z_akSystem", "z_ProServeCustomer"}, CatalogTests.Names(d))
                       Dim stamp As String = d.Text("m_LastBackupDate")
                       ' The stamp must begin with two digits, a slash, two digits, a slash, four
                       ' digits, a space, hh:mm and another space; anything may follow. The same
                       ' text must then appear as the value on SysInfo.txt's second line.
                       Assert.Matches("^\d\d/\d\d/\d{4} \d\d:\d\d ", stamp)
                       Assert.Equal("Date1" & vbTab & stamp & vbTab, IO.File.ReadAllLines(SysInfo)(1))
                   End Sub)
    End Sub

End Class
