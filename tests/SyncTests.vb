''' <summary>
''' Checks that a failed ping to an unresolvable host stops the sync before rsync starts.
''' </summary>
Public Class SyncTests
    <Fact>
    Public Sub RsyncIsAbortedWhenThePingAddressDoesNotAnswer()
        Dim f = Station.Fresh()
        f.rb_rsyncOn.Checked = True
        f._basicsetting.PingAddress = "nohost.invalid"
        Station.Click(f.BtnDoSync)
        Assert.Contains("Ping Fail. Internet is not available. Abort Rsync", f.CommLogBox.Text)
        ' This absence shows the abort happened first.
        Assert.DoesNotContain("Rsync start", f.CommLogBox.Text)
    End Sub
End Class
