' Holds the Mainform handlers for the measurement tab: start and stop buttons, one-shot test
' buttons, and buttons that step or clamp one task's parameters. Tasks are looked up in taskDict
' by index: 1 is DC, 2 is DC-IP and 3 is SP. Each parameter handler changes a stored index or
' value, then calls setBtnMeasureTab to refresh the labels, derive the real values, rebuild
' commands and the time estimate, and save. Starting sets shared PredefinedValues flags that
' Timer1_Tick checks each tick to build the job schedule once the start time is SpawnBefore
' seconds away; clearJobs and finishMeasure reset those flags.
Option Compare Text
Option Explicit On

Imports System.IO
Imports System.IO.Ports
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports ScottPlot
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports Microsoft

Partial Class Mainform
    Inherits Form

    ''' <summary>
    ''' Handles monitoring and one-shot runs, chosen by the sender's Name. Test and measure-once
    ''' buttons skip the confirmation dialog, and only the two test buttons also set testELADC.
    ''' </summary>
    Private Sub btn_monitoringclick(sender As Object, e As EventArgs) Handles Btn_Monitoring.Click
        Dim btn01 As Button = CType(sender, Button)

        If btn01.Name.Contains("testElectrode") Or btn01.Name.Contains("testADC") Or btn01.Name.Contains("MeasureOnce") Then
            measureOnce = True
            If btn01.Name.Contains("testADC") Or btn01.Name.Contains("testElectrode") Then
                testELADC = True
            End If
        Else

            ' A monitoring run clears every test flag, so an earlier electrode or ADC test does
            ' not carry into the scheduled jobs.
            measureOnce = False
            testELADC = False
            DCwork.cParam.DoElectrodeTest = False
            IPwork.cParam.DoElectrodeTest = False
            DCwork.cParam.DoADCTest = False
            IPwork.cParam.DoADCTest = False

            Dim result As DialogResult = MessageBox.Show("Start Monitoring?", "monitoring", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = DialogResult.Yes Then
                Btn_Monitoring.Enabled = False

                appendRtbText(LogBox, " Monitoring Started ")
                PredefinedValues.EndTime = Date.Now
                ' EndTime becomes the later of now and the DC end date, so a past end date never
                ' ends the run before it starts.
                If PredefinedValues.EndTime < Me.DCwork.mParam.EndDate Then
                    PredefinedValues.EndTime = Me.DCwork.mParam.EndDate
                End If
            Else
                Exit Sub
            End If
        End If


        ' Only the monitoring button repeats spawning. Timer1_Tick clears DoSpawn after one tick
        ' when SpawnMany is False, so one-shot runs build a single schedule.
        If btn01.Name.Contains("Btn_Monitoring") Then
            PredefinedValues.SpawnMany = True
        Else
            PredefinedValues.SpawnMany = False
        End If


        ' No schedule is spawned unless the DC task or the IP task is switched on.
        PredefinedValues.DoSpawn = Me.DCwork.mParam.OnOff Or Me.IPwork.mParam.OnOff

        ' The start time is reset before saving, and the log line below reports it.
        ResetStarttime()
        saveWork()
        appendRtbText(LogBox, " start Time : " & Me.DCwork.mParam.StartDate.ToString("yyyyMMdd-HH-mm-ss"))
        appendRtbText(LogBox, " Wait : Job Schedule will be created 30 seconds before Start Time")
    End Sub

    Private Sub btn_stopclick(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Stop.Click
        Dim answer As MsgBoxResult = MsgBox(" Cancel All Jobs ? ", MsgBoxStyle.OkCancel, "Cancel Jobs")
        If answer = MsgBoxResult.Ok Then
            clearJobs()
        End If
    End Sub

    ''' <summary>
    ''' In simulation mode an external script stands in for the hardware test. Otherwise the run
    ''' goes through the measure-once path, and the first tab is shown.
    ''' </summary>
    Private Sub Btn_testADC_Click(sender As Object, e As EventArgs) Handles Btn_testADC.Click
        If PredefinedValues.Simul Then
            Call run_simul("TEST")
        Else
            ' The ADC test runs the sub-jobs of the Schedule tab.
            SubJobs_TestEl = SubJobs
            Btn_MeasureOnce_Click(sender, e)
            TabControl.SelectedTab = TabControl.TabPages(0)
        End If
    End Sub

    Private Sub Btn_testElectrodes_Click(sender As Object, e As EventArgs) Handles Btn_testElectrodes.Click
        If PredefinedValues.Simul Then
            Call run_simul("TEST")
        Else
            ' The electrode test uses a fresh sub-job list built from DCwork and SB, unlike the
            ' ADC test, which reuses the Schedule tab list.
            SubJobs_TestEl = New SubJobList
            SubJobs_TestEl.AddFromFile(0, "", DCwork, SB)
            Btn_MeasureOnce_Click(sender, e)
            TabControl.SelectedTab = TabControl.TabPages(0)
        End If

    End Sub

    ''' <summary>
    ''' Logs the timer count before and after clearing the jobs. Then it undoes the start: the
    ''' monitoring button is re-enabled, spawning is stopped, the merged job list is emptied and a
    ''' system reset is sent.
    ''' </summary>
    Private Sub clearJobs()
        appendRtbText(LogBox, " No timers in queue : " & _jobs.timerCount.ToString & " => removed !")
        _jobs.Clear()

        Call ClearDgvJobList()

        appendRtbText(LogBox, " No timers in queue : " & _jobs.timerCount.ToString)
        Btn_Monitoring.Enabled = True

        PredefinedValues.DoSpawn = False
        ' RemoveRange(0, Count) empties the list and also works when it is already empty.
        mergedJST.RemoveRange(0, mergedJST.Count)
        SendMsg(PredefinedValues._msgComm.SystemReset, _basicsetting)
    End Sub

    ''' <summary>
    ''' Does the same teardown as clearJobs at the normal end of a run, with one log line and no
    ''' timer counts.
    ''' </summary>
    Private Sub finishMeasure()
        appendRtbText(LogBox, " >>> Monitoring Finished ")
        _jobs.Clear()
        Call ClearDgvJobList()

        Btn_Monitoring.Enabled = True
        PredefinedValues.DoSpawn = False
        mergedJST.RemoveRange(0, mergedJST.Count)
        SendMsg(PredefinedValues._msgComm.SystemReset, _basicsetting)
    End Sub

    Private Sub run_simul(mode As String)
        ' Python script path
        Dim pythonScript As String = ""

        ' Python interpreter path (if not in the system PATH)
        Dim pythonInterpreter As String = "/usr/bin/python3"

        ' Under Option Compare Text these cases match mode without regard to case. Any other mode
        ' leaves the script argument empty.
        Select Case mode
            Case "TEST"
                pythonScript = "/home/pi/cRho/py/TestData.py"
            Case "DATA"
                pythonScript = "/home/pi/cRho/py/DataDC.py"
        End Select

        Try
            ' Set up the ProcessStartInfo object
            Dim start As New System.Diagnostics.ProcessStartInfo(pythonInterpreter)
            start.Arguments = pythonScript
            ' UseShellExecute must be False before standard output can be redirected.
            start.UseShellExecute = False
            start.RedirectStandardOutput = True
            start.CreateNoWindow = True

            ' Start the Python script
            Dim process As System.Diagnostics.Process = New System.Diagnostics.Process()
            process.StartInfo = start
            process.Start()

            ' The redirected output is read to its end, so a script that writes more than the
            ' pipe holds does not block; then wait for the process to finish
            process.StandardOutput.ReadToEnd()
            ' The call blocks until the script exits. The UI thread stays busy for the whole
            ' script.
            process.WaitForExit()
            ' Dispose the process object to release system resources
            process.Close()

        Catch ex As Exception
            ' Failures are written only to the console; nothing is shown in the form's log.
            Console.WriteLine("Error running Python script: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick refreshes the clock labels and checks whether the job schedule is due.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim d02 As DateTime = Now
        Me.Lab_CurrentTime.Text = d02.ToString(PredefinedValues.DateFormat2)
        Me.Label49.Text = Now.ToString(PredefinedValues.DateFormat2)
        Me.Label50.Text = Now.ToString(PredefinedValues.DateFormat2)
        Me.Label51.Text = Now.ToString(PredefinedValues.DateFormat2)
        Me.Label52.Text = Now.ToString(PredefinedValues.DateFormat2)

        Dim timenow As DateTime = Now()
        ' The start time is compared against a point SpawnBefore seconds ahead. For example, with
        ' SpawnBefore = 30 and StartTime = 12:00:00, the tick at 11:59:30 gives Compare = 0, so
        ' the schedule is built.
        Dim timeafter = timenow.AddSeconds(PredefinedValues.SpawnBefore)

        Dim compVal As Integer
        compVal = DateTime.Compare(timeafter, PredefinedValues.StartTime)

        If PredefinedValues.DoSpawn And compVal >= 0 Then
            MakeJobSchedule()
            ' Overlap only blocks repeated monitoring. A one-shot run (SpawnMany False) is saved
            ' and listed even when Overlapped is set.
            If Not PredefinedValues.Overlapped Or Not PredefinedValues.SpawnMany Then
                saveWork()
                ResetDgvJobList()
            Else
                appendRtbText(LogBox, " CANNOT START : Total Time for Each Job > Monitoring Interval")
            End If

        End If

        ' For one-shot runs this clears DoSpawn after the first tick. For monitoring, this line
        ' leaves DoSpawn unchanged, so the check runs again on later ticks.
        PredefinedValues.DoSpawn = PredefinedValues.DoSpawn And PredefinedValues.SpawnMany


    End Sub

    ''' <summary>
    ''' Steps the array type of the task chosen by findwork2 to the next name in arraytypename,
    ''' wrapping to 0, and takes the matching MUX entry. For example, with 3 names, type 2 becomes
    ''' 0.
    ''' </summary>
    Private Sub Btn_array1_Click(sender As Object, e As EventArgs) Handles Btn_arrayDC.Click, Btn_arrayIP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Try
            taskDict(work).mParam.Arraytype += 1
            If taskDict(work).mParam.Arraytype > PredefinedValues.arraytypename.Length - 1 Then taskDict(work).mParam.Arraytype = 0
            taskDict(work).mParam.MUX = PredefinedValues.mux(taskDict(work).mParam.Arraytype)

            ' With relay2023 set, every array type except type 0 uses 5 AD channels. All other
            ' cases use 10.
            If PredefinedValues.relay2023 = True And taskDict(work).mParam.Arraytype > 0 Then
                taskDict(work).mParam.NoAdChUse = 5
            Else
                taskDict(work).mParam.NoAdChUse = 10
            End If
        Catch ex As Exception

        End Try


        ' This call is outside the Try, so the labels refresh even when the update failed.
        setBtnMeasureTab()
    End Sub

    ''' <summary>
    ''' Cycles the cycle-length index through the table of the selected task. Any other work value,
    ''' including the 0 that findwork2 can return, is treated as SP.
    ''' </summary>
    Private Sub Btn_cyclelen_Click(sender As Object, e As EventArgs) Handles Btn_cyclelenDC.Click, Btn_cycleLenIP.Click, Btn_cycleLenSP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Try
            Dim maxval As Integer

            If work = 1 Then
                maxval = PredefinedValues.cyclelenvalsDC.Length - 1
            ElseIf work = 2 Then
                maxval = PredefinedValues.cyclelenvalsIP.Length - 1
            Else
                work = 3
                maxval = PredefinedValues.cyclelenvalsSP.Length - 1
            End If

            taskDict(work).mParam.CycleLen += 1
            ' The index wraps to the start. With a 4-entry table, maxval is 3, so index 3 steps to
            ' 4 and becomes 0.
            If taskDict(work).mParam.CycleLen > maxval Then
                taskDict(work).mParam.CycleLen = 0
            End If

            ' On and off times depend on the cycle length, so they are recomputed here. The IP
            ' task also recomputes its IP parameters.
            taskDict(work).ResetOnOffTime()

            If work = 2 Then
                taskDict(work).ResetIPparam()
            End If

            setBtnMeasureTab()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds incVal to the error limit and clamps the result to 1..10. For example, 9 plus 2 gives
    ''' 11, which becomes 10. A result below 1 becomes 1.
    ''' </summary>
    Private Sub Btn_error_Click(sender As Object, e As EventArgs) Handles Btn_errorDC.Click, Btn_errorIP.Click, Btn_errorSP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Dim maxval = 10
        Try

            taskDict(work).mParam.ErrorLimit += incVal
            If taskDict(work).mParam.ErrorLimit > maxval Then
                taskDict(work).mParam.ErrorLimit = maxval
            End If

            If taskDict(work).mParam.ErrorLimit < 1 Then
                taskDict(work).mParam.ErrorLimit = 1
            End If

            setBtnMeasureTab()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Advances the SB group shared by the DC and IP tasks to the next entry of SBgroup, wrapping
    ''' around. With a 3-entry array, the current index 2 steps to 3 and becomes 0.
    ''' </summary>
    Private Sub Btn_SBGroup_click(sender As Object, e As EventArgs) Handles Btn_SBgroup.Click
        Dim maxval As Integer
        maxval = SBgroup.GetUpperBound(0)
        Dim ssearch As Integer
        ' If the current group is not in the array, IndexOf gives -1 and the group restarts at
        ' index 0.
        ssearch = Array.IndexOf(SBgroup, Me.DCwork.mParam.SBGroup)

        If ssearch >= 0 Then
            ssearch += 1
            If ssearch > maxval Then ssearch = 0
        Else
            ssearch = 0
        End If

        Me.DCwork.mParam.SBGroup = SBgroup(ssearch)
        Me.IPwork.mParam.SBGroup = SBgroup(ssearch)

        Me.Btn_SBgroup.Text = Me.DCwork.mParam.SBGroup.ToString

        ' The electrode settings are recomputed after the group changes.
        Call adjustEls()

    End Sub

    ''' <summary>
    ''' Cycles the maximum-current index through maxIvals, wrapping to 0. setBtnMeasureTab then
    ''' derives MaxIval from it.
    ''' </summary>
    Private Sub Btn_maxi_Click(sender As Object, e As EventArgs) Handles Btn_maxiDC.Click, Btn_maxiIP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Dim maxval = PredefinedValues.maxIvals.Length - 1
        Try

            taskDict(work).mParam.MaxI += 1
            If taskDict(work).mParam.MaxI > maxval Then
                taskDict(work).mParam.MaxI = 0
            End If

            setBtnMeasureTab()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Steps MaxN by incVal and clamps it to 1..10.
    ''' </summary>
    Private Sub Btn_maxn_Click(sender As Object, e As EventArgs) Handles Btn_maxnDC.Click, Btn_maxnIP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Dim maxval = 10
        Try

            taskDict(work).mParam.MaxN += incVal
            If taskDict(work).mParam.MaxN > maxval Then
                taskDict(work).mParam.MaxN = maxval
            End If

            If taskDict(work).mParam.MaxN < 1 Then
                taskDict(work).mParam.MaxN = 1
            End If

            setBtnMeasureTab()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Cycles the maximum-voltage index through maxVvals, wrapping to 0. MaxVval is derived later
    ''' in setBtnMeasureTab.
    ''' </summary>
    Private Sub Btn_maxv_Click(sender As Object, e As EventArgs) Handles Btn_maxvDC.Click, Btn_maxvIP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Dim maxval = PredefinedValues.maxVvals.Length - 1
        Try

            taskDict(work).mParam.MaxV += 1
            If taskDict(work).mParam.MaxV > maxval Then
                taskDict(work).mParam.MaxV = 0
            End If

            setBtnMeasureTab()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Btn_spacing_Click(sender As Object, e As EventArgs) Handles Btn_spacingDC.Click, Btn_spacingIP.Click, Btn_spacingSP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Dim maxval = 100
        Try

            taskDict(work).mParam.Elspacing += incVal
            ' Any result above 0.5 is cut to a whole number, so the allowed values are 0.5 and
            ' 1..100. With incVal 1, 0.5 becomes 1.5 and then 1. With incVal -1, 1 becomes 0 and
            ' is raised to 0.5.
            If taskDict(work).mParam.Elspacing > 0.5 Then
                taskDict(work).mParam.Elspacing = Fix(taskDict(work).mParam.Elspacing)
            End If

            If taskDict(work).mParam.Elspacing > maxval Then
                taskDict(work).mParam.Elspacing = maxval
            End If

            If taskDict(work).mParam.Elspacing < 0.5 Then
                taskDict(work).mParam.Elspacing = 0.5
            End If

            setBtnMeasureTab()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Steps the stack count by incVal and clamps it to 1..16.
    ''' </summary>
    Private Sub Btn_stack_Click(sender As Object, e As EventArgs) Handles Btn_stackDC.Click, Btn_stackIP.Click, Btn_stackSP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Dim maxval = 16
        Try

            taskDict(work).mParam.NoStack += incVal
            If taskDict(work).mParam.NoStack > maxval Then
                taskDict(work).mParam.NoStack = maxval
            End If

            If taskDict(work).mParam.NoStack < 1 Then
                taskDict(work).mParam.NoStack = 1
            End If

            setBtnMeasureTab()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Picks the task from the button name alone. The checks run in order, so a name containing
    ''' both DC and IP gives 1. A name with none of the three gives the Integer default of 0.
    ''' </summary>
    Private Function findwork(btn As Button)
        Dim work As Integer
        Dim btnname As String = btn.Name
        If btnname.Contains("DC") Then
            work = 1 'DC
        ElseIf btnname.Contains("IP") Then
            work = 2 'DC-IP
        ElseIf btnname.Contains("SP") Then
            work = 3 'SP
        End If

        Return work
    End Function

    ''' <summary>
    ''' The SP buttons choose the SP task; for the others the radio buttons alone choose the task.
    ''' The result is 0 if neither radio button is checked.
    ''' </summary>
    Private Function findwork2(btn As Button)
        Dim work As Integer
        Dim btnname As String = btn.Name
        If btnname.Contains("SP") Then
            work = 3 'SP
        ElseIf rb_dc.Checked Then
            work = 1 'DC
        ElseIf rb_dcip.Checked Then
            work = 2 'DC-IP
        End If

        Return work
    End Function

    ''' <summary>
    ''' Cycles the AD channel count from 1 to 10, wrapping back to 1 rather than 0.
    ''' </summary>
    Private Sub setadCh(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_adchIP.Click, Btn_adchSP.Click
        Dim work As Integer = findwork2(CType(sender, Button))
        Dim maxval = 10
        Try

            taskDict(work).mParam.NoAdChUse += 1
            If taskDict(work).mParam.NoAdChUse > maxval Then
                taskDict(work).mParam.NoAdChUse = 1
            End If

            setBtnMeasureTab()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the values of the task picked by the radio buttons on the shared DC-labelled buttons.
    ''' It also stores the real values looked up from the indices (MaxVval, MaxIval, CycleLenVal),
    ''' so each handler calls this after changing an index. If neither radio button is checked, only
    ''' the SB count and the SP spacing are refreshed before saving.
    ''' </summary>
    Private Sub setBtnMeasureTab()
        Btn_noSB.Text = cP.noSB.ToString

        Btn_spacingSP.Text = SPwork.mParam.Elspacing.ToString("N1") & " m"

        ' n is the total relay count over all switch boxes; for example, two boxes with 8 relays
        ' each give 16. It is passed to MakeCmd.
        Dim n As Integer
        n = 0
        For si = 0 To Me.SB.noSB - 1
            n = n + Me.SB.nRelaysBox(si)
        Next
        If rb_dc.Checked Then
            Btn_arrayDC.Text = PredefinedValues.arraytypename(DCwork.mParam.Arraytype)
            Btn_maxvDC.Text = PredefinedValues.maxVvals(DCwork.mParam.MaxV).ToString & " V"
            DCwork.mParam.MaxVval = PredefinedValues.maxVvals(DCwork.mParam.MaxV)

            Btn_maxiDC.Text = PredefinedValues.maxIvals(DCwork.mParam.MaxI).ToString & " mA"
            DCwork.mParam.MaxIval = PredefinedValues.maxIvals(DCwork.mParam.MaxI)

            Btn_cyclelenDC.Text = PredefinedValues.cyclelenvalsDC(DCwork.mParam.CycleLen).ToString("0.0 sec")
            DCwork.mParam.CycleLenVal = PredefinedValues.cyclelenvalsDC(DCwork.mParam.CycleLen)

            ' The "#" format prints no digits for zero. The error handler keeps ErrorLimit at 1 or
            ' more.
            Btn_errorDC.Text = DCwork.mParam.ErrorLimit.ToString("#") & " %"
            Btn_spacingDC.Text = DCwork.mParam.Elspacing.ToString("N1") & " m"

            Btn_maxnDC.Text = DCwork.mParam.MaxN.ToString
            Btn_stackDC.Text = DCwork.mParam.NoStack.ToString

            Btn_SBgroup.Text = DCwork.mParam.SBGroup

            Btn_elstartDC.Text = DCwork.mParam.ElStart
            Btn_elendDC.Text = DCwork.mParam.ElEnd
            Btn_elincDC.Text = DCwork.mParam.ElInc
            Btn_adchDC.Text = DCwork.mParam.NoAdChUse.ToString

            ' The commands and the time estimate are rebuilt after the parameters are stored, so
            ' they use the new values.
            DCwork.MakeCmd(SB, n, "L1018")
            DCwork.MakeCmdTestADC(0, 0, 0, 0)

            DCwork.EstimateTime()
            btn_esttime01.Text = DCwork.mParam.EstTime


        ElseIf rb_dcip.Checked Then
            Btn_arrayDC.Text = PredefinedValues.arraytypename(IPwork.mParam.Arraytype)
            Btn_maxvDC.Text = PredefinedValues.maxVvals(IPwork.mParam.MaxV).ToString & " V"
            IPwork.mParam.MaxVval = PredefinedValues.maxVvals(IPwork.mParam.MaxV)

            Btn_maxiDC.Text = PredefinedValues.maxIvals(IPwork.mParam.MaxI).ToString & " mA"
            IPwork.mParam.MaxIval = PredefinedValues.maxIvals(IPwork.mParam.MaxI)

            Btn_cyclelenDC.Text = PredefinedValues.cyclelenvalsIP(IPwork.mParam.CycleLen).ToString("0.0 sec")
            IPwork.mParam.CycleLenVal = PredefinedValues.cyclelenvalsIP(IPwork.mParam.CycleLen)

            Btn_errorDC.Text = IPwork.mParam.ErrorLimit.ToString("#") & " %"
            Btn_spacingDC.Text = IPwork.mParam.Elspacing.ToString("N1") & " m"

            Btn_maxnDC.Text = IPwork.mParam.MaxN.ToString
            Btn_stackDC.Text = IPwork.mParam.NoStack.ToString

            Btn_SBgroup.Text = IPwork.mParam.SBGroup

            Btn_elstartDC.Text = IPwork.mParam.ElStart
            Btn_elendDC.Text = IPwork.mParam.ElEnd
            Btn_elincDC.Text = IPwork.mParam.ElInc
            Btn_adchDC.Text = IPwork.mParam.NoAdChUse.ToString
            Debug.WriteLine(" IPwork.Makecmd, mainform.vb L 1057")

            IPwork.MakeCmd(SB, n, "L1054")
            IPwork.MakeCmdTestADC(0, 0, 0, 0)

            IPwork.EstimateTime()

            btn_esttime01.Text = IPwork.mParam.EstTime
            ' The button shows the estimate before scaling. Only the stored IP EstTime is
            ' multiplied by IPtimedoubling.
            IPwork.mParam.EstTime *= PredefinedValues.IPtimedoubling

        End If

        ' Every refresh saves the work settings, so each parameter click is saved at once.
        saveWork()
    End Sub
End Class
