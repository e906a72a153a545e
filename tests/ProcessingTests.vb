Imports Newtonsoft.Json.Linq

''' <summary>
''' Calls the form's processing directly on files written by the test. A Controller is built only
''' for WriteData and closed at once. The tests check that the command number comes from the data
''' file name, that failures in DCraw2aprOnebyOne and WriteAprFile are logged instead of thrown, how
''' calPartialArea carries the decay past the last sample, and the Start Monitoring and Stop
''' dialogs.
''' </summary>
Public Class ProcessingTests
    <Fact>
    Public Sub TheCommandComesFromTheDataFileNameAndMissingFilesAreLogged()
        Dim f = Station.Fresh()
        Dim dir = Path.Combine(Station.Home, "local", "DataDC")
        Dim p = Station.Json("DCcontrol.json")
        p("FileNameBase") = "T1"
        Dim c As New Global.controller.Controller(Station.Home)
        ' Only WriteData is needed, so the socket is closed right away and the port stays free for
        ' later tests.
        c.Stop()
        ' the device's order: the json, then the data of command 3 (current electrodes 3 and 4)
        File.WriteAllText(Path.Combine(dir, "T1.json"), p.ToString())
        ' Waiting for the form to report the json first keeps the device's order before any data
        ' arrives.
        Station.WaitFor(Function() f.CommLogBox.Text.Contains("Json file : "), 10)
        ' The -003 in the file name, not the file's contents, tells the form which command this
        ' is.
        c.WriteData(Path.Combine(dir, "T1-003.dat"), "DC", p, p("Cmds")(2).Select(Function(v) CInt(v)).ToArray())
        Assert.True(Station.WaitFor(Function() f.LogBox.Text.Contains("@C 4 @Ra : "), 20))
        Assert.DoesNotContain("@C 2 @Ra", f.LogBox.Text)

        ' T1-002.dat was never written, so the FileNotFoundException must be logged to CommLogBox
        ' rather than thrown.
        f.DCraw2aprOnebyOne(dir, "T1-002.dat", Path.Combine(dir, "T1.json"))
        Assert.Contains("Dcraw2aprOnebyOne : System.IO.FileNotFoundException", f.CommLogBox.Text)
        f.DCraw2aprOnebyOne(dir, "T1-003.dat", "")
        Assert.Contains("fnjson is empty. Calculation App R is passed", f.LogBox.Text)

        ' the gradient array (MPP commands) gives positive apparent resistivities as well
        f.rb_dc.Checked = True
        Station.Click(f.Btn_arrayDC)
        Station.Click(f.Btn_arrayDC)
        p = Station.Json("DCcontrol.json")
        p("FileNameBase") = "T2"
        File.WriteAllText(Path.Combine(dir, "T2.json"), p.ToString())
        Station.WaitFor(Function() f.CommLogBox.Text.Contains("T2.json"), 10)
        c.WriteData(Path.Combine(dir, "T2-002.dat"), "DC", p, p("Cmds")(1).Select(Function(v) CInt(v)).ToArray())
        Assert.True(Station.WaitFor(Function() f.LogBox.Text.Contains("@C 3 @Ra : "), 20))
        Dim values = f.LogBox.Lines.First(Function(l) l.StartsWith("@C 3 @Ra : ")).Split("["c)(0)
        Assert.DoesNotContain("-", values)
    End Sub

    <Fact>
    Public Sub TheDecayPastItsLastSampleComesFromTheEndPairAndAFailedAprWriteIsLogged()
        Dim f = Station.Fresh()
        ' samples kept at 23, 47 and 71 ms: 10, 8 and 2; at 80 ms 2 + 9 * (2 - 8) / 24
        Dim t = Enumerable.Range(0, 72).Select(Function(i) CSng(i)).ToArray()
        ' The test samples step from 10 to 8 at 47 ms and from 8 to 2 at 71 ms, so the end pair
        ' falls 6 over 24 ms.
        Dim m = t.Select(Function(v) If(v < 47, 10.0F, If(v < 71, 8.0F, 2.0F))).ToArray()
        Dim r = f.calPartialArea(t, m, 60, 80, 10)
        Assert.Equal(-0.25, CDbl(r.Item3(2)), 3)

        ' values for fewer stations than the control file's line
        Dim p = Station.Json("DCcontrol.json").ToObject(Of Global.cRho.measureTask.ControlParameter)()
        p.FileNameBase = "T3"
        Dim few(0, 0) As Single
        Dim mg(,,) As Single = Nothing
        Dim dir = Path.Combine(Station.Home, "local", "DataDC")
        ' One-by-one arrays are passed for a control file that lists a whole line of stations.
        f.WriteAprFile(dir, few, few, p, New List(Of Global.cRho.Pointvalue), mg, Nothing, Nothing, Nothing, Nothing, "A", "L")
        Assert.Contains("WriteAprFile : System.IndexOutOfRangeException", f.CommLogBox.Text)
        ' FileShare.None opens the file only if WriteAprFile closed T3.apr after its failure.
        Using New FileStream(Path.Combine(dir, "Processed", "T3.apr"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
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
            ' Stop with OK sends QUIT to port 5000 and enables Btn_Monitoring again.
            Assert.Equal("QUIT", Text.Encoding.ASCII.GetString(r.Result.Buffer))
            Assert.True(f.Btn_Monitoring.Enabled)
        End Using
    End Sub
End Class
