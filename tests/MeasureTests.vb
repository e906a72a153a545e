Imports Newtonsoft.Json.Linq

''' <summary>
''' Drives the main form end to end and checks what it logs and writes. Every test starts from
''' Station.Fresh, and the first three also run the controller from Station.StartController, shorten
''' the line with ShortLine, queue jobs and click a measure or test button, then wait on CommLogBox
''' for the controller's DONE reply. The controller is stopped in Finally, so its socket is closed
''' even when an assertion fails and the next test can bind the same port again. The expected
''' numbers come from the controller's ground model: 100 ohm m over 400 ohm m below 10 m, contact
''' resistance 1000 + 10 n ohm, and 100 (k + 1) ohm for ADC channel k. The last test has no
''' controller and exchanges UDP messages with the form directly.
''' </summary>
Public Class MeasureTests
    ''' <summary>Values of the log's "@C n @Ra : ..." line for current electrode n.</summary>
    Private Function Rhoa(f As Global.cRho.Mainform, n As Integer) As Double()
        ' First throws when no line for electrode n exists, so a missing electrode fails the test
        ' right here.
        Dim line = f.LogBox.Lines.First(Function(l) l.StartsWith("@C " & n & " @Ra : "))
        ' Keeps only the text after the first colon and before the first "[", which drops the "[
        ' Tx : " part, then splits on spaces with empty entries removed.
        Return line.Substring(line.IndexOf(":") + 1).Split("["c)(0).Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Double.Parse(v)).ToArray()
    End Function

    ''' <summary>Fewer electrodes, so a measurement takes a few seconds.</summary>
    Private Sub ShortLine(f As Global.cRho.Mainform)
        ' With Btn_m5m pressed, each Btn_elendDC click moves the end of the line back.
        ' ScheduleTests gets ElEnd 33 from three clicks, and four clicks leave the 28 electrodes
        ' the DC test counts.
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
            ' The flag is set on the field rather than through the UI, so the inversion starts by
            ' itself after DCDONE; the .invj wait further down depends on it.
            f._basicsetting.runDCInversionAfterMeasureDone = True
            Station.Click(f.Btn_AddJob)
            Station.Click(f.Btn_MeasureOnce)
            ' WaitFor keeps calling Application.DoEvents, so the form keeps handling its events
            ' while the controller writes files and sends its replies.
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : DCDONE"), 120))
        Finally
            ' Closing the socket makes the controller's blocking Receive throw a SocketException,
            ' which Listen catches, and the listener thread then ends.
            c.Stop()
        End Try
        ' 28 electrodes: current electrodes 1 to 25
        Assert.Equal(25, f.LogBox.Lines.Count(Function(l) l.StartsWith("@C ") And l.Contains("@Ra")))
        ' The shortest spacing mostly sees the 100 ohm m top layer, hence 90 to 110. first(9) must
        ' show the 400 ohm m layer below without exceeding it.
        Dim first = Rhoa(f, 2)
        Assert.InRange(first(0), 90, 110)
        Assert.True(first(9) > 180 And first(9) < 400)
        Assert.Contains("[ Tx : ", f.LogBox.Text)
        Dim processed = Path.Combine(Station.Home, "local", "DataDC", "Processed")
        ' Assert.Single means one measurement gives exactly one processed file of each kind.
        For Each ext In {".apr", ".apv", ".aprj", ".d60"}
            Assert.Single(Directory.GetFiles(processed, "*" & ext))
        Next

        ' DataView: the pseudo-section, zoom, colour scale and ReCal App Rho
        Dim cm = Station.Part(Of Global.cRho.colorMap)(f, "CM")
        f.TabControl.SelectedTab = cm.tabPage
        cm.fileListBox_.SelectedIndex = 0
        Station.Pump()
        ' 1000 samples on the 2-pixel grid stand for roughly 4000 coloured pixels, so the
        ' pseudo-section was really drawn.
        Assert.True(ColouredPixels(cm.pictureBox) > 1000)
        Dim width = cm.pictureBox.Width
        Station.Click(Station.Part(Of Button)(cm, "pP"))
        Assert.True(cm.pictureBox.Width > width)
        ' the inversion ran after the measurement; it redraws the section when it ends
        Assert.True(Station.WaitFor(Function() Directory.GetFiles(processed, "*.invj").Length = 1, 60))
        Dim inversion = Station.Part(Of Button)(cm, "Inversion")
        ' The condition never holds, so this only pumps events for 3 s and lets the inversion's
        ' redraw finish before the next clicks.
        Station.WaitFor(Function() False, 3)
        Station.Click(Station.Part(Of Button)(cm, "btn_appRMinDec"))
        Assert.Equal("50", cm.tb_rhomin.Text)
        Dim aprj = Directory.GetFiles(processed, "*.aprj")(0)
        ' The file is deleted first, so File.Exists afterwards proves ReCalApp wrote it again.
        File.Delete(aprj)
        Station.Click(Station.Part(Of Button)(cm, "ReCalApp"))
        Assert.True(File.Exists(aprj))
        ' data whose least and greatest values are nearest one colour step still get a scale
        Dim section = JObject.Parse(File.ReadAllText(aprj))
        ' Values of 95 and 105 lie within one colour step of each other. SetSelectedJsonFile
        ' reloads the edited file, and the scale must still get distinct ends and colours.
        section("Rhoamin") = 95
        section("Rhoamax") = 105
        File.WriteAllText(aprj, section.ToString())
        cm.SetSelectedJsonFile(cm.fileListBox_.SelectedItem)
        Station.Pump()
        Assert.NotEqual(cm.tb_rhomin.Text, cm.tb_rhomax.Text)
        Assert.True(ColouredPixels(cm.pictureBox) > 1000)

        ' after a restart, Inversion with no json chosen does nothing and stays usable; with the
        ' json chosen it runs again
        Dim invj = Directory.GetFiles(processed, "*.invj")(0)
        ' The .invj is removed while the folders are kept, because Restart only closes and reopens
        ' the form. The later File.Exists therefore proves a new inversion ran.
        File.Delete(invj)
        f = Station.Restart()
        cm = Station.Part(Of Global.cRho.colorMap)(f, "CM")
        f.TabControl.SelectedTab = cm.tabPage
        inversion = Station.Part(Of Button)(cm, "Inversion")
        Station.Click(inversion)
        Station.WaitFor(Function() False, 2)
        Assert.True(inversion.Enabled)
        Assert.Equal("Inversion", inversion.Text)
        cm.fileListBox_.SelectedIndex = 0
        Station.Pump()
        Station.Click(inversion)
        ' Waiting on both the file and Enabled makes sure the run has ended, not just started.
        Assert.True(Station.WaitFor(Function() File.Exists(invj) And inversion.Enabled, 60))
        Assert.Equal("Inversion", inversion.Text)
        Assert.Contains("invert.m stand-in", Station.Part(Of RichTextBox)(cm, "rtbox_inversion").Text)

        ' View T.S.: one transmission a command, stepping with + and -
        f.TabControl.SelectedTab = f.ViewTS.tabPage
        f.ViewTS.rb_viewDCIP.Checked = True
        f.ViewTS.rb_viewDC.Checked = True
        f.ViewTS.fileListBox.SelectedIndex = 0
        Station.Pump()
        Dim label = Station.Part(Of Label)(f.ViewTS, "labCmd")
        ' labCmd reads "TX = i / n". Here n is 25, one command for each current electrode of the
        ' shortened line.
        Assert.Equal("TX = 1 / 25", label.Text)
        Station.Click(Station.Part(Of Button)(f.ViewTS, "pP"))
        Assert.Equal("TX = 2 / 25", label.Text)
        Station.Click(Station.Part(Of Button)(f.ViewTS, "mM"))
        Assert.Equal("TX = 1 / 25", label.Text)
        ' a listed json that cannot be read leaves nothing of the last one on view
        f.ViewTS.fileListBox.Items.Add("gone.json")
        f.ViewTS.fileListBox.SelectedItem = "gone.json"
        Station.Pump()
        ' When the json cannot be read, the counter falls back to 0 / 0 rather than keeping the
        ' earlier file's 25.
        Assert.Equal("TX = 0 / 0", label.Text)
    End Sub

    ''' <summary>
    ''' Draws the control into a bitmap and tests every second pixel in both directions. White,
    ''' black and greys have zero saturation, so only plotted colour counts.
    ''' </summary>
    Private Function ColouredPixels(c As Control) As Integer
        Using b As New Drawing.Bitmap(c.Width, c.Height)
            c.DrawToBitmap(b, New Drawing.Rectangle(0, 0, c.Width, c.Height))
            Dim n = 0
            For x = 0 To b.Width - 1 Step 2
                For y = 0 To b.Height - 1 Step 2
                    If b.GetPixel(x, y).GetSaturation() > 0.5 Then n += 1
                Next
            Next
            Return n
        End Using
    End Function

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
            f._basicsetting.runDCInversionAfterMeasureDone = True
            Station.Click(f.Btn_MeasureOnce)
            ' Each of the two queued sub-jobs sends its own START, so IPDONE arrives only after
            ' the DC job and then the IP job have both finished; hence the 240 s limit.
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : IPDONE"), 240))
        Finally
            c.Stop()
        End Try
        ' the pause between the sub-jobs
        Dim at = Function(msg As String) Date.ParseExact(f.CommLogBox.Lines.First(Function(l) l.StartsWith("Rcvd : " & msg)).Split(" "c).Last(), "yyyyMMdd-HH-mm-ss", Nothing)
        ' Each CommLogBox line ends in a time written as yyyyMMdd-HH-mm-ss. The gap from DCDONE to
        ' IPSTARTOK must be 30 to 40 s.
        Assert.InRange((at("IPSTARTOK") - at("DCDONE")).TotalSeconds, 30, 40)
        Dim ip = f.LogBox.Lines.Where(Function(l) l.StartsWith("@C ") And l.Contains("@M_")).ToList()
        ' The expected count is 4 lines for each of the 25 current electrodes.
        Assert.Equal(25 * 4, ip.Count)
        Assert.DoesNotContain(ip, Function(l) l.Contains("NaN") Or l.Contains("Infinity"))
        For Each ext In {".apr", ".aprj", ".d60"}
            Assert.Single(Directory.GetFiles(Path.Combine(Station.Home, "local", "DataIP", "Processed"), "*" & ext))
        Next
        ' the inversion after IPDONE reads the IP .aprj from DataIP
        Assert.True(Station.WaitFor(Function() Directory.GetFiles(Path.Combine(Station.Home, "local", "DataIP", "Processed"), "*.invj").Length = 1, 60))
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
            ' Electrodes 27 and 28 give 1270 + 1280 = 2550 ohm, logged as 2.55.
            Assert.Contains("27 ~ 28  =  2.55", f.LogBox.Text)

            ' Start Monitoring after the test measures at its first slot, which the start buttons
            ' put at the next full minute: an hour back stops at now, a minute on passes it (a slot
            ' less than timeGap ahead would be passed over)
            Station.Click(f.Btn_AddJob)
            ' With the seconds below 50, the next full minute is at least 10 s away while the
            ' buttons are clicked.
            Station.WaitFor(Function() Date.Now.Second < 50, 15)
            Station.Click(f.btn_smhh1)
            Station.Click(f.btn_spmm1)
            Station.Click(f.Btn_Monitoring, DialogResult.Yes)
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : DCDONE"), 150))
            ' A single TESTELSTARTOK shows that monitoring ran the DC job and did not repeat the
            ' electrode test.
            Assert.Single(f.CommLogBox.Lines, Function(l) l.StartsWith("Rcvd : TESTELSTARTOK"))
            Station.Click(f.Btn_Stop, DialogResult.OK)

            ' For TESTADC the controller gives channel k 100 (k + 1) volts per ampere, so ADC 0
            ' should read 100 and ADC 9 should read 1000.
            Station.Click(f.Btn_testADC)
            Assert.True(Station.WaitFor(Function() f.CommLogBox.Text.Contains("Rcvd : TESTADCDONE"), 120))
        Finally
            c.Stop()
        End Try
        For ch = 0 To 9
            Dim name = "ADC " & ch & "  =  "
            ' Last picks the newest line for each channel.
            Dim line = f.LogBox.Lines.Last(Function(l) l.StartsWith(name))
            Assert.InRange(Double.Parse(line.Split("="c)(1)), 100 * (ch + 1) - 1, 100 * (ch + 1) + 1)
        Next
    End Sub

    <Fact>
    Public Sub TheProgramAnswersStatusAndStartCommands()
        Dim f = Station.Fresh()
        ' The form sends its answers to loopback port 5000, which this socket binds. Requests go
        ' to the form's port 5001.
        Using peer As New Net.Sockets.UdpClient(New Net.IPEndPoint(Net.IPAddress.Loopback, 5000))
            Dim ask = Function(msg As String) As String
                          Dim b = Text.Encoding.ASCII.GetBytes(msg)
                          peer.Send(b, b.Length, "127.0.0.1", 5001)
                          Return Receive(peer)
                      End Function
            Assert.Equal("READY", ask("STATUS"))
            Assert.Equal("DCSTARTOK", ask("DCSTART"))
            ' The form answers DCSTART itself with DCSTARTOK and later with DCDONE; no controller
            ' is running here.
            Assert.Equal("DCDONE", Receive(peer))
        End Using
    End Sub

    Private Function Receive(peer As Net.Sockets.UdpClient) As String
        ' The receive is asynchronous and polled through WaitFor, because a blocking Receive would
        ' stop the message loop of the form that has to answer. If nothing arrives within 10 s,
        ' the test fails instead of hanging.
        Dim r = peer.ReceiveAsync()
        Assert.True(Station.WaitFor(Function() r.IsCompleted, 10))
        Return Text.Encoding.ASCII.GetString(r.Result.Buffer)
    End Function
End Class
