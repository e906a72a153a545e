''' <summary>
''' Checks that saving a System_id creates its data folders and stores it in Basic.json. Server mode
''' enables registration of a remote system, which gets its own folders and a list entry. A port too
''' long to parse is stored as 0.
''' </summary>
Public Class SettingTests
    <Fact>
    Public Sub ChangeSystemIdAndRegisterSystemCreateTheDataFolders()
        Dim f = Station.Fresh()
        f.tb_systemid.Text = "site2"
        ' No answers the message box the button shows.
        Station.Click(f.bt_createFolder, DialogResult.No)
        Assert.True(Directory.Exists(Path.Combine(Station.Home, "site2", "DataDC", "Processed")))
        Assert.True(Directory.Exists(Path.Combine(Station.Home, "site2", "DataTestADC")))
        Assert.Equal("site2", CStr(Station.Json("Basic.json")("System_id")))

        f.rb_server.Checked = True
        Assert.True(f.bt_registerSystem.Enabled)
        f.tb_systemidToRegister.Text = "remote1"
        Station.Click(f.bt_registerSystem)
        Assert.True(Directory.Exists(Path.Combine(Station.Home, "remote1", "DataIP", "Processed")))
        Assert.Contains("remote1", f.lb_systemlist.Items.Cast(Of String))
        Assert.True(CBool(Station.Json("Basic.json")("IMserver")))

        f.rb_local.Checked = True
        ' Switching back to local disables registration again.
        Assert.False(f.bt_registerSystem.Enabled)

        ' a port of too many digits is stored as 0, as an empty box is
        f.tb_serverPort.Text = "99999999999"
        Assert.Equal(0, CInt(Station.Json("Basic.json")("ServerPort")))
    End Sub
End Class
