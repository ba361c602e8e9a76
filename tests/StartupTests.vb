Imports DordeRex.Windows
Imports Microsoft.Win32

Public Class StartupTests

    <Fact>
    Public Sub StartsOnlineWithSettingsThenOffLineWithAlertUntilTicked()
        ' The values come from [Settings] as written by Host.WriteIni. OffLine is "False" because
        ' localhost answered the ping when Host loaded the add-in.
        Assert.Equal({"tester", "Finance", "2026", "EN", "False"}, {Host.AddIn.User, Host.AddIn.SysDep, Host.AddIn.SysYear, Host.AddIn.Lg, Host.AddIn.OffLine})
        ' Removes the value so that the alert shows. Passing False keeps DeleteValue from throwing
        ' when the value is absent.
        Registry.CurrentUser.CreateSubKey("Software\DordeRex").DeleteValue("showOfflineAlert", False)
        Try
            ' A name under .invalid never resolves, so the ping fails and the server counts as
            ' unavailable.
            Host.WriteIni("offline.invalid")
            Using dialogs As New Dialogs(Sub(f)
                                             f.Controls.OfType(Of CheckBox)().Single().Checked = True
                                             f.AcceptButton.PerformClick()
                                         End Sub)
                Host.Window.Start()
                Assert.Equal({"formOffLine"}, dialogs.Seen)
            End Using
            Assert.Equal("True", Host.AddIn.OffLine)
            Assert.Null(Host.Window.Ribbon)
            Assert.NotNull(Registry.GetValue("HKEY_CURRENT_USER\Software\DordeRex", "showOfflineAlert", Nothing))

            Using dialogs As New Dialogs()
                ' With showOfflineAlert now set by the ticked box, a second off-line start shows
                ' no alert.
                Host.Window.Start()
                Assert.Empty(dialogs.Seen)
            End Using
        Finally
            ' Puts back the on-line ini and restarts, so later tests see the ribbon again.
            Host.WriteIni("localhost")
            Host.Window.Start()
        End Try
    End Sub

    <Fact>
    Public Sub ConfigParserReadsSectionsKeysAndValues()
        Dim iniPath As String = Path.GetTempFileName()
        ' Trace: "  name = db=1 " splits at its first "=", giving key "name" and value "db=1". "no
        ' separator" is skipped. "[ Intradoc ]" becomes section "Intradoc". Keys are matched
        ' ignoring case, so "server" and "Name" find it.
        File.WriteAllLines(iniPath, {"[Server]", "  name = db=1 ", "no separator", "[ Intradoc ]", "Store=/docs"})
        Dim cp As New ConfigParser(iniPath)
        Assert.Equal("db=1", cp.GetValue("server", "Name"))
        Assert.Equal("/docs", cp.GetValue("Intradoc", "Store"))
        ' Store exists only under Intradoc, so under Server the result is Nothing.
        Assert.Null(cp.GetValue("Server", "Store"))
    End Sub

End Class
