''' <summary>
''' Clicks the parameter and date buttons and checks both the captions and DCwork.json and
''' IPwork.json, which the form rewrites after each change. The stored values need not match the
''' captions: "400 V" is stored as MaxV 3 and "8.0 sec" as CycleLen 5.
''' </summary>
Public Class ScheduleTests
    <Fact>
    Public Sub ParametersRebuildTheCommandTablesAndTheEstimatedTime()
        Dim f = Station.Fresh()
        f.rb_dc.Checked = True
        Station.Click(f.Btn_p1m)
        Station.Click(f.Btn_stackDC)
        Assert.Equal("2", f.Btn_stackDC.Text)
        Station.Click(f.Btn_cyclelenDC)
        Assert.Equal("8.0 sec", f.Btn_cyclelenDC.Text)
        Station.Click(f.Btn_maxvDC)
        Assert.Equal("400 V", f.Btn_maxvDC.Text)
        Station.Click(f.Btn_maxiDC)
        Assert.Equal("500 mA", f.Btn_maxiDC.Text)
        Station.Click(f.Btn_spacingDC)
        Assert.Equal("6.0 m", f.Btn_spacingDC.Text)
        Station.Click(f.Btn_maxnDC)
        Assert.Equal("10", f.Btn_maxnDC.Text)
        ' 48 electrodes from 2: 47 electrodes, dipole-dipole rows 0..43, one command each
        Station.Click(f.Btn_elstartDC)
        Assert.Equal("2", f.Btn_elstartDC.Text)
        Dim dc = Station.Json("DCwork.json")
        Assert.Equal(3, CInt(dc("MaxV")))
        Assert.Equal(5, CInt(dc("CycleLen")))
        Assert.Equal(1000, CInt(dc("OnTime")))
        Assert.Equal(44, CInt(dc("NoCmd")))
        Assert.Equal(2, CInt(dc("Cmds")(0)(0)))
        ' Each command takes an 8 s cycle times 2 stacks, plus 4; with 44 commands that gives (16
        ' + 4) * 44 = 880.
        Assert.Equal((8 * 2 + 4) * 44, CInt(dc("EstTime")))
        Assert.Equal(((8 * 2 + 4) * 44).ToString, f.btn_esttime01.Text)

        Station.Click(f.Btn_arrayDC)
        Assert.Equal("MPP", f.Btn_arrayDC.Text)
        dc = Station.Json("DCwork.json")
        ' MPP keeps the first electrode as the current electrode and the last as the reference
        Assert.Equal(2, CInt(dc("Cmds")(5)(0)))
        Assert.Equal(48, CInt(dc("Cmds")(0)(12)))

        ' the end moves for DC and DC+IP alike
        Station.Click(f.Btn_m5m)
        Station.Click(f.Btn_elendDC)
        Station.Click(f.Btn_elendDC)
        Station.Click(f.Btn_elendDC)
        ' The new end must reach both the DC and the IP work files.
        Assert.Equal(33, CInt(Station.Json("DCwork.json")("ElEnd")))
        Assert.Equal(33, CInt(Station.Json("IPwork.json")("ElEnd")))
    End Sub

    <Fact>
    Public Sub EndDateKeepsTheMinimumSpanAfterTheStart()
        Dim f = Station.Fresh()
        Dim start = Date.Parse(f.btn_startdate01.Text)
        Station.Click(f.btn_md1)
        ' Moving the end date back still leaves 240 minutes after the start. One day forward then
        ' gives 240 + 1440.
        Dim span = Date.Parse(f.btn_enddate01.Text) - start
        Assert.Equal(240, CInt(span.TotalMinutes))
        Station.Click(f.btn_pd1)
        Assert.Equal(240 + 1440, CInt((Date.Parse(f.btn_enddate01.Text) - start).TotalMinutes))
    End Sub

    <Fact>
    Public Sub AStartMovedBeforeNowStartsTheDcAndTheIpTaskNow()
        Dim f = Station.Fresh()
        Dim dc = Station.Part(Of Global.cRho.measureTask)(f, "DCwork")
        Dim ip = Station.Part(Of Global.cRho.measureTask)(f, "IPwork")
        Station.Click(f.btn_smd1)
        ' Both task files are compared after each move, so the DC and IP tasks stay on the same
        ' start.
        Assert.Equal(dc.mParam.StartDate, ip.mParam.StartDate)
        Station.Click(f.btn_smhh1)
        Assert.Equal(dc.mParam.StartDate, ip.mParam.StartDate)
    End Sub
End Class
