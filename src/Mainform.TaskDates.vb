' Event handlers for the main form that edit each task's measurement parameters in taskDict:
' electrode range, start and end dates, and sampling interval. Each handler works out a task
' number from the clicked button (by findwork or from the digit ending the button's name) and
' changes that entry and the entry at the next key together, so the pair stays in step. After each
' date change the handlers keep the end at least PredefinedValues.timeSpan minutes after the
' start, and the start moves keep the start from falling before Now. They then rewrite the
' matching date button found by name in bDict. Other members fill the settings tab from
' _basicsetting, switch the DC/IP/SP measurements on and off, and end a spawned run once its next
' cycle would pass the end time. Option Compare Text makes the single-character "=" tests on
' button names below case-insensitive.
Option Compare Text

Partial Public Class Mainform
    Inherits Form


    ''' <summary>
    ''' Set the electrode range
    ''' </summary>
    ''' <remarks>e.g. Btn_elstartDC</remarks>
    Private Sub setElrange(sender As Object, e As EventArgs) Handles Btn_elstartDC.Click, Btn_elendDC.Click,
                                                                     Btn_elstartIP.Click, Btn_elendIP.Click,
                                                                     Btn_elstartSP.Click, Btn_elendSP.Click,
                                                                     Btn_elincDC.Click, Btn_elincIP.Click,
                                                                     Btn_elincSP.Click

        Dim bt As Button = sender

        'search No. of task
        Dim taskNo As Integer = findwork(bt)
        ' The entry at the next key is the paired task; every change below is applied to both.
        Dim repNo As Integer = taskNo + 1

        ' incremental change
        If (bt.Name.Contains("elstart")) Then
            ' incVal may be negative, so the same branch moves the start up or down.
            taskDict(taskNo).mParam.ElStart += incVal
            taskDict(repNo).mParam.ElStart += incVal
            ' Clamps the start between SB.elStart and three increments below the end, with the
            ' upper limit winning if the two conflict; e.g. ElStart 5, incVal -3, SB.elStart 1,
            ' ElEnd 20, ElInc 2 gives 2, then Max(1,2)=2, then Min(2,14)=2.
            taskDict(taskNo).mParam.ElStart = Math.Min(Math.Max(SB.elStart, taskDict(taskNo).mParam.ElStart), taskDict(taskNo).mParam.ElEnd - 3 * taskDict(taskNo).mParam.ElInc)
            ' The paired entry is bounded by its own start and end but by the increment of
            ' taskNo's entry.
            taskDict(repNo).mParam.ElStart = Math.Min(Math.Max(SB.elStart, taskDict(repNo).mParam.ElStart), taskDict(repNo).mParam.ElEnd - 3 * taskDict(taskNo).mParam.ElInc)
        ElseIf (bt.Name.Contains("elend")) Then
            taskDict(taskNo).mParam.ElEnd += incVal
            taskDict(repNo).mParam.ElEnd += incVal
            ' Mirrors the start clamp: the end stays at most SB.elEnd and at least three
            ' increments above the start, the lower limit winning on conflict.
            taskDict(taskNo).mParam.ElEnd = Math.Max(Math.Min(SB.elEnd, taskDict(taskNo).mParam.ElEnd), taskDict(taskNo).mParam.ElStart + 3 * taskDict(taskNo).mParam.ElInc)
            taskDict(repNo).mParam.ElEnd = Math.Max(Math.Min(SB.elEnd, taskDict(repNo).mParam.ElEnd), taskDict(repNo).mParam.ElStart + 3 * taskDict(taskNo).mParam.ElInc)
        ElseIf (bt.Name.Contains("elinc")) Then
            taskDict(taskNo).mParam.ElInc += incVal
            taskDict(repNo).mParam.ElInc += incVal
            ' The range test reads taskNo's value only, and both entries are then forced to the
            ' same limit of 1 to 4.
            If taskDict(taskNo).mParam.ElInc < 1 Then
                taskDict(taskNo).mParam.ElInc = 1
                taskDict(repNo).mParam.ElInc = 1
            ElseIf taskDict(taskNo).mParam.ElInc > 4 Then
                taskDict(taskNo).mParam.ElInc = 4
                taskDict(repNo).mParam.ElInc = 4
            End If
        End If

        ' Refreshes the measurement tab so the new electrode values are shown.
        setBtnMeasureTab()

    End Sub

    ''' <summary>
    ''' set system parameter for Setting Tab
    ''' </summary>
    Private Sub setSettingTab()

        tb_systemid.Text = _basicsetting.System_id
        tb_systemdesc.Text = _basicsetting.System_description
        tb_serverAddr.Text = _basicsetting.ServerAddr
        tb_serverAccount.Text = _basicsetting.ServerAccount
        tb_serverPort.Text = _basicsetting.ServerPort.ToString
        tb_serverChkInt.Text = _basicsetting.ServerChkInt.ToString

        ' Each Boolean setting picks which radio button of its pair to check.
        If _basicsetting.IMserver Then
            rb_server.Checked = True
        Else
            rb_local.Checked = True
        End If

        If _basicsetting.DataSync Then
            rb_rsyncOn.Checked = True
        Else
            rb_rsyncOff.Checked = True
        End If

        If _basicsetting.TSSync Then
            rb_tssyncOn.Checked = True
        Else
            rb_tssyncOff.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Name layout is sign, unit, task digit at the end: "btn_md2" gives task 2, sign 'm' (minus)
    ''' and unit 'd' (day), so the end dates of entries 2 and 3 move back one day; 'p' adds and a
    ''' second 'm' steps by month.
    ''' </summary>
    Private Sub AdjustEndDate(sender As Object, e As EventArgs) Handles btn_pm1.Click, btn_mm1.Click, btn_pd1.Click, btn_md1.Click,
                                                                        btn_pm2.Click, btn_mm2.Click, btn_pd2.Click, btn_md2.Click,
                                                                        Btn_pm3.Click, btn_mm3.Click, Btn_pd3.Click, Btn_md3.Click
        Dim bt As Button = sender
        Dim btName As String = bt.Name
        Dim lngth As Integer = btName.Length - 1

        ' The last character is the task digit, so at most nine tasks can be addressed this way.
        Dim btNo As Integer = CInt(btName.Substring(lngth, 1))

        Dim minus As Boolean = False
        Dim month As Boolean = False
        Dim valSign As Integer = 1
        If btName.Substring(lngth - 2, 1) = "m" Then
            minus = True
        End If

        If btName.Substring(lngth - 1, 1) = "m" Then
            month = True
        End If

        If minus = True Then
            valSign = -1
        End If

        If month = True Then

            ' AddMonths clamps to the last valid day, e.g. the 31st plus one month can become the
            ' 30th.
            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.EndDate.AddMonths(valSign)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.EndDate.AddMonths(valSign)
        Else

            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.EndDate.AddDays(valSign)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.EndDate.AddDays(valSign)

        End If

        ' Enforces the minimum span: with start 10:00, timeSpan 120 and end 11:00, the end is
        ' reset to 12:00; the paired entry is reset from its own start.
        If DateDiff(DateInterval.Minute, taskDict(btNo).mParam.StartDate, taskDict(btNo).mParam.EndDate) < PredefinedValues.timeSpan Then
            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
        End If

        ' The date button is found by name, e.g. task 1 gives "btn_enddate01".
        bDict("btn_enddate0" & btNo).Text = taskDict(btNo).mParam.EndDate.ToString(PredefinedValues.DateFormat)

    End Sub

    ''' <summary>
    ''' Each click pushes both end dates one day later; the span only grows, so no minimum check is
    ''' made here.
    ''' </summary>
    Private Sub AdjustEndDateButton(sender As Object, e As EventArgs) Handles btn_enddate01.Click, btn_enddate02.Click, btn_enddate03.Click
        Dim bt As Button = sender
        Dim btName As String = bt.Name
        Dim lngth As Integer = btName.Length - 1

        Dim btNo As Integer = CInt(btName.Substring(lngth, 1))

        taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.EndDate.AddDays(1)
        taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.EndDate.AddDays(1)

        bt.Text = taskDict(btNo).mParam.EndDate.ToString(PredefinedValues.DateFormat)

    End Sub

    ''' <summary>
    ''' "minute" is set by the sign character and "hour" by the unit character: "btn_mhh2" gives
    ''' sign 'm' and unit 'h', moving the end one hour back; "btn_pmm1" gives 'p' and 'm', adding
    ''' one minute.
    ''' </summary>
    Private Sub AdjustEndDateHM(sender As Object, e As EventArgs) Handles btn_pmm1.Click, btn_pmm2.Click, Btn_pmm3.Click,
                                                                          btn_phh1.Click, btn_phh2.Click, Btn_phh3.Click,
                                                                          btn_mmm1.Click, btn_mmm2.Click, btn_mmm3.Click,
                                                                          btn_mhh1.Click, btn_mhh2.Click, Btn_mhh3.Click
        Dim bt As Button = sender
        Dim btName As String = bt.Name
        Dim lngth As Integer = btName.Length - 1

        Dim btNo As Integer = CInt(btName.Substring(lngth, 1))

        Dim minute As Boolean = False
        Dim hour As Boolean = False
        Dim valSign As Integer = 1
        If btName.Substring(lngth - 3, 1) = "m" Then
            minute = True
        End If

        If btName.Substring(lngth - 2, 1) = "m" Then
            hour = True
        End If

        If minute = True Then
            valSign = -1
        End If

        If hour = True Then

            ' This branch runs when the unit character is 'm', so it steps by minutes.
            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.EndDate.AddMinutes(valSign)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.EndDate.AddMinutes(valSign)
        Else

            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.EndDate.AddHours(valSign)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.EndDate.AddHours(valSign)

        End If

        ' Same minimum-span rule as AdjustEndDate, applied after the hour or minute step.
        If DateDiff(DateInterval.Minute, taskDict(btNo).mParam.StartDate, taskDict(btNo).mParam.EndDate) < PredefinedValues.timeSpan Then
            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
        End If

        bDict("btn_enddate0" & btNo).Text = taskDict(btNo).mParam.EndDate.ToString(PredefinedValues.DateFormat)

    End Sub

    ''' <summary>
    ''' Same name layout as AdjustEndDate with a leading 's': "btn_smd1" moves the start dates of
    ''' entries 1 and 2 back one day, "btn_spm2" moves entries 2 and 3 forward one month.
    ''' </summary>
    Private Sub AdjustStartDate(sender As Object, e As EventArgs) Handles btn_spm1.Click, btn_smm1.Click, btn_spd1.Click, btn_smd1.Click,
                                                                          btn_spm2.Click, btn_smm2.Click, btn_spd2.Click, btn_smd2.Click,
                                                                          Btn_spm3.Click, Btn_smm3.Click, Btn_spd3.Click, Btn_smd3.Click
        Dim bt As Button = sender
        Dim btName As String = bt.Name
        Dim lngth As Integer = btName.Length - 1

        Dim btNo As Integer = CInt(btName.Substring(lngth, 1))

        Dim minus As Boolean = False
        Dim month As Boolean = False
        Dim valSign As Integer = 1
        If btName.Substring(lngth - 2, 1) = "m" Then
            minus = True
        End If

        If btName.Substring(lngth - 1, 1) = "m" Then
            month = True
        End If

        If minus = True Then
            valSign = -1
        End If

        If month = True Then

            taskDict(btNo).mParam.StartDate = taskDict(btNo).mParam.StartDate.AddMonths(valSign)
            taskDict(btNo + 1).mParam.StartDate = taskDict(btNo + 1).mParam.StartDate.AddMonths(valSign)
        Else

            taskDict(btNo).mParam.StartDate = taskDict(btNo).mParam.StartDate.AddDays(valSign)
            taskDict(btNo + 1).mParam.StartDate = taskDict(btNo + 1).mParam.StartDate.AddDays(valSign)

        End If

        'Confirm StartTime is not less than Now
        If taskDict(btNo).mParam.StartDate < Now Then
            taskDict(btNo).mParam.StartDate = SetSecZero(Now)
            taskDict(btNo + 1).mParam.StartDate = taskDict(btNo).mParam.StartDate
        End If

        ' A later start can shrink the span, so the end is pushed out to keep timeSpan minutes and
        ' its button is refreshed as well.
        If DateDiff(DateInterval.Minute, taskDict(btNo).mParam.StartDate, taskDict(btNo).mParam.EndDate) < PredefinedValues.timeSpan Then
            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            bDict("btn_enddate0" & btNo).Text = taskDict(btNo).mParam.EndDate.ToString(PredefinedValues.DateFormat)
        End If

        ' The start button is refreshed last so it shows the value after the Now clamp.
        bDict("btn_startdate0" & btNo).Text = taskDict(btNo).mParam.StartDate.ToString(PredefinedValues.DateFormat)

    End Sub

    ''' <summary>
    ''' Each click moves both start dates one day later, then the end is pushed out if the span fell
    ''' below timeSpan.
    ''' </summary>
    Private Sub AdjustStartDateButton(sender As Object, e As EventArgs) Handles btn_startdate03.Click, btn_startdate02.Click, btn_startdate01.Click
        Dim bt As Button = sender
        Dim btName As String = bt.Name
        Dim lngth As Integer = btName.Length - 1

        Dim btNo As Integer = CInt(btName.Substring(lngth, 1))

        taskDict(btNo).mParam.StartDate = taskDict(btNo).mParam.StartDate.AddDays(1)
        taskDict(btNo + 1).mParam.StartDate = taskDict(btNo + 1).mParam.StartDate.AddDays(1)

        If DateDiff(DateInterval.Minute, taskDict(btNo).mParam.StartDate, taskDict(btNo).mParam.EndDate) < PredefinedValues.timeSpan Then
            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            bDict("btn_enddate0" & btNo).Text = taskDict(btNo).mParam.EndDate.ToString(PredefinedValues.DateFormat)
        End If

        bt.Text = taskDict(btNo).mParam.StartDate.ToString(PredefinedValues.DateFormat)

    End Sub

    Private Sub AdjustStartDateHM(sender As Object, e As EventArgs) Handles btn_smmm1.Click, btn_smmm2.Click, btn_smmm3.Click,
                                                                            btn_smhh1.Click, btn_smhh2.Click, btn_smhh3.Click,
                                                                            btn_spmm1.Click, btn_spmm2.Click, btn_spmm3.Click,
                                                                            btn_sphh1.Click, btn_sphh2.Click, btn_sphh3.Click
        Dim bt As Button = sender
        Dim btName As String = bt.Name
        Dim lngth As Integer = btName.Length - 1

        Dim btNo As Integer = CInt(btName.Substring(lngth, 1))

        Dim minus As Boolean = False
        Dim mnt As Boolean = True
        Dim valSign As Integer = 1
        ' Uses Contains rather than fixed positions: "sm" marks a decrease and "hh" an hour step,
        ' so "btn_smhh2" subtracts an hour and "btn_spmm1" adds a minute.
        If btName.Contains("sm") Then
            minus = True
        End If

        If btName.Contains("hh") Then
            mnt = False
        End If

        If minus = True Then
            valSign = -1
        End If

        If mnt = True Then

            taskDict(btNo).mParam.StartDate = taskDict(btNo).mParam.StartDate.AddMinutes(valSign)
            taskDict(btNo + 1).mParam.StartDate = taskDict(btNo + 1).mParam.StartDate.AddMinutes(valSign)
        Else

            taskDict(btNo).mParam.StartDate = taskDict(btNo).mParam.StartDate.AddHours(valSign)
            taskDict(btNo + 1).mParam.StartDate = taskDict(btNo + 1).mParam.StartDate.AddHours(valSign)

        End If

        'Confirm StartTime is not less than Now
        If taskDict(btNo).mParam.StartDate < Now Then
            taskDict(btNo).mParam.StartDate = SetSecZero(Now)
            taskDict(btNo + 1).mParam.StartDate = taskDict(btNo).mParam.StartDate
        End If

        If DateDiff(DateInterval.Minute, taskDict(btNo).mParam.StartDate, taskDict(btNo).mParam.EndDate) < PredefinedValues.timeSpan Then
            taskDict(btNo).mParam.EndDate = taskDict(btNo).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            taskDict(btNo + 1).mParam.EndDate = taskDict(btNo + 1).mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
            bDict("btn_enddate0" & btNo).Text = taskDict(btNo).mParam.EndDate.ToString(PredefinedValues.DateFormat)
        End If

        bDict("btn_startdate0" & btNo).Text = taskDict(btNo).mParam.StartDate.ToString(PredefinedValues.DateFormat)

    End Sub

    Private Sub Btn_startH01_Click(sender As Object, e As EventArgs) Handles btn_interval01.Click, btn_interval02.Click, Btn_interval03.Click

        Dim bt As Button = sender
        Dim btName As String = bt.Name

        Dim lngth As Integer = btName.Length - 1
        ' The final digit converts implicitly from String to Integer to give the task number.
        Dim btNo As Integer = btName.Substring(lngth)
        ' For names such as "btn_interval01" the character two from the end is the 'l' of
        ' "interval", which selects the case below.
        Dim hm As String = btName.Substring(lngth - 2, 1)
        Dim inx As Integer
        Dim val As Integer

        Select Case hm
            Case "l"
                val = taskDict(btNo).mParam.Interval
                ' The current interval is looked up in the allowed list; a value not in the list
                ' gives -1, which the bounds checks below bring back to index 0.
                inx = Array.IndexOf(PredefinedValues.intervalRange, val)

                ' Moves one step through intervalRange in the direction given by the sign of
                ' incVal.
                If incVal >= 0 Then
                    inx = inx + 1
                Else
                    inx = inx - 1
                End If

                ' Running off either end clamps the index and flips incVal, so repeated clicks
                ' bounce back through the list.
                If inx < 0 Then
                    inx = 0
                    incVal = incVal * -1
                End If

                If inx > PredefinedValues.intervalRange.GetUpperBound(0) Then
                    inx = PredefinedValues.intervalRange.GetUpperBound(0)
                    incVal = incVal * -1
                End If

                val = PredefinedValues.intervalRange(inx)


                ' Under 60 the label shows minutes, under 1440 whole hours, otherwise whole days;
                ' e.g. 120 shows "2 H" and 2880 shows "2 D".
                If val < 60 Then
                    bt.Text = val.ToString("00") & " M"
                    ' The minimum start-to-end span is tied to the interval band: 120, 1440 or
                    ' 7200 minutes.
                    _basicsetting.timeSpan = 120
                ElseIf val < 1440 Then
                    bt.Text = (val / 60).ToString("0") & " H"
                    _basicsetting.timeSpan = 1440
                Else
                    bt.Text = (val / 60 / 24).ToString("0") & " D"
                    _basicsetting.timeSpan = 7200
                End If

                taskDict(btNo).mParam.Interval = val
                taskDict(btNo + 1).mParam.Interval = val
                ' The chosen interval and span are also copied into the shared PredefinedValues,
                ' which the date handlers read.
                PredefinedValues.timeSpan = _basicsetting.timeSpan
                PredefinedValues.interval = val
                _basicsetting.interval = val

        End Select

        ' The labels show incVal, which may have just been flipped at a list end.
        Lab_incValm.Text = incVal
        Lab_incValm_2.Text = incVal
        Lab_incValm_3.Text = incVal

        ' Persists the updated task interval.
        saveWork()

    End Sub

    Private Sub endTimeCheck()

        'End Time Check
        If (PredefinedValues.DoSpawn And PredefinedValues.SpawnMany) And (DateTime.Compare(DateAndTime.Now.AddMinutes(DCwork.mParam.Interval + 1), PredefinedValues.EndTime) > 0) Then
            finishMeasure()
        End If

    End Sub

    ''' <summary>
    ''' Both radio buttons raise this event when one is selected, and each run reads their current
    ''' states, so the last run leaves the final setting.
    ''' </summary>
    Private Sub rb_dcip_CheckedChanged(sender As Object, e As EventArgs) Handles rb_dcip.CheckedChanged, rb_dc.CheckedChanged

        ' DC runs only with rb_dc, IP only with rb_dcip, and SP with either.
        DCwork.mParam.OnOff = rb_dc.Checked
        IPwork.mParam.OnOff = rb_dcip.Checked
        SPwork.mParam.OnOff = rb_dc.Checked Or rb_dcip.Checked
        setBtnMeasureTab()
        saveWork()

    End Sub

End Class
