Imports Newtonsoft.Json.Linq

Public Class ProcessingTests
    <Fact>
    Public Sub TheCommandComesFromTheDataFileNameAndMissingFilesAreLogged()
        Dim f = Station.Fresh()
        Dim dir = Path.Combine(Station.Home, "local", "DataDC")
        Dim p = Station.Json("DCcontrol.json")
        p("FileNameBase") = "T1"
        Dim c As New Global.controller.Controller(Station.Home)
        c.Stop()
        ' the device's order: the json, then the data of command 3 (current electrodes 3 and 4)
        File.WriteAllText(Path.Combine(dir, "T1.json"), p.ToString())
        Station.WaitFor(Function() f.CommLogBox.Text.Contains("Json file : "), 10)
        c.WriteData(Path.Combine(dir, "T1-003.dat"), "DC", p, p("Cmds")(2).Select(Function(v) CInt(v)).ToArray())
        Assert.True(Station.WaitFor(Function() f.LogBox.Text.Contains("@C 4 @Ra : "), 20))
        Assert.DoesNotContain("@C 2 @Ra", f.LogBox.Text)

        f.DCraw2aprOnebyOne(dir, "T1-002.dat", Path.Combine(dir, "T1.json"))
        Assert.Contains("Dcraw2aprOnebyOne : System.IO.FileNotFoundException", f.CommLogBox.Text)
        f.DCraw2aprOnebyOne(dir, "T1-003.dat", "")
        Assert.Contains("fnjson is empty. Calculation App R is passed", f.LogBox.Text)
    End Sub

    <Fact>
    Public Sub StartMonitoringAsksFirstAndClearJobsSendsQuit()
        Dim f = Station.Fresh()
        Using peer As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 5000))
            Station.Click(f.Btn_Monitoring, DialogResult.No)
            Assert.DoesNotContain("Monitoring Started", f.LogBox.Text)
            Station.Click(f.Btn_Monitoring, DialogResult.Yes)
            Assert.Contains("Monitoring Started", f.LogBox.Text)
            Assert.False(f.Btn_Monitoring.Enabled)
            Station.Click(f.Btn_Stop, DialogResult.OK)
            Dim r = peer.ReceiveAsync()
            Assert.True(Station.WaitFor(Function() r.IsCompleted, 10))
            Assert.Equal("QUIT", Text.Encoding.ASCII.GetString(r.Result.Buffer))
            Assert.True(f.Btn_Monitoring.Enabled)
        End Using
    End Sub
End Class
