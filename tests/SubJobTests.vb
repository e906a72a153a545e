''' <summary>
''' Checks the DC-mode job list end to end: each add writes a numbered work file plus its SBDC
''' switch box file, a delete removes both, and a restart reloads the list from the JSON folder.
''' </summary>
Public Class SubJobTests
    <Fact>
    Public Sub AddWritesTheJobAndItsSwitchBoxDelRemovesThemAndARestartLoadsThem()
        Dim f = Station.Fresh()
        f.rb_dc.Checked = True
        Station.Click(f.Btn_AddJob)
        Station.Click(f.Btn_AddJob)
        Dim json = Path.Combine(Station.Home, "JSON")
        Assert.True(File.Exists(Path.Combine(json, "DCwork001.json")))
        Assert.True(File.Exists(Path.Combine(json, "SBDC002.json")))
        ' The list follows the numbering order, so index 0 below is DCwork001.
        Assert.Equal({"DCwork001.json", "DCwork002.json"}, f.JobListBox.Items.Cast(Of String).ToArray())

        f.JobListBox.SelectedIndex = 0
        Station.Click(f.Btn_DelJob)
        Assert.False(File.Exists(Path.Combine(json, "DCwork001.json")))
        Assert.False(File.Exists(Path.Combine(json, "SBDC001.json")))
        Assert.Equal({"DCwork002.json"}, f.JobListBox.Items.Cast(Of String).ToArray())

        f = Station.Restart()
        Assert.Equal({"DCwork002.json"}, f.JobListBox.Items.Cast(Of String).ToArray())
        ' numbers are not reused
        Station.Click(f.Btn_AddJob)
        Assert.True(File.Exists(Path.Combine(json, "DCwork003.json")))
        ' After the restart and the add, the list holds DCwork002 then DCwork003, so index 1
        ' deletes the newest job first.
        f.JobListBox.SelectedIndex = 1
        Station.Click(f.Btn_DelJob)
        f.JobListBox.SelectedIndex = 0
        Station.Click(f.Btn_DelJob)
        Assert.Empty(f.JobListBox.Items)

        ' a job whose switch box file is gone says so when it is chosen
        Station.Click(f.Btn_AddJob)
        For Each sb In Directory.GetFiles(json, "SBDC*.json")
            File.Delete(sb)
        Next
        ' Selecting the only remaining job must be answered at least once.
        Assert.True(Station.Answered(Sub() f.JobListBox.SelectedIndex = 0) > 0)
    End Sub
End Class
