' Schedules and runs timed measurement jobs for the main form and sets up the form at startup.
' MakeJobSchedule turns the DC start date, end date and interval into start times, and
' ResetDgvJobList turns each start time far enough ahead into a timer in _jobs that fires
' DoDelayedJob2. DoDelayedJob2 runs the job's subjobs in order. For each one it picks DC or IP
' parameters and an electrode test, an ADC test or a normal run, sends an Ask message, and pumps
' the message loop until WaitUntilJobDone turns False. Between subjobs a one-second System.Timers
' timer counts a pause.
Option Compare Text
#Region "Import"
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Newtonsoft.Json
#End Region

Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

#Region "scheduled job object"
    ''' <summary>
    ''' Pending job timers: ResetDgvJobList adds each one with its delay, JobItem and handler, and
    ''' each handler removes its own timer once it has finished.
    ''' </summary>
    Dim _jobs As New ScheduledJob

    ''' <summary>
    ''' Ticks once per second while a pause between subjobs is running; OnTimeEvent counts the
    ''' ticks.
    ''' </summary>
    Private WithEvents TimerPause As New System.Timers.Timer(1000)

    'Current time is past object
    Private Sub DoDelayedJob2(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stopping first makes the job run once: the loops below call DoEvents, which could
        ' otherwise let this same timer tick again and re-enter the handler.
        sender.stop()

        'This is important to clean up resources and delete timer 
        Dim tim As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)
        ' The Tag holds the JobItem; its data is the start time formatted as "yyMMddHHmm" by
        ' ResetDgvJobList.
        Dim ji As JobItem = CType(tim.Tag, JobItem)

        Dim i As Integer = 0

        MultiJobDone = False
        ' Compared with the running count i to tell when the last subjob has been reached.
        Dim MaxIdx As Integer = ji.subjobs.Work.Count

        For Each tu As Tuple(Of Integer, String, measureTask, switchBox) In ji.subjobs.Work
            Dim m As measureTask = tu.Item3
            ' The file-name base is task type + job time + "-" + two-digit subjob number +
            ' two-digit SB group, e.g. "DC" & data & "-0302" for subjob 3 in group 2.
            Dim s1 As String = m.mParam.TaskType & ji.data
            Dim s2 As String = tu.Item1.ToString("00") & m.mParam.SBGroup.ToString("00")
            s1 &= "-" & s2

            Dim msg As String = "<== SubJob Start ==> "
            appendRtbText(LogBox, msg)

            ' Set before the request is sent; the wait loop below holds the next subjob back until
            ' this flag is cleared.
            WaitUntilJobDone = True
            i += 1
            ' The subjob's switch box becomes current before its measurement is started.
            SB = tu.Item4
            Dim ss As String
            Dim sst As String
            ' Only task types "DC" and "IP" start work; any other type sends nothing and leaves ss
            ' and sst empty in the log.
            If m.mParam.TaskType = "DC" Then
                DCwork.mParam = m.mParam
                rb_dc.Checked = True
                setBtnMeasureTab()
                msg = String.Format(" JSON = {0}", tu.Item2)
                appendRtbText(LogBox, msg)
                ' Electrode test wins over ADC test, which wins over a normal run. Each branch
                ' sets the file-name base, saves, and sets CurrentJobType before SendMsg, so the
                ' type is already in place when the request goes out.
                If DCwork.cParam.DoElectrodeTest Then
                    ss = " Electrode Test: "
                    DCwork.SetFileNameBase(s1)
                    saveWork()
                    sst = " FNBase = " & DCwork.mParam.FileNameBase
                    CurrentJobType = "TESTEl"
                    SendMsg(_msgComm.Ask, _basicsetting)

                ElseIf DCwork.cParam.DoADCTest Then
                    ss = " ADC Test: "
                    DCwork.SetFileNameBase(s1)
                    saveWork()
                    sst = " FNBase = " & DCwork.mParam.FileNameBase
                    CurrentJobType = "TESTADC"

                    SendMsg(_msgComm.Ask, _basicsetting)
                Else
                    ss = " DC work: "
                    DCwork.SetFileNameBase(s1)
                    saveWork()
                    sst = " FNBase = " & DCwork.mParam.FileNameBase
                    CurrentJobType = "DC"
                    SendMsg(_msgComm.Ask, _basicsetting)

                End If
            ElseIf m.mParam.TaskType = "IP" Then
                IPwork.mParam = m.mParam
                rb_dcip.Checked = True
                setBtnMeasureTab()
                msg &= String.Format("{0} {1}  {2} {3}", IPwork.mParam.TaskType, IPwork.mParam.Elspacing, IPwork.mParam.CycleLenVal, tu.Item2)
                If IPwork.cParam.DoElectrodeTest Then
                    ss = " Electrode Test: "
                    IPwork.SetFileNameBase(s1)
                    saveWork()
                    sst = " FNBase = " & IPwork.mParam.FileNameBase
                    CurrentJobType = "TESTEl"

                    SendMsg(_msgComm.Ask, _basicsetting)
                ElseIf IPwork.cParam.DoADCTest Then
                    ss = " ADC Test: "
                    IPwork.SetFileNameBase(s1)
                    saveWork()
                    sst = " FNBase = " & IPwork.mParam.FileNameBase
                    CurrentJobType = "TESTADC"

                    SendMsg(_msgComm.Ask, _basicsetting)
                Else
                    ss = " IP work: "
                    IPwork.SetFileNameBase(s1)
                    saveWork()
                    sst = " FNBase = " & IPwork.mParam.FileNameBase
                    CurrentJobType = "IP"

                    SendMsg(_msgComm.Ask, _basicsetting)
                End If

            End If
            appendRtbText(LogBox, String.Format(" Work = {0}", ss))
            appendRtbText(LogBox, String.Format(" {0}", sst))
            ' Set before waiting on the last subjob, so MultiJobDone is already True while the
            ' final run is in progress.
            If i = MaxIdx Then
                MultiJobDone = True
            End If

            ' Busy-waits on the UI thread; DoEvents keeps the form and its other events responsive
            ' meanwhile.
            While WaitUntilJobDone
                System.Windows.Forms.Application.DoEvents()
            End While

            'Pause for IntervalBetweenSubJobs seconds
            If i < MaxIdx And Not (DCwork.cParam.DoElectrodeTest Or DCwork.cParam.DoADCTest) Then

                ' The handler is added for each pause and removed by OnTimeEvent after
                ' IntervalBetweenSubJobs ticks, so only one is attached at a time. There is no pause
                ' after the last subjob or for electrode/ADC test runs.
                AddHandler TimerPause.Elapsed, AddressOf OnTimeEvent
                ' The counter and flag are reset before Start so OnTimeEvent counts this pause
                ' from zero.
                elapsedSeconds = 0
                shouldPause = True
                TimerPause.Start()
                ' The 100 ms sleep keeps the wait from spinning flat out; the loop ends when
                ' OnTimeEvent clears shouldPause.
                While (shouldPause)
                    System.Windows.Forms.Application.DoEvents()
                    Thread.Sleep(100)
                End While
            End If
        Next
        ' The timer leaves _jobs only after every subjob, including any pauses, has finished.
        _jobs.Remove(tim)
    End Sub

    Private Sub OnTimeEvent(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        ' If IntervalBetweenSubJobs is 0 or negative, the first tick already ends the pause, so a
        ' pause lasts at least about one second.
        elapsedSeconds += 1
        Debug.WriteLine(String.Format(" Wait {0} seconds : {1}", IntervalBetweenSubJobs, elapsedSeconds))

        ' IntervalBetweenSubJobs ticks of the 1000 ms timer make a pause of as many seconds.
        If elapsedSeconds >= IntervalBetweenSubJobs Then
            TimerPause.Stop()
            shouldPause = False
            ' Removing the handler balances the AddHandler done for each pause, so handlers do not
            ' pile up across pauses.
            RemoveHandler TimerPause.Elapsed, AddressOf OnTimeEvent
        End If
    End Sub
    ''' <summary>
    ''' Runs a single job: ji.data decides between DC and IP. Data containing "SP", or none of the
    ''' three codes, starts nothing and only logs the time with an empty message.
    ''' </summary>
    Private Sub DoDelayedJob(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.stop()

        'This is important to clean up resources and delete timer 
        Dim tim As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)
        Dim ji As JobItem = CType(tim.Tag, JobItem)

        Dim s1 As String = ""
        ' "DC" is tested first, so data containing both "DC" and "IP" is treated as DC.
        If ji.data.Contains("DC") Then
            If DCwork.cParam.DoElectrodeTest Then
                s1 = "  Electrode Test start : "
                DCwork.SetFileNameBase(ji.data)
                saveWork()
                s1 &= " FileNameBase = " & DCwork.mParam.FileNameBase
                CurrentJobType = "TESTEl"
                SendMsg(_msgComm.Ask, _basicsetting)

            ElseIf DCwork.cParam.DoADCTest Then
                s1 = "  ADC Test start : "
                DCwork.SetFileNameBase(ji.data)
                saveWork()
                s1 &= " FileNameBase = " & DCwork.mParam.FileNameBase
                CurrentJobType = "TESTADC"
                SendMsg(_msgComm.Ask, _basicsetting)

            Else
                s1 = "  DC work start : "
                DCwork.SetFileNameBase(ji.data)
                saveWork()
                s1 &= " FileNameBase = " & DCwork.mParam.FileNameBase
                CurrentJobType = "DC"
                SendMsg(_msgComm.Ask, _basicsetting)

            End If
        ElseIf ji.data.Contains("IP") Then
            If IPwork.cParam.DoElectrodeTest Then
                s1 = "  Electrode Test start : "
                IPwork.SetFileNameBase(ji.data)
                saveWork()
                s1 &= " FileNameBase = " & IPwork.mParam.FileNameBase

                CurrentJobType = "TESTEl"
                SendMsg(_msgComm.Ask, _basicsetting)
            ElseIf IPwork.cParam.DoADCTest Then
                s1 = "  ADC Test start : "
                IPwork.SetFileNameBase(ji.data)
                saveWork()
                s1 &= " FileNameBase = " & IPwork.mParam.FileNameBase
                CurrentJobType = "TESTADC"
                SendMsg(_msgComm.Ask, _basicsetting)

            Else
                s1 = "  IP work start : "
                IPwork.SetFileNameBase(ji.data)
                saveWork()
                s1 &= " FileNameBase = " & IPwork.mParam.FileNameBase
                CurrentJobType = "IP"

                SendMsg(_msgComm.Ask, _basicsetting)
            End If

        ElseIf ji.data.Contains("SP") Then
        End If
        appendRtbText(LogBox, s1 & "  //  " & DateTime.Now.ToString(PredefinedValues.DateFormat2))
        _jobs.Remove(tim)
    End Sub

#End Region

    Private Sub MakeJobSchedule()
        ' The schedule is built from the DC parameters only; the IP dates are then brought in line
        ' through ResetStarttime.
        Jobs = New JobSchedule(DCwork.mParam.StartDate, DCwork.mParam.EndDate, DCwork.mParam.Interval)

        ' No start times are added when the start date is not before the end date; the merged list
        ' then gets no new entries.
        If DCwork.mParam.StartDate < DCwork.mParam.EndDate Then
            MakeJST(Jobs)

            ' Test and measure-once runs keep their start dates; other runs have them reset after
            ' the schedule is built.
            If Not (testELADC Or measureOnce) Then
                DCwork.ResetStartDate()
                IPwork.ResetStartDate()
            End If
        Else
        End If
        ResetStarttime()
        saveWork()

        ' Entries are appended to whatever mergedJST already holds, each tagged "Multi" and
        ' carrying the subjobs' estimated time.
        For Each d1 As DateTime In Jobs.JobStartTime
            Dim jst1 As New Tuple(Of DateTime, Integer, String)(d1, SubJobs.EstTime, "Multi")
            mergedJST.Add(jst1)
        Next

        OverLapped = False
        ' The interval is in minutes, so ×60 compares it in seconds: interval 10 gives 600, and an
        ' EstTime of 700 marks the schedule as overlapped.
        If SubJobs.EstTime > _basicsetting.interval * 60 Then
            OverLapped = True
        End If

    End Sub

    ''' <summary>
    ''' Lists start times every incM minutes from d1, inside a window that ends at the earlier of d1
    ''' + timeSpan minutes and d2. The window end itself is excluded: d1 10:00, timeSpan 60, d2
    ''' 10:45, incM 15 gives 10:00, 10:15 and 10:30.
    ''' </summary>
    Private Sub MakeJST(ByRef _js As JobSchedule)
        Dim dd1 As DateTime = _js.d1
        Dim dd2 As DateTime = dd1.AddMinutes(timeSpan)
        appendRtbText(LogBox, "MakeJST : d1: " + dd1.ToString + " d2: " + dd2.ToString)
        If dd1 < _js.d2 Then
            If dd2 > _js.d2 Then
                dd2 = _js.d2
            End If
            While dd1 < dd2
                _js.JobStartTime.Add(dd1)
                dd1 = dd1.AddMinutes(_js.incM)
            End While
        End If

    End Sub

#Region "DGV Jobs "


    ''' <summary>
    ''' Four centred columns of width 60, then ID narrowed to 40 and Time widened to 100 for its
    ''' "yy/MM/dd HH:mm" text.
    ''' </summary>
    Private Sub SetupDgvJobList()
        Dim firstLine() As String = {"ID", "Time", "Type", "E. T."}

        DgvJobList.ColumnCount = firstLine.Length
        With DgvJobList.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            .Font = New Font(DgvJobList.Font, FontStyle.Bold)
        End With

        With DgvJobList
            For ind As Integer = 0 To DgvJobList.ColumnCount - 1
                .Columns(ind).Name = firstLine(ind)
                .Columns(ind).Width = 60
                .Columns(ind).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(ind).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            Next
            .Columns(1).Width = 100
            .Columns(0).Width = 40
            .Width = 300
        End With
    End Sub

    Private Sub DeleteDgvJobListRows()
        Try
            ' Count - 2 skips the last row, which is the blank new-row entry when the grid allows
            ' adding rows; rows are walked backwards so removals do not shift rows still to be
            ' visited.
            Dim r As Integer = DgvJobList.Rows.Count - 2
            For i = r To 0 Step -1
                Dim dd As New DateTime
                Dim jt = DgvJobList.Rows(i).Cells(1).Value

                ' Parses the "yy/MM/dd HH:mm" text written by UpdateDgvJobList at offsets 0, 3, 6,
                ' 9 and 12, with 2000 added to the two-digit year. Rows whose time has passed are
                ' removed.
                dd = New DateTime(Convert.ToInt32(jt.substring(0, 2)) + 2000, Convert.ToInt32(jt.substring(3, 2)), Convert.ToInt32(jt.substring(6, 2)), Convert.ToInt32(jt.substring(9, 2)), Convert.ToInt32(jt.substring(12, 2)), 0, 0)
                If dd < Now Then
                    DgvJobList.Rows.Remove(DgvJobList.Rows(i))
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ClearDgvJobList()
        Try
            ' Removes every row except the last, i.e. the new-row entry.
            Dim r As Integer = DgvJobList.Rows.Count - 2
            For i = r To 0 Step -1
                DgvJobList.Rows.Remove(DgvJobList.Rows(i))
            Next
        Catch ex As Exception

        End Try
    End Sub

    Public Sub UpdateDgvJobList(ByRef _dgv As Object)
        ' Called from other threads too; in that case it re-invokes itself on the grid's UI
        ' thread, always passing DgvJobList.
        Dim dgv As DataGridView = _dgv

        If dgv.InvokeRequired Then
            Dim d As New dele_dgv(AddressOf Me.UpdateDgvJobList)
            dgv.Invoke(d, New Object() {DgvJobList})
        Else
            ' The grid is rebuilt from mergedJST, not from Jobs, with columns index, start time,
            ' type and estimated time.
            ClearDgvJobList()
            Dim row() As String
            For ind As Integer = 0 To mergedJST.Count - 1
                Dim d As DateTime = mergedJST(ind).Item1
                Dim d1 As Integer = mergedJST(ind).Item2
                Dim d2 As String = mergedJST(ind).Item3
                row = New String() {ind, d.ToString("yy/MM/dd HH:mm"), d2, d1}
                DgvJobList.Rows.Add(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Schedules a timer for each start time more than timeGap ms from now and then redraws the
    ''' grid. Start times too close or already past get no timer.
    ''' </summary>
    Private Sub ResetDgvJobList()
        Dim tt1 As DateTime = Date.Now

        Dim jobDelay As Long
        Dim dd1 As DateTime = tt1
        Dim len As Integer = Jobs.JobStartTime.Count
        ClearDgvJobList()
        For ind As Integer = 0 To len - 1
            Dim t1 As DateTime = Jobs.JobStartTime(ind)
            ' The delay is whole seconds × 1000: a start time 90 s ahead gives 90000 ms.
            jobDelay = DateDiff(DateInterval.Second, tt1, t1) * 1000
            If jobDelay > timeGap Then

                ' With testELADC set, only the first scheduled job uses the test subjobs; the flag
                ' is then cleared, so later jobs use the normal SubJobs.
                If testELADC Then
                    _jobs.Add(jobDelay, New JobItem(ID, t1.ToString("yyMMddHHmm"), SubJobs_TestEl), AddressOf DoDelayedJob2)
                    testELADC = False
                Else
                    _jobs.Add(jobDelay, New JobItem(ID, t1.ToString("yyMMddHHmm"), SubJobs), AddressOf DoDelayedJob2)
                End If
                ID += 1
                ' IDs wrap from 999 back to 0, so they stay within three digits.
                If ID > 999 Then
                    ID = 0
                End If
                If t1 > dd1 Then
                    dd1 = t1
                End If
            End If
        Next

        UpdateDgvJobList(DgvJobList)
    End Sub

    Private Sub ResetStarttime()

        ' Starting ten years ahead makes the comparison below leave StartTime at the DC start date
        ' unless that date is even later.
        StartTime = Now.AddYears(10)
        Dim tgap As Long = DateDiff(DateInterval.Minute, DateTime.Now, DCwork.mParam.StartDate)

        Dim c As Integer = Date.Compare(Date.Now, DCwork.mParam.StartDate)
        ' Both checks are needed: the minute difference is 0 when the start is still seconds in
        ' the future, and Compare confirms that now has actually reached the start.
        If tgap <= 0 AndAlso c >= 0 Then

            ' Moves the start to the first interval slot after now: start 10:00, interval 15, now
            ' 10:37 gives tgap -37, 37 \ 15 = 2, +1 = 3 slots, so the new start is 10:45.
            DCwork.mParam.StartDate = DCwork.mParam.StartDate.AddMinutes((Math.Abs(tgap) \ DCwork.mParam.Interval + 1) * DCwork.mParam.Interval)
            IPwork.mParam.StartDate = DCwork.mParam.StartDate
        End If


        If StartTime > DCwork.mParam.StartDate Then
            StartTime = DCwork.mParam.StartDate
        Else
        End If

    End Sub

#End Region

#Region "Status from UdpListener"

    Public WithEvents Listener As UDPListener

    Private WithEvents mtext As TimerState

    ''' <summary>
    ''' 7 is the Win32 scroll-to-bottom code for WM_VSCROLL.
    ''' </summary>
    Const SB_BOTTOM = 7
    Private Sub ScrollUpOneLine(ByRef RTB As RichTextBox)
        ' A wParam of 0 is SB_LINEUP in WM_VSCROLL, so the box scrolls up by one line.
        SendMessage(RTB.Handle, WM_VSCROLL, 0, 0)
    End Sub

#End Region

#Region "Start screen"


    Private Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        'NotFirstShow: value initialized False at the time of invoke. 
        If NotFirstShow Then
            Exit Sub
        Else
            NotFirstShow = True
        End If

    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' From the last form down, so closing one does not move the forms still to be visited.
        Dim i As Integer = My.Application.OpenForms.Count - 1
        While i >= 0
            ' The main form is skipped; its own closing is already under way.
            If Not My.Application.OpenForms(i) Is Me Then
                My.Application.OpenForms(i).Close()
            End If
            i -= 1
        End While
    End Sub

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        If hideTabDC Then
            TabControl.TabPages.Remove(TabDC)
        Else

        End If
        If hideTabIP Then
            TabControl.TabPages.Remove(TabIP)
        End If
        If hideTabSP Then
            TabControl.TabPages.Remove(TabSP)
        End If

        ' These tabs are taken out at load; TabSysSetting is added back at the end so it comes
        ' after the colour-map and time-series tabs.
        TabControl.TabPages.Remove(TabJson)
        TabControl.TabPages.Remove(TabSysSetting)
        TabControl.TabPages.Remove(TabDataView)

        FormOpened = True

        ' Paths are set before checkDir and before anything that relies on the directory layout.
        SetPath()

        Me.Text = mainTitle & "[ Start At " & Date.Now.ToString("yyyy/MM/dd_HH:mm") & "]"

        checkDir()

        AppStartTime = DateTime.Now

        bDict.Add("btn_enddate01", btn_enddate01)
        bDict.Add("btn_enddate02", btn_enddate02)
        bDict.Add("btn_enddate03", btn_enddate03)
        bDict.Add("btn_startdate01", btn_startdate01)
        bDict.Add("btn_startdate02", btn_startdate02)
        bDict.Add("btn_startdate03", btn_startdate03)

        ' Task keys "1", "2" and "3" map to the DC, IP and SP work objects.
        taskDict.Add("1", DCwork)
        taskDict.Add("2", IPwork)
        taskDict.Add("3", SPwork)

        DCwork.mParam.OnOff = True

        SetupDgvJobList()
        SetupDataGridView()
        setScheduleTab()
        setBtnMeasureTab()
        LoadSubJobs()
        setSettingTab()
        setGain()

        ' The ADC test button is enabled only when GainSetting is at least 2024.
        If _basicsetting.GainSetting >= 2024 Then
            Btn_testADC.Enabled = True
        Else

        End If

        Lab_incValm.Text = incVal
        Lab_incValm_2.Text = incVal
        Lab_incValm_3.Text = incVal

        Timer1.Start()
        ' The listener binds to the IP and port from the basic settings, so those settings must
        ' already be loaded at this point.
        Listener = New UDPListener(IPAddress.Parse(_basicsetting.MyIP), _basicsetting.MyPort)
        StartListener()

        setWatcher()

        If hideCMtab Then

        Else
            CM = New colorMap()
            TabControl.TabPages.Add(CM.tabPage)
            updateUI()
            ViewTS = New TimeSeriesView()
            TabControl.TabPages.Add(ViewTS.tabPage)

        End If
        ' Added last so the settings tab stays at the end, whether or not the colour-map tabs were
        ' added.
        TabControl.TabPages.Add(TabSysSetting)

        update_systemList()
    End Sub

    Private Sub LogFileCreation()
        ' The name uses AppStartTime to the minute, so every call in one run targets the same
        ' file; File.CreateText overwrites it.
        Dim logfile1 As String = "Log_" & AppStartTime.ToString("yyyyMMdd_HHmm") & ".txt"
        ' LogDir is concatenated directly, so it has to end with a path separator.
        LogFile = Dirstruct.LogDir & logfile1

        Dim sw As StreamWriter

        sw = File.CreateText(LogFile)
        sw.WriteLine(LogFile)
        sw.Close()
        appendRtbText(LogBox, String.Format(" Log file created : {0} ", LogFile))

    End Sub

    ''' <summary>
    ''' Shared by the measure-once and test buttons: the sender's name decides whether an electrode
    ''' or ADC test is flagged.
    ''' </summary>
    Private Sub Btn_MeasureOnce_Click(sender As Object, e As EventArgs) Handles Btn_MeasureOnce.Click
        If Simul Then
            run_simul("DATA")
            Return

        End If
        ' Does nothing while the job grid holds any row besides the new-row entry, i.e. while jobs
        ' are still listed.
        If DgvJobList.RowCount > 1 Then
            Return
        End If
        Dim b As Button = CType(sender, Button)

        SPwork.mParam.OnOff = False
        DCwork.mParam.OnOff = False
        IPwork.mParam.OnOff = False

        If rb_dc.Checked Then
            DCwork.mParam.OnOff = True
        ElseIf rb_dcip.Checked Then
            IPwork.mParam.OnOff = True
        End If
        ' A one-minute window starting five seconds from now, with a one-minute interval, gives a
        ' single run.
        DCwork.mParam.StartDate = Date.Now.AddSeconds(5)
        DCwork.mParam.EndDate = DCwork.mParam.StartDate.AddMinutes(1)
        DCwork.mParam.Interval = 1

        IPwork.mParam.StartDate = DCwork.mParam.StartDate
        IPwork.mParam.EndDate = IPwork.mParam.StartDate.AddMinutes(1)

        IPwork.mParam.Interval = 1
        write_d60 = True

        ' Both test flags are set or cleared on every click, so a previous test choice never
        ' carries over; tests also turn off write_d60.
        If b.Name.Contains("testElectrodes") Then
            DCwork.cParam.DoElectrodeTest = True

            IPwork.cParam.DoElectrodeTest = True
            write_d60 = False


        Else
            DCwork.cParam.DoElectrodeTest = False
            IPwork.cParam.DoElectrodeTest = False
        End If
        If b.Name.Contains("testADC") Then
            DCwork.cParam.DoADCTest = True
            IPwork.cParam.DoADCTest = True
            write_d60 = False

        Else
            DCwork.cParam.DoADCTest = False
            IPwork.cParam.DoADCTest = False
        End If
        btn_monitoringclick(sender, e)

        Exit Sub

    End Sub


#End Region

End Class

