' Registers systems by creating per-system folder trees, pushes measurement folders to a server
' with an external rsync process, and talks to a controller over UDP. Radio buttons and text boxes
' write straight into _basicsetting and persist it with saveWork. SendMsg sends one ASCII
' datagram; Handle_msgrcvd runs on the listener's thread, clears the reply timeout and answers by
' message. A DONE message can run an inversion, drop the finished job and start _doRsync with a
' timeout computed from the measurement parameters. With Option Compare Text, string "=" and
' Select Case ignore case, but String.Contains and Replace do not.
Option Compare Text

Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

    Private Sub bt_registerSystem_Click(sender As Object, e As EventArgs) Handles bt_registerSystem.Click
        ' Comparing a String with Nothing through "=" treats Nothing as an empty string, so an
        ' empty box also exits here.
        If tb_systemidToRegister.Text = Nothing Then Exit Sub

        ' The match ignores case, so "abc" is refused when "ABC" is already in the list.
        If _basicsetting.SystemList.Contains(tb_systemidToRegister.Text, StringComparer.OrdinalIgnoreCase) Then
            MessageBox.Show("System is already registered : " & tb_systemidToRegister.Text)
            tb_systemidToRegister.Text = Nothing
            Exit Sub
        End If

        PredefinedValues.dirdeli = IO.Path.DirectorySeparatorChar

        Dim DestProjDir As String
        ' For id "S1" and separator "/" this gives HomeDir & "/S1/", ending in a separator so the
        ' folder names below can be appended directly.
        DestProjDir = Dirstruct.HomeDir & PredefinedValues.dirdeli & tb_systemidToRegister.Text & PredefinedValues.dirdeli

        ' Answering Yes reuses the folder: CreateDirectory does nothing for folders that already
        ' exist, so existing data is kept.
        If IO.Directory.Exists(DestProjDir) Then
            If (MessageBox.Show("Folder exist. Continue with this name?", "",
                MessageBoxButtons.YesNo) = DialogResult.No) Then
                tb_systemidToRegister.Text = Nothing
                Exit Sub
            End If
        End If
        ' CreateDirectory also creates every missing parent, so the "Processed" subfolders need no
        ' particular order relative to their parents.
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.JSONDir & PredefinedValues.dirdeli)
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.DCDataDir & PredefinedValues.dirdeli)
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.IPDataDir & PredefinedValues.dirdeli)
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.SPDataDir & PredefinedValues.dirdeli)
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.DCDataDir & PredefinedValues.dirdeli & "Processed")
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.IPDataDir & PredefinedValues.dirdeli & "Processed")
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.SPDataDir & PredefinedValues.dirdeli & "Processed")
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.TestElDataDir & PredefinedValues.dirdeli)
        IO.Directory.CreateDirectory(DestProjDir & PredefinedValues.TestADCDataDir & PredefinedValues.dirdeli)

        ' The list is changed first, then sorted and shown by update_systemList, and only then
        ' saved, so the saved list is already in sorted order.
        _basicsetting.SystemList.Add(tb_systemidToRegister.Text)
        update_systemList()
        saveWork()
        MessageBox.Show("create folders for data sync with local system : " & tb_systemidToRegister.Text)
        tb_systemidToRegister.Text = Nothing
    End Sub

    ''' <summary>
    ''' 3600 * 1000 * 24 = 86,400,000 ms (24 h), which fits in an Integer and is above zero, so a
    ''' manual sync runs both the DC and the IP branch with a one-day timeout each.
    ''' </summary>
    Private Sub BtnDoSync_Click(sender As Object, e As EventArgs) Handles BtnDoSync.Click
        rSyncTimeDC = 3600 * 1000 * 24
        rSyncTimeIP = 3600 * 1000 * 24
        _doRsync()
    End Sub
    Private Sub _doRsync()

        Dim _rsyncSrc As String, _rsyncDest As String, _args As String
        If Not _basicsetting.DataSync Then Exit Sub
        ' Only Nothing stops the sync here; an empty account or address string passes this check.
        If _basicsetting.ServerAccount Is Nothing Or _basicsetting.ServerAddr Is Nothing Then Exit Sub
        If Not IsInternetAvailable() Then
            appendRtbText(CommLogBox, " Ping Fail. Internet is not available. Abort Rsync")
            Exit Sub
        End If
        appendRtbText(CommLogBox, " Internet is available. Check Speed")
        MeasureInternetSpeed()
        ' A timeout of zero or below skips that folder; Handle_msgrcvd zeroes one of the two
        ' timeouts so that only the folder of the finished job is pushed.
        If rSyncTimeDC > 0 Then
            ' On Windows "C:\d\S1\DataDC" becomes "C:/d/S1/DataDC". With no trailing slash, rsync
            ' copies the folder itself into the destination, giving /home/<account>/cRho/S1/DataDC
            ' on the server.
            _rsyncSrc = IO.Path.Combine(Dirstruct.RsyncSrcHome,
                                        _basicsetting.System_id,
                                        "DataDC")
            _rsyncSrc = _rsyncSrc.Replace(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)

            ' Path.Combine joins with the local separator, so the replacement on the next line
            ' keeps the remote path in forward slashes on Windows too.
            _rsyncDest = IO.Path.Combine("/home",
                                            _basicsetting.ServerAccount,
                                            "cRho",
                                            _basicsetting.System_id
                                            )
            _rsyncDest = _rsyncDest.Replace(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
            _args = makeRsyncArg(_rsyncSrc, _rsyncDest, _basicsetting.ServerAccount, _basicsetting.ServerAddr, _basicsetting.ServerPort)
            doRsync(_args, rSyncTimeDC)
        End If
        If rSyncTimeIP > 0 Then
            _rsyncSrc = IO.Path.Combine(Dirstruct.RsyncSrcHome,
                             _basicsetting.System_id,
                             "DataIP")
            _rsyncSrc = _rsyncSrc.Replace(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)

            _rsyncDest = IO.Path.Combine("/home",
                                                           _basicsetting.ServerAccount,
                                                           "cRho",
                                                           _basicsetting.System_id
                                                           )
            _rsyncDest = _rsyncDest.Replace(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
            _args = makeRsyncArg(_rsyncSrc, _rsyncDest, _basicsetting.ServerAccount, _basicsetting.ServerAddr, _basicsetting.ServerPort)
            doRsync(_args, rSyncTimeIP)
        End If
    End Sub

    ''' <summary>
    ''' Both parameters are untyped and passed ByVal; after a Yes, the folder and everything below
    ''' it is deleted.
    ''' </summary>
    Private Sub deleteDirectory(ByVal path, ByVal dirname)
        If (MessageBox.Show("Remove old directory : " & dirname, "",
            MessageBoxButtons.YesNo) = DialogResult.Yes) Then
            IO.Directory.Delete(path, True)
        End If
    End Sub
    ''' <summary>
    ''' Blocks the calling thread until rsync exits or timeout_ms passes; when called from
    ''' Handle_msgrcvd that is the listener's thread.
    ''' </summary>
    Private Sub doRsync(Args As String, timeout_ms As Integer)

        Dim rsync As Process
        rsync = New Process
        ' The timeout is logged in seconds: 86,400,000 ms shows as 86400.
        appendRtbText(CommLogBox, String.Format(" Rsync start with timeout {0} sec", CInt(timeout_ms / 1000)))

        Try
            With rsync.StartInfo
                .FileName = "rsync"
                .Arguments = String.Format("{0}", Args)
                ' With shell execute on, output cannot be redirected, so both redirect flags must
                ' stay False.
                .UseShellExecute = True
                .RedirectStandardOutput = False
                .RedirectStandardError = False
                .CreateNoWindow = True
            End With
            rsync.Start()
            Dim rsyncFinished As Boolean
            ' WaitForExit returns False when the time runs out while rsync is still going; the
            ' process is then killed.
            rsyncFinished = rsync.WaitForExit(timeout_ms)
            If Not rsyncFinished Then
                appendRtbText(CommLogBox, "rsync Timeout : process is killed : " & DateTime.Now.ToString("yyyyMMdd-HH-mm-ss"))
                rsync.Kill()
            Else
                appendRtbText(CommLogBox, "rsync Done : " & DateTime.Now.ToString("yyyyMMdd-HH-mm-ss"))
            End If
        Catch ex As Exception
        Finally
            ' The Catch swallows any failure, such as rsync not being found, and Close always
            ' releases the process handle.
            rsync.Close()
        End Try
    End Sub

    Private Function makeRsyncArg(Src As String, Dest As String, Id As String, Addr As String, Port As String)

        Dim _target As String, _sshWithPort As String

        _target = String.Join("", Id, "@", Addr, ":", Dest)

        ' On an OS whose version string starts with "Microsoft", ssh-rsync is named as the remote
        ' shell instead of ssh.
        If Dirstruct.osVer.StartsWith("Microsoft") Then
            _sshWithPort = String.Join("", "'ssh-rsync -p ", Port.ToString, "'")
        Else
            _sshWithPort = String.Join("", "'ssh -p ", Port.ToString, "'")
        End If
        Dim _exclude As String
        If _basicsetting.TSSync Then
            _exclude = String.Join(" ", "-avzh --include='*/' " & " -e", _sshWithPort)
        Else
            _exclude = String.Join(" ", "-avzh --include='*/' --exclude='*.dat' -e", _sshWithPort)
        End If
        Return String.Join(" ", _exclude, Src, _target)

    End Function

    Private Function IsInternetAvailable() As Boolean
        Try
            Dim ping As New System.Net.NetworkInformation.Ping()
            ' A single ping with the default timeout; any exception, such as an unresolvable or
            ' empty address, is caught below and counts as no connection.
            Dim pingResult = ping.Send(_basicsetting.PingAddress)
            Return pingResult.Status = System.Net.NetworkInformation.IPStatus.Success
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Logs, for each interface that is up, its link speed and one second of traffic, taken from
    ''' the IPv4 byte counters. It sleeps one second per such interface, so three up interfaces
    ''' delay the rsync that follows by about three seconds.
    ''' </summary>
    Private Sub MeasureInternetSpeed()

        Dim interfaces = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

        For Each intf In interfaces
            If intf.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Up Then
                ' Speed is in bits per second, so 100,000,000 shows as 100 Mbps.
                appendRtbText(CommLogBox, String.Format("Name : {0} , Speed: {1} Mbps", intf.Name, intf.Speed / 1000000.0))

                Dim stats = intf.GetIPv4Statistics()

                ' Measure speed over 1 second
                Dim bytesSent = stats.BytesSent
                Dim bytesReceived = stats.BytesReceived
                Threading.Thread.Sleep(1000)
                Dim stats2 = intf.GetIPv4Statistics()
                Dim bytesSent2 = stats2.BytesSent
                Dim bytesReceived2 = stats2.BytesReceived

                Dim sentDiff = bytesSent2 - bytesSent
                Dim receivedDiff = bytesReceived2 - bytesReceived

                ' The counters are taken one second apart, so the byte difference is already a
                ' rate; for example, 51,200 bytes logs as 50.0 KBps.
                Dim sentSpeed = sentDiff / 1.0 ' bytes per second
                Dim receivedSpeed = receivedDiff / 1.0

                appendRtbText(CommLogBox, String.Format(" >> Upload : {0:F1} KBps , Dwonload : {1:F1} KBps <<", sentSpeed / 1024, receivedSpeed / 1024))
            End If
        Next intf
    End Sub
    ''' <summary>
    ''' Acts only on the button becoming checked; the unchecked event from the pair fires too but
    ''' changes nothing.
    ''' </summary>
    Private Sub rb_local_CheckedChanged(sender As Object, e As EventArgs) Handles rb_local.CheckedChanged
        If rb_local.Checked Then

            tb_systemidToRegister.Enabled = False
            bt_registerSystem.Enabled = False
            _basicsetting.IMserver = False
            saveWork()
        End If
    End Sub

    ''' <summary>
    ''' Both buttons of the pair raise this handler, so one switch runs it twice, and saveWork is
    ''' called each time with the same final state.
    ''' </summary>
    Private Sub rb_rsyncOn_CheckedChanged(sender As Object, e As EventArgs) Handles rb_rsyncOn.CheckedChanged, rb_rsyncOff.CheckedChanged
        If rb_rsyncOn.Checked Then
            _basicsetting.DataSync = True
            BtnDoSync.Enabled = True
        Else
            _basicsetting.DataSync = False
            BtnDoSync.Enabled = False
        End If
        saveWork()
    End Sub

    ''' <summary>
    ''' Server mode enables registration of other systems; rb_local reverses this.
    ''' </summary>
    Private Sub rb_server_CheckedChanged(sender As Object, e As EventArgs) Handles rb_server.CheckedChanged
        If rb_server.Checked Then

            tb_systemidToRegister.Enabled = True
            bt_registerSystem.Enabled = True
            _basicsetting.IMserver = True
            saveWork()
        End If
    End Sub

    ''' <summary>
    ''' TSSync is read by makeRsyncArg on the next sync to decide whether .dat files are excluded.
    ''' </summary>
    Private Sub rb_tssyncOn_CheckedChanged(sender As Object, e As EventArgs) Handles rb_tssyncOn.CheckedChanged, rb_tssyncOff.CheckedChanged
        If rb_tssyncOn.Checked Then
            _basicsetting.TSSync = True
        Else
            _basicsetting.TSSync = False
        End If
        saveWork()
    End Sub

    ''' <summary>
    ''' Needs at least one entry, since SystemList(0) throws on an empty list.
    ''' </summary>
    Private Sub sort_systemList()

        Dim initial As String = _basicsetting.SystemList(0)
        ' The first entry is keyed as an empty string so it stays in front and the rest sort after
        ' it: ["S9","B","A"] becomes ["S9","A","B"]. Entries equal to it, ignoring case, also move
        ' to the front.
        _basicsetting.SystemList = _basicsetting.SystemList.OrderBy(Function(s) If(s = initial, String.Empty, s)).ToList
    End Sub

    ''' <summary>
    ''' Saves on every keystroke.
    ''' </summary>
    Private Sub tb_serverAccount_TextChanged(sender As Object, e As EventArgs) Handles tb_serverAccount.TextChanged
        _basicsetting.ServerAccount = tb_serverAccount.Text
        saveWork()
    End Sub

    Private Sub tb_serverAddr_TextChanged(sender As Object, e As EventArgs) Handles tb_serverAddr.TextChanged
        _basicsetting.ServerAddr = tb_serverAddr.Text
        Dim count As Integer = _basicsetting.ServerAddr.Count(Function(c As Char) c = ".")
        If count < 3 Then Exit Sub

        saveWork()
    End Sub

    Private Sub tb_serverChkInt_TextChanged(sender As Object, e As EventArgs) Handles tb_serverChkInt.TextChanged
        ' Text that is no Integer (pasted, or too many digits) stores 0, as an empty box does.
        If tb_serverChkInt.Text <> Nothing Then
            Integer.TryParse(tb_serverChkInt.Text, _basicsetting.ServerChkInt)
        Else
            _basicsetting.ServerChkInt = 0
        End If
        saveWork()
    End Sub

    ''' <summary>
    ''' Shared by the port and interval boxes: it drops every key that is neither a digit nor a
    ''' control key, so Backspace still works.
    ''' </summary>
    Private Sub tb_serverPort_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tb_serverPort.KeyPress, tb_serverChkInt.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    Private Sub tb_serverPort_TextChanged(sender As Object, e As EventArgs) Handles tb_serverPort.TextChanged

        ' An empty box stores port 0, and so does text that is no Integer (pasted, or too many
        ' digits); KeyPress lets only digits and control keys through.
        If tb_serverPort.Text <> Nothing Then
            Integer.TryParse(tb_serverPort.Text, _basicsetting.ServerPort)
        Else
            _basicsetting.ServerPort = 0
        End If
        saveWork()
    End Sub
    Private Sub tb_systemdesc_TextChanged(sender As Object, e As EventArgs) Handles tb_systemdesc.TextChanged

    End Sub

    Private Sub tb_systemid_TextChanged(sender As Object, e As EventArgs) Handles tb_systemid.TextChanged

    End Sub

    ''' <summary>
    ''' Sorts first, so the list box always shows the first entry on top and the others in order.
    ''' </summary>
    Private Sub update_systemList()

        sort_systemList()

        lb_systemlist.Items.Clear()
        For Each id As String In _basicsetting.SystemList
            lb_systemlist.Items.Add(id)
        Next
    End Sub

    ''' <summary>
    ''' Each call opens, uses and closes its own UdpClient. ControllerIP must be a literal IP
    ''' address, because IPAddress.Parse throws on a host name.
    ''' </summary>
    Public Sub SendMsg(_msg As String, ByRef _udp As BasicSetting)

        ' ASCII encoding turns any non-ASCII character into "?".
        SentMsg = System.Text.Encoding.ASCII.GetBytes(_msg)
        udpClient = New System.Net.Sockets.UdpClient
        udpClient.Connect(System.Net.IPAddress.Parse(_udp.ControllerIP), _udp.ControllerPort)
        Dim nbytes As Integer
        nbytes = udpClient.Send(SentMsg, SentMsg.Length)
        udpClient.Close()
        ' Marks that a reply is awaited; Handle_msgrcvd clears the flag when any known message
        ' arrives.
        CheckTimeout = True
        appendRtbText(CommLogBox, "Sent >>> " & _msg)
        ' Lets the form process pending window messages so the log line appears at once.
        My.Application.DoEvents()
    End Sub

    Private Sub Handle_msgrcvd(bytes As Byte()) Handles Listener.MsgRcvd
        Try
            Dim msgtext As String
            msgtext = System.Text.Encoding.ASCII.GetString(bytes)
            ' Any arrival first clears the timeout flag and the ask interval; Case Else sets the
            ' flag back for text that matches no case.
            CheckTimeout = False
            AskInterval = 0
            appendRtbText(CommLogBox, "Rcvd : " & msgtext & " " & DateTime.Now.ToString("yyyyMMdd-HH-mm-ss"))

            ' Comparison ignores case because of Option Compare Text, and the first matching case
            ' wins.
            Select Case msgtext

                Case _msgComm.Busy
                    AskInterval = AskIntervalDef

                Case _msgComm.Wait
                    AskInterval = AskIntervalDef

                Case _msgComm.Ready
                    ' A job type not listed here sends nothing, and the exchange rests until the
                    ' next message.
                    Select Case CurrentJobType
                        Case "DC"
                            SendMsg(_msgComm.DCstart, _basicsetting)
                        Case "IP"
                            SendMsg(_msgComm.IPstart, _basicsetting)
                        Case "SP"
                            SendMsg(_msgComm.SPstart, _basicsetting)
                        Case "TESTEl"
                            SendMsg(_msgComm.TestElstart, _basicsetting)
                        Case "TESTADC"
                            SendMsg(_msgComm.TestADCstart, _basicsetting)
                    End Select

                ' Start confirmations and failures have no action of their own, but they keep the
                ' reset done above.
                Case _msgComm.DCstartOK,
                    _msgComm.IPstartOK,
                    _msgComm.SPstartOK,
                    _msgComm.TestElstartOK,
                    _msgComm.TestADCstartOK

                Case _msgComm.Fail,
                    _msgComm.DCstartFail,
                    _msgComm.IPstartFail,
                    _msgComm.SPstartFail,
                    _msgComm.TestElstartFail,
                    _msgComm.TestADCstartFail

                Case _msgComm.DCDone,
                    _msgComm.IPDONE,
                    _msgComm.SPDONE,
                    _msgComm.TestElDONE,
                    _msgComm.TestADCDONE

                    ' Test runs never trigger the inversion, because only DC, IP and SP results
                    ' are inverted.
                    If Not (msgtext.Equals(_msgComm.TestElDONE) Or msgtext.Equals(_msgComm.TestADCDONE)) Then
                        If _basicsetting.runDCInversionAfterMeasureDone Then
                            ' This is the listener's thread; the DataView tab's controls are the form's.
                            Invoke(Sub()
                                       ' Invoke runs this block on the form's thread and waits for
                                       ' it, so the inversion finishes before the rsync below
                                       ' starts.
                                       CM.setFileListBox(IO.Path.GetDirectoryName(curJson))
                                       CM.SetSelectedJsonFile(curJson)
                                       CM.runInversion()
                                   End Sub)
                        End If
                    End If

                    ' MultiJobDone removes the first job from mergedJST. On an empty list
                    ' RemoveRange throws, which the inner Catch swallows, so the grid refresh
                    ' still happens.
                    preDatafile = Nothing
                    curDatafile = Nothing
                    If MultiJobDone Then
                        Try
                            mergedJST.RemoveRange(0, 1)
                        Catch ex2 As Exception
                        End Try
                        UpdateDgvJobList(DgvJobList)
                    End If

                    endTimeCheck()
                    If rb_rsyncOn.Checked Then
                        ' Contains is case-sensitive, unlike the Select Case above. A message with
                        ' neither "DC" nor "IP", such as an SP one, keeps the earlier timeouts;
                        ' after a manual sync those are both 24 h.
                        If msgtext.Contains("DC") Then

                            ' Example: SampleRate 1000, CycleLenVal 4, NoCmd 10, NoStack 2 gives
                            ' 52*1000*4*10*2 = 4,160,000. Dividing by 100 and then by 2 gives
                            ' 20,800 ms.
                            rSyncTimeDC = (52 * _basicsetting.SampleRate * DCwork.mParam.CycleLenVal * DCwork.mParam.NoCmd * DCwork.mParam.NoStack) ' reduce for msrate
                            rSyncTimeDC = rSyncTimeDC / 100 / 2 '2 for safety marginal
                            ' Zeroing the IP timeout makes _doRsync push only DataDC.
                            rSyncTimeIP = 0
                        Else
                            If msgtext.Contains("IP") Then
                                rSyncTimeIP = (52 * _basicsetting.SampleRate * IPwork.mParam.CycleLenVal * IPwork.mParam.NoCmd * IPwork.mParam.NoStack) ' reduce for msrate
                                rSyncTimeIP = rSyncTimeIP / 100 / 2  '2 for safety marginal
                                rSyncTimeDC = 0
                            End If
                        End If
                        appendRtbText(CommLogBox, "Rcvd : Start Rsync :  " & DateTime.Now.ToString("yyyyMMdd-HH-mm-ss"))
                        _doRsync()
                    End If
                    ' Cleared only after rsync has returned, so anything waiting on this flag also
                    ' waits through the upload.
                    WaitUntilJobDone = False

                ' From here on, the form answers as the controller would: each start is
                ' acknowledged and reported done at once, without any measurement.
                Case _msgComm.Ask
                    SendMsg(_msgComm.Ready, _basicsetting)

                Case _msgComm.DCstart
                    SendMsg(_msgComm.DCstartOK, _basicsetting)
                    SendMsg(_msgComm.DCDone, _basicsetting)

                Case _msgComm.IPstart
                    SendMsg(_msgComm.IPstartOK, _basicsetting)
                    SendMsg(_msgComm.IPDONE, _basicsetting)

                Case _msgComm.SPstart
                    SendMsg(_msgComm.SPstartOK, _basicsetting)
                    SendMsg(_msgComm.SPDONE, _basicsetting)

                Case _msgComm.TestElstart
                    SendMsg(_msgComm.TestElstartOK, _basicsetting)
                    SendMsg(_msgComm.TestElDONE, _basicsetting)

                Case _msgComm.TestADCstart
                    SendMsg(_msgComm.TestADCstartOK, _basicsetting)
                    SendMsg(_msgComm.TestADCDONE, _basicsetting)

                Case Else
                    CheckTimeout = True
            End Select

        Catch ex As Exception
            ' The full exception is shown in a message box raised from the listener's thread.
            Debug.WriteLine(" exception at hanle_msgrcvd ")
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub Handle_waiting() Handles Listener.Waiting
    End Sub
    ''' <summary>
    ''' Toggles on a flag. A call while the flag is clear starts a background thread running
    ''' Listener.StartListener, which does not keep the process alive. A call while it is set only
    ''' clears the flag and leaves the running thread as is.
    ''' </summary>
    Private Sub StartListener()
        If Not thListenerStatus Then
            thListener = New Threading.Thread(AddressOf Listener.StartListener)
            thListenerStatus = True
            thListener.IsBackground = True
            thListener.Start()
            appendRtbText(CommLogBox, "... Listener Start")
        Else
            If thListener.IsAlive Then
            End If
            thListenerStatus = False
        End If
    End Sub

    Private Sub Btn_AddJob_Click(sender As Object, e As EventArgs) Handles Btn_AddJob.Click
        ' DC takes precedence when both jobs are on; with neither on, nothing is added, but the
        ' list is still rebuilt.
        If DCwork.mParam.OnOff Then
            SubJobs.Add(DCwork, SB)
        ElseIf IPwork.mParam.OnOff Then
            SubJobs.Add(IPwork, SB)
        End If
        setJobListBox()
        For Each tup In SubJobs.Work
            Debug.WriteLine(String.Format("fn {0} elspacing {1} cycle {2}", tup.Item2, tup.Item3.mParam.Elspacing, tup.Item3.mParam.CycleLenVal))
        Next

    End Sub

    Private Sub Btn_DelJob_Click(sender As Object, e As EventArgs) Handles Btn_DelJob.Click

        ' Needs a selected DC or IP file; the reset label "*.json" fails this test, so a second
        ' click does nothing.
        If Not (lab_selectedJson.Text.Contains("DC") Or lab_selectedJson.Text.Contains("IP")) Then Exit Sub
        ' "DCwork003.json" becomes "DC003.json" and then "SBDC003.json", the companion file
        ' deleted below.
        Dim _sbfn = lab_selectedJson.Text
        _sbfn = _sbfn.Replace("work", "")
        _sbfn = "SB" & _sbfn
        SubJobs.Remove(IO.Path.Combine(Dirstruct.JSONDir, lab_selectedJson.Text), selectedJoblistIndex)
        ' File.Delete raises no error when the companion file does not exist.
        IO.File.Delete(IO.Path.Combine(Dirstruct.JSONDir, _sbfn))
        setJobListBox()
        lab_selectedJson.Text = "*.json"
    End Sub
    Sub setJobListBox()
        ' Rebuilds the list from disk on every call, so the counts below start at zero.
        Dim Joblist = IO.Directory.GetFiles(Dirstruct.JSONDir, "*.json")
        Array.Sort(Joblist)
        SubJobs.NoDCWork = 0
        SubJobs.NoIPWork = 0
        JobListBox.Items.Clear()
        For Each fn As String In Joblist
            Dim fileWOPath As String
            fileWOPath = IO.Path.GetFileName(fn)
            ' Files whose names contain "SB" are left out, which hides the companion files; "And"
            ' evaluates both tests.
            If Sub_Fun.ContainsThreeConsecutiveNumbers(fileWOPath) And
                Not fileWOPath.Contains("SB") Then
                JobListBox.Items.Add(fileWOPath)
                If fileWOPath.Contains("DCwork") Then
                    SubJobs.NoDCWork += 1
                    ' Files are visited in sorted order, so lastIndexDC ends up with the number of
                    ' the last DCwork file in that order.
                    SubJobs.lastIndexDC = Sub_Fun.GetNumberBeforeExtension(fileWOPath)

                ElseIf fileWOPath.Contains("IPwork") Then
                    SubJobs.NoIPWork += 1
                    SubJobs.lastIndexIP = Sub_Fun.GetNumberBeforeExtension(fileWOPath)
                End If
            End If

        Next fn

    End Sub
    ''' <summary>
    ''' Same scan as setJobListBox, and it also rebuilds SubJobs from the files found.
    ''' </summary>
    Sub LoadSubJobs()
        Dim Joblist = IO.Directory.GetFiles(Dirstruct.JSONDir, "*.json")
        Array.Sort(Joblist)
        SubJobs.NoDCWork = 0
        SubJobs.NoIPWork = 0
        JobListBox.Items.Clear()
        For Each fn As String In Joblist
            Dim fileWOPath As String
            fileWOPath = IO.Path.GetFileName(fn)
            If Sub_Fun.ContainsThreeConsecutiveNumbers(fileWOPath) And
                Not fileWOPath.Contains("SB") Then
                JobListBox.Items.Add(fileWOPath)
                If fileWOPath.Contains("DCwork") Then
                    SubJobs.NoDCWork += 1
                    SubJobs.lastIndexDC = Sub_Fun.GetNumberBeforeExtension(fileWOPath)
                    ' loadJson2 runs before AddFromFile, which is then passed DCwork, so each file
                    ' is loaded first and added as a job after.
                    loadJson2(fileWOPath)
                    SubJobs.AddFromFile(SubJobs.lastIndexDC, fileWOPath, DCwork, SB)

                ElseIf fileWOPath.Contains("IPwork") Then
                    SubJobs.NoIPWork += 1
                    SubJobs.lastIndexIP = Sub_Fun.GetNumberBeforeExtension(fileWOPath)
                    loadJson2(fileWOPath)
                    SubJobs.AddFromFile(SubJobs.lastIndexIP, fileWOPath, IPwork, SB)
                End If
            End If
        Next fn
    End Sub
End Class
