Public Class MeasureTests
    ''' <summary>Values of the log's "@C n @Ra : ..." line for current electrode n.</summary>
    Private Function Rhoa(f As Global.cRho.Mainform, n As Integer) As Double()
        Dim line = f.LogBox.Lines.First(Function(l) l.StartsWith("@C " & n & " @Ra : "))
        Return line.Substring(line.IndexOf(":") + 1).Split("["c)(0).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Double.Parse(v)).ToArray()
    End Function

    ''' <summary>Fewer electrodes, so a measurement takes a few seconds.</summary>
    Private Sub ShortLine(f As Global.cRho.Mainform)
        Station.Click(f.Btn_m5m)
        For i = 1 To 4
            Station.Click(f.Btn_elendDC)
        Next
    End Sub

    <Fact>
    Public Sub MeasureOnceDcGivesTheLayeredApparentResistivityAndTheProcessedFiles()
        Dim f = Station.Fresh()
        Dim c = Station.StartController()
        Try
            f.rb_dc.Checked = True
            ShortLine(f)
            Station.Click(f.Btn_AddJob)
            Station.Click(f.Btn_MeasureOnce)
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : DCDONE"), 120))
        Finally
            c.Stop()
        End Try
        ' 28 electrodes: current electrodes 1 to 25
        Assert.Equal(25, f.LogBox.Lines.Count(Function(l) l.StartsWith("@C ") And l.Contains("@Ra")))
        Dim first = Rhoa(f, 2)
        Assert.InRange(first(0), 90, 110)
        Assert.True(first(9) > 180 And first(9) < 400)
        Assert.Contains("[ Tx : ", f.LogBox.Text)
        Dim processed = Path.Combine(Station.Home, "local", "DataDC", "Processed")
        For Each ext In {".apr", ".apv", ".aprj", ".d60"}
            Assert.Single(Directory.GetFiles(processed, "*" & ext))
        Next
    End Sub

    <Fact>
    Public Sub TwoSubJobsRunOneAfterTheOtherAndDcIpGivesChargeabilities()
        Dim f = Station.Fresh()
        Dim c = Station.StartController()
        Try
            f.rb_dc.Checked = True
            ShortLine(f)
            Station.Click(f.Btn_AddJob)
            f.rb_dcip.Checked = True
            Station.Click(f.Btn_AddJob)
            Station.Click(f.Btn_MeasureOnce)
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : IPDONE"), 240))
        Finally
            c.Stop()
        End Try
        ' the pause between the sub-jobs
        Dim at = Function(msg As String) Date.ParseExact(f.CommLogBox.Lines.First(Function(l) l.StartsWith("Rcvd : " & msg)).Split(" "c).Last(), "yyyyMMdd-HH-mm-ss", Nothing)
        Assert.InRange((at("IPSTARTOK") - at("DCDONE")).TotalSeconds, 30, 40)
        Dim ip = f.LogBox.Lines.Where(Function(l) l.StartsWith("@C ") And l.Contains("@M_")).ToList()
        Assert.Equal(25 * 4, ip.Count)
        Assert.DoesNotContain(ip, Function(l) l.Contains("NaN") Or l.Contains("Infinity"))
        For Each ext In {".apr", ".aprj", ".d60"}
            Assert.Single(Directory.GetFiles(Path.Combine(Station.Home, "local", "DataIP", "Processed"), "*" & ext))
        Next
    End Sub

    <Fact>
    Public Sub ElectrodeAndAdcTestsLogContactAndChannelResistances()
        Dim f = Station.Fresh()
        Dim c = Station.StartController()
        Try
            f.rb_dc.Checked = True
            ShortLine(f)
            Station.Click(f.Btn_testElectrodes)
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : TESTELDONE"), 120))
            ' contact resistances 1000 + 10 n ohm: 1 ~ 2 gives 2030 ohm
            Assert.Contains("1 ~ 2  =  2.03", f.LogBox.Text)
            Assert.Contains("27 ~ 28  =  2.55", f.LogBox.Text)

            Station.Click(f.Btn_AddJob)
            Station.Click(f.Btn_testADC)
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : TESTADCDONE"), 120))
        Finally
            c.Stop()
        End Try
        For ch = 0 To 9
            Dim line = f.LogBox.Lines.Last(Function(l) l.StartsWith("ADC " & ch & "  =  "))
            Assert.InRange(Double.Parse(line.Split("="c)(1)), 100 * (ch + 1) - 1, 100 * (ch + 1) + 1)
        Next
    End Sub

    <Fact>
    Public Sub TheProgramAnswersStatusAndStartCommands()
        Dim f = Station.Fresh()
        Using peer As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 5000))
            Dim ask = Function(msg As String) As String
                          Dim b = Text.Encoding.ASCII.GetBytes(msg)
                          peer.Send(b, b.Length, "127.0.0.1", 5001)
                          Return Receive(peer)
                      End Function
            Assert.Equal("READY", ask("STATUS"))
            Assert.Equal("DCSTARTOK", ask("DCSTART"))
            Assert.Equal("DCDONE", Receive(peer))
        End Using
    End Sub

    Private Function Receive(peer As Net.Sockets.UdpClient) As String
        Dim r = peer.ReceiveAsync()
        Assert.True(Station.WaitFor(Function() r.IsCompleted, 10))
        Return Text.Encoding.ASCII.GetString(r.Result.Buffer)
    End Function
End Class
