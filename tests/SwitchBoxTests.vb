Public Class SwitchBoxTests
    <Fact>
    Public Sub BoxCountRelayEditsAndUseRenumberElectrodesAndWriteTheFile()
        Dim f = Station.Fresh()
        Station.Click(f.Btn_incSB)
        Assert.Equal("2", f.Btn_noSB.Text)
        Dim sb = Station.Json("SwitchBox.json")
        Assert.Equal(2, CInt(sb("noSB")))
        ' the second box numbers on after the first: relays 49..96
        Assert.Equal(49, CInt(sb("relayNo")(1)(0)))
        Assert.Equal(96, CInt(sb("electrodeNo")(1)(3)))

        ' one relay less at the top of box 0's first range
        f.dgv_SB.CurrentCell = f.dgv_SB.Rows(0).Cells(6)
        Station.Click(f.Btn_m1s)
        sb = Station.Json("SwitchBox.json")
        Assert.Equal(23, CInt(sb("relayNo")(0)(1)))
        Assert.Equal(23, CInt(sb("electrodeNo")(0)(1)))
        Assert.Equal(24, CInt(sb("electrodeNo")(0)(2)))

        ' flip swaps the range
        f.dgv_SB.CurrentCell = f.dgv_SB.Rows(0).Cells(7)
        Station.Click(f.Btn_p1s)
        sb = Station.Json("SwitchBox.json")
        Assert.Equal(-1, CInt(sb("flip")(0)(0)))
        Assert.Equal(23, CInt(sb("relayNo")(0)(0)))
        Assert.Equal(1, CInt(sb("relayNo")(0)(1)))

        ' group
        f.dgv_SB.CurrentCell = f.dgv_SB.Rows(1).Cells(1)
        Station.Click(f.Btn_p1s)
        Assert.Equal(1, CInt(Station.Json("SwitchBox.json")("GroupID")(1)))
        ' Use on a group cell changes nothing
        Station.Click(f.Btn_use)
        Assert.Equal(1, CInt(Station.Json("SwitchBox.json")("GroupID")(1)))

        ' unused range takes no electrode numbers
        f.dgv_SB.CurrentCell = f.dgv_SB.Rows(0).Cells(5)
        Station.Click(f.Btn_unuse)
        sb = Station.Json("SwitchBox.json")
        Assert.True(CInt(sb("relayNo")(0)(0)) < 0)
        Assert.Equal(0, CInt(sb("electrodeNo")(0)(0)))
        Assert.Equal(1, CInt(sb("electrodeNo")(0)(2)))
        ' a restart keeps the box as it was saved
        f = Station.Restart()
        f.TabControl.SelectedTab = f.TabSwitchBox
        Assert.True(CInt(f.dgv_SB.Rows(0).Cells(5).Value) < 0)
        Assert.Equal(-1, CInt(f.dgv_SB.Rows(0).Cells(7).Value))
        f.dgv_SB.CurrentCell = f.dgv_SB.Rows(0).Cells(5)
        Station.Click(f.Btn_use)
        Assert.Equal(1, CInt(Station.Json("SwitchBox.json")("electrodeNo")(0)(0)))

        ' relay count toggles 48 -> 24 and renumbers the box
        f.dgv_SB.CurrentCell = f.dgv_SB.Rows(0).Cells(2)
        Station.Click(f.Btn_p1s)
        sb = Station.Json("SwitchBox.json")
        Assert.Equal(24, CInt(sb("nRelaysBox")(0)))
        Assert.Equal(12, CInt(sb("relayNo")(0)(1)))
        Assert.Equal(25, CInt(sb("relayNo")(1)(0)))

        Station.Click(f.Btn_decSB)
        Assert.Equal(1, CInt(Station.Json("SwitchBox.json")("noSB")))

        ' a box added after a 24-relay box numbers on from relay 25
        Station.Click(f.Btn_incSB)
        Assert.Equal({25, 48, 49, 72}, Station.Json("SwitchBox.json")("relayNo")(1).Select(Function(v) CInt(v)).ToArray())
        Assert.True(f.Visible)
    End Sub
End Class
