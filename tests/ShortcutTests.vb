' Jobs 2 and 3: picking the application and the desktop shortcut to it.
Public Class ShortcutTests

    ' An application program in a folder of the test's own.
    Private Shared Function Program(ByVal d As Driver, ByVal name As String) As String
        ' An empty file under the Work folder's app subfolder; the tests use only its path.
        Dim file As String = Path.Combine(d.Work, "app", name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, "")
        Return file
    End Function

    Private Shared Function Shortcut(ByVal d As Driver, ByVal name As String) As String()
        ' Reads the shortcut as text lines, matching the [Shortcut] key=value lines the asserts
        ' expect.
        Return IO.File.ReadAllLines(Path.Combine(d.Work, "Desktop", name))
    End Function

    <Fact>
    Public Sub PickApplication_OffersTheShortcutOnlyForTheProductProgram()
        Driver.Run(Sub(d)
                       d.Write("ProServe.exe.Config", "<configuration />")
                       d.Start()
                       ' Cancelling the file dialog picks nothing: the shortcut stays off and
                       ' Load, with a config present, stays on.
                       d.Click("CmdAppPath", "Cancel")
                       Assert.False(d.Enabled("CmdShortcut"))
                       Assert.True(d.Enabled("CmdLoad"))
                       Dim proServe As String = Program(d, "ProServe.exe")
                       ' The path starts with "/", so Click types it into the file dialog's name
                       ' box and presses Open.
                       d.Click("CmdAppPath", proServe)
                       Assert.Equal(proServe, d.Text("vp_AppPath"))
                       Assert.True(d.Enabled("CmdShortcut"))
                       ' With a product program picked, the shortcut is offered and Load is turned
                       ' off.
                       Assert.False(d.Enabled("CmdLoad"))
                       ' Setup.exe isn't a product program, so the buttons swap back.
                       d.Click("CmdAppPath", Program(d, "Setup.exe"))
                       Assert.False(d.Enabled("CmdShortcut"))
                       Assert.True(d.Enabled("CmdLoad"))
                       ' ProFrame.exe is accepted even though the config here is ProServe's.
                       d.Click("CmdAppPath", Program(d, "ProFrame.exe"))
                       Assert.True(d.Enabled("CmdShortcut"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CreateShortcut_WritesItOnTheDesktop_AndARerunReplacesIt()
        Driver.Run(Sub(d)
                       d.Write("ProgID.txt", "ProServe 2012")
                       d.Start()
                       Dim proServe As String = Program(d, "ProServe.exe")
                       d.Click("CmdAppPath", proServe)
                       ' No dialog comes up here; the server test, where a customer catalog is
                       ' present, gets a question first.
                       d.Click("CmdShortcut")
                       Assert.Equal("Shortcut Done", d.Text("m_CutDoneHeader"))
                       ' The name comes from ProgID.txt with the space dropped, "ProServe 2012"
                       ' giving ProServe2012.lnk; the icon path joins the application folder and
                       ' EasyMenu.ico with a backslash.
                       Assert.Equal({"[Shortcut]", "TargetPath=" & proServe, "WorkingDirectory=" & Path.GetDirectoryName(proServe), "IconLocation=" & Driver.AppFolder & "\EasyMenu.ico"},
                                    Shortcut(d, "ProServe2012.lnk"))
                       IO.File.WriteAllText(Path.Combine(d.Work, "Desktop", "ProServe2012.lnk"), "old")
                       d.Click("CmdAppPath", proServe)
                       ' An existing shortcut brings up a Remove message naming the desktop path,
                       ' answered OK, before it is written anew.
                       d.Click("CmdShortcut", "OK")
                       Assert.StartsWith("SetConfig: Remove - " & Path.Combine(d.Work, "Desktop"), d.Seen.Last())
                       ' The new file has replaced the "old" text.
                       Assert.Equal("TargetPath=" & proServe, Shortcut(d, "ProServe2012.lnk")(1))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CreateShortcut_OnTheServer_AsksFirst()
        Driver.Run(Sub(d)
                       d.Write("ProgID.txt", "ProFrame 2015")
                       ' The ProFrameCustomer catalog makes this the server setup, where the
                       ' shortcut asks first.
                       d.Catalog("ProFrameCustomer")
                       d.Start()
                       ' The upper-case PROFRAME.EXE is still recognised.
                       Dim proFrame As String = Program(d, "PROFRAME.EXE")
                       d.Click("CmdAppPath", proFrame)
                       d.Click("CmdShortcut", "No")
                       Assert.Empty(Directory.GetFiles(Path.Combine(d.Work, "Desktop")))
                       d.Click("CmdShortcut", "Yes")
                       Assert.Equal("TargetPath=" & proFrame, Shortcut(d, "ProFrame2015.lnk")(1))
                   End Sub)
    End Sub

    ' The third product, as ProgID.txt names it (issue on its name).
    <Fact>
    Public Sub JalnoLor_IsKnownByItsNameFilesAndProgram()
        Driver.Run(Sub(d)
                       d.Write("ProgID.txt", "JalnoLor 2013", "z")
                       d.Write("JalnoLor.exe.Config", "<configuration />")
                       d.Catalog("JalnoLorCustomer")
                       d.Start()
                       ' The window shows the product name and the prefix joined by a hyphen.
                       Assert.Equal("JalnoLor 2013-z", d.Text("m_ApplicationName"))
                       Assert.True(d.Enabled("CmdLoad"))
                       Dim jalnoLor As String = Program(d, "JalnoLor.exe")
                       d.Click("CmdAppPath", jalnoLor)
                       Assert.True(d.Enabled("CmdShortcut"))
                       ' JalnoLorCustomer is present, so, as on the ProFrame server, the shortcut
                       ' asks first.
                       d.Click("CmdShortcut", "Yes")
                       Assert.Equal("TargetPath=" & jalnoLor, Shortcut(d, "JalnoLor2013.lnk")(1))
                   End Sub)
    End Sub

End Class
