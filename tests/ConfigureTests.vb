' Jobs 5 and 6: the .exe.Config rewritten for the chosen instance, and the authentication box.
Public Class ConfigureTests

    Private Const Marker As String = "<!-- After Install - Change To Data Source = OLDPC\SQLEXPRESS; -->"
    ''' <summary>
    ''' A Windows-authentication connection line for catalog z_ProServeSystem; the tests check that
    ''' Configure swaps in the instance and the ab prefix.
    ''' </summary>
    Private Const Template As String = "connectionString=""Data Source=OLDPC\SQLEXPRESS;Initial Catalog=z_ProServeSystem;Integrated Security=True;"""

    ' A ProServe 2012 client with prefix "ab", loaded against the stand-in instance SQLTEST.
    Private Shared Sub LoadClient(ByVal d As Driver)
        d.Write("ProgID.txt", "ProServe 2012", "ab")
        ' The connection string sits on a line of its own so ConfigLine can find it.
        d.Write("ProServe.exe.Config", "<configuration>", Marker, "<connectionStrings>", "<add name=""System""", Template, "providerName=""System.Data.SqlClient"" />", "</connectionStrings>", "</configuration>")
        d.Instance("SQLTEST")
        d.Start()
        d.Click("CmdLoad", "Yes", "OK")
    End Sub

    Private Shared Function ConfigLine(ByVal file As String) As String
        ' Single fails the test if the file has no connectionString= line or more than one.
        Return IO.File.ReadAllLines(Path.Combine(Driver.AppFolder, file)).Single(Function(l) l.StartsWith("connectionString="))
    End Function

    <Fact>
    Public Sub Configure_WithWindowsAuthentication_PutsInstanceAndPrefixIntoMainAndWebConfig()
        Driver.Run(Sub(d)
                       ' The web config sits in the ProServeWeb subfolder and holds only the
                       ' marker and template lines.
                       d.Write("ProServeWeb/ProServeWeb.exe.Config", Marker, Template)
                       LoadClient(d)
                       Assert.True(d.Enabled("CmdSetConfig"))
                       d.Click("CmdSetConfig", "Yes", "OK")
                       ' The expected server is the computer name the window shows, a backslash,
                       ' then the instance name.
                       Dim server As String = d.Text("m_ComputerNameTextBox") & "\SQLTEST"
                       Dim expected As String = "connectionString=""Data Source=" & server & ";Initial Catalog=ab_ProServeSystem;Integrated Security=True;"""
                       Assert.Equal(expected, ConfigLine("ProServe.exe.Config"))
                       Assert.Equal(expected, ConfigLine("ProServeWeb/ProServeWeb.exe.Config"))
                       ' BackUp.exe.Config isn't written by the test; it holds the connection line
                       ' as it was before the change.
                       Assert.Equal(Template, ConfigLine("BackUp.exe.Config"))
                       Assert.Equal("Message: Configure Setup Completed Successful...", d.Seen.Last())
                   End Sub)
    End Sub

    <Fact>
    Public Sub Configure_WithSqlAuthentication_TakesTheSqlTemplateAndAddsTheLogin()
        Driver.Run(Sub(d)
                       LoadClient(d)
                       ' Written after Load, with the Orders catalog, so the result shows
                       ' Configure reads this SQL template when it runs.
                       d.Write("SqlProServe.exe.Config", Marker, Template.Replace("z_ProServeSystem", "z_ProServeOrders"))
                       ' Yes, then a username and a password, switch to SQL authentication, which
                       ' leaves the box unchecked.
                       d.Click("m_WinAuthen", "Yes", "=dbuser", "=secret")
                       Assert.Equal(CheckState.Unchecked, DirectCast(d.Control("m_WinAuthen"), CheckBox).CheckState)
                       d.Click("CmdSetConfig", "Yes", "OK")
                       ' The catalog name comes from the SQL template with the ab prefix, and the
                       ' login replaces Integrated Security.
                       Assert.Equal("connectionString=""Data Source=" & d.Text("m_ComputerNameTextBox") & "\SQLTEST;Initial Catalog=ab_ProServeOrders;User ID=dbuser;Password=secret""", ConfigLine("ProServe.exe.Config"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Configure_WithoutAnyConfig_SaysItWasNotSuccessful()
        Driver.Run(Sub(d)
                       LoadClient(d)
                       IO.File.Delete(Path.Combine(Driver.AppFolder, "ProServe.exe.Config"))
                       d.Click("CmdSetConfig", "Yes", "OK")
                       Assert.Equal("Message: ERROR - Configure Setup Was Not Successful...", d.Seen.Last())
                       ' A failed Configure doesn't create the missing config.
                       Assert.False(IO.File.Exists(Path.Combine(Driver.AppFolder, "ProServe.exe.Config")))
                   End Sub)
    End Sub

    <Fact>
    Public Sub Authentication_NoOrAnEmptyAnswer_PutsTheBoxBackToChecked()
        Driver.Run(Sub(d)
                       LoadClient(d)
                       Dim box As CheckBox = DirectCast(d.Control("m_WinAuthen"), CheckBox)
                       ' The box starts checked; declining the switch leaves it so.
                       d.Click("m_WinAuthen", "No")
                       Assert.Equal(CheckState.Checked, box.CheckState)
                       d.Click("m_WinAuthen", "Yes", "=")
                       Assert.Equal(CheckState.Checked, box.CheckState)
                       ' A username with an empty password also puts the box back, after the
                       ' password prompt was shown.
                       d.Click("m_WinAuthen", "Yes", "=sa", "=")
                       Assert.Equal(CheckState.Checked, box.CheckState)
                       Assert.Equal("SQL Server Authentication Account Setup: Enter Password: (default is SA_PASSWORD)", d.Seen.Last())
                   End Sub)
    End Sub

End Class
