' Turns a raw multichannel recording into apparent resistivity and, for IP tasks, four
' chargeability parameters, stored in grids indexed by level and position and in lists of plot
' points. calAppRho2 averages the signed on-window of every period per channel and divides the
' potentials by the averaged current. It then applies the array's geometric factor and, for IP,
' passes the same samples to IPprocessing, which integrates weighted decay blocks over four preset
' time windows. removeTrend uses LinearFit to subtract a linear drift from each column. A
' file-watcher handler forwards each new json or dat path once, and a button handler changes the
' system id and saves settings before handing the old folder to deleteDirectory.
Option Compare Text

Imports System.IO
Imports ScottPlot

Partial Public Class Mainform
    Inherits Form


#Region "calculate rho and do averaging on-the-fly"
    ''' <summary>
    ''' Fills Rhoa01 and R01 at (level idx, position cnt), appends plot points to Ra01 and logs the
    ''' result. In electrode-test mode it only sets ContactResis, and in ADC-test mode it only fills
    ''' ADCCheck. D rows are samples and columns 1 to nCols are channels; the last two columns give
    ''' r_potmeas and the current, and column 0 is never read. M is only passed on to IPprocessing.
    ''' </summary>
    Private Sub calAppRho2(ByRef Rhoa01 As Single(,), ByRef R01 As Single(,), ByRef P As measureTask.ControlParameter, ByRef ElNo() As Integer,
                           ByRef D(,) As Single, ByVal Ra01 As List(Of Pointvalue), ByRef M(,,) As Single)


        Dim i, j, k, idx, cnt As Integer
        Dim temp As Single

        ' Sets the class-level nCol from settings; everything below uses the local nCols, which is
        ' the upper bound of D's columns.
        nCol = _basicsetting.nCols

        Dim SampleRate As Integer = _basicsetting.SampleRate
        Dim dlyTime_off As Integer = P.OffTime
        Dim nExcludeDCTime As Integer = _basicsetting.NexcludeDC

        Dim nRows = D.GetUpperBound(0)
        Dim nCols = D.GetUpperBound(1)
        ' Samples per power-line cycle, rounded to a whole number by the Integer conversion; the
        ' on-window trim is counted in these cycles.
        Dim SamplesPerCycle As Integer = SampleRate / PredefinedValues.powerLineFreq

        Dim current_intercept As Single
        ' Starts at zero, so a CurrentSensingPolarity other than 0 or 1 leaves it zero.
        Dim signFactor As New Single
        current_intercept = _basicsetting.CurrentSensorCenterV
        Dim MW(nCols - 1) As Single
        ' S holds one averaged row per period j, with four periods per stack.
        Dim S(P.NoStack * 4 - 1, nCols - 1) As Single  '注意变量名称冲突,反演用的S和S()是全局变量

        ' The sign for period j is ipSign(j Mod 4); DC and IP tasks replace this default below.
        Dim ipSign() As Integer = {1, -1, -1, 1}
        ' Samples in one on-plus-off period and in its on part; OnTime and OffTime are in
        ' milliseconds.
        Dim DCperiod As Integer = (P.OnTime + P.OffTime) * _basicsetting.SampleRate / 1000
        Dim DConperiod As Integer = P.OnTime * _basicsetting.SampleRate / 1000


        If P.TaskType = "DC" Then
            ipSign = {1, -1, -1, 1}

            ' For DC, the number of cycles trimmed from each end depends on OnTime; any other
            ' on-time keeps the NexcludeDC setting.
            If P.OnTime = 50 Then
                nExcludeDCTime = 0
            ElseIf P.OnTime = 100 Then
                nExcludeDCTime = 1
            ElseIf P.OnTime = 150 Then
                nExcludeDCTime = 2
            ElseIf P.OnTime = 250 Then
                nExcludeDCTime = 3
            End If
        ElseIf P.TaskType = "IP" Then
            ' The IP sign pattern alternates every period, and ten cycles are trimmed from each
            ' end.
            ipSign = {1, -1, 1, -1}
            nExcludeDCTime = 10
        End If


        If D Is Nothing Then
            Exit Sub
        End If
        ' signFactor is the volts-to-current slope in bipolar mode and 1 in unipolar mode.
        If _basicsetting.CurrentSensingPolarity = 0 Then
            signFactor = 1
        ElseIf _basicsetting.CurrentSensingPolarity = 1 Then
            signFactor = _basicsetting.v2cSlope
        End If

        ' Builds a signed mean of the trimmed on-window of each period. Each sample is divided by
        ' cntN before it is summed, so S(j, k - 1) ends as the window average of D column k.
        For j = 0 To P.NoStack * 4 - 1

            ' The on-window of each half-cycle is trimmed by nExcludeDCTime * SamplesPerCycle samples at
            ' both ends. Example: 1000 Hz, 100 ms on and off gives DCperiod 200, DConperiod 100,
            ' trim 17, rows 17..82 and cntN 66. IP trims 170 per end, so it needs more than 340
            ' on-samples.
            Dim i_bgn = DCperiod * j + nExcludeDCTime * SamplesPerCycle
            Dim i_end = i_bgn + DConperiod - 1 - nExcludeDCTime * SamplesPerCycle * 2

            Dim cntN = i_end - i_bgn + 1
            For i = i_bgn To i_end
                For k = 1 To nCols - 2
                    S(j, k - 1) += ipSign(j Mod 4) * D(i, k) / cntN
                Next

                ' The last two columns are sign-flipped only in bipolar mode; otherwise their
                ' plain means are kept.
                If _basicsetting.CurrentSensingPolarity = 1 Then 'bipolar
                    For k = nCols - 1 To nCols
                        S(j, k - 1) += ipSign(j Mod 4) * D(i, k) / cntN
                    Next
                Else
                    For k = nCols - 1 To nCols
                        S(j, k - 1) += D(i, k) / cntN  'positive
                    Next
                End If
            Next i

        Next j

        ' Converts the averaged current column from sensor volts using v2cSlope and the center
        ' voltage. The step is skipped when it would not change the value.
        If _basicsetting.CurrentSensingPolarity = 1 Then  'bipolar
            If signFactor <> 1 Or current_intercept <> 0 Then
                For j = 0 To P.NoStack * 4 - 1
                    S(j, nCols - 1) = S(j, nCols - 1) / signFactor - current_intercept
                Next
            End If
        End If


        ' For DC, MW is the plain mean of all NoStack * 4 period rows.
        If P.TaskType = "DC" Then
            For j = 0 To P.NoStack * 4 - 1
                For i = 0 To nCols - 1
                    MW(i) += S(j, i) / (P.NoStack * 4)
                Next
            Next
        Else
            ' Any task type other than DC is rewritten to IP, and the caller sees the change
            ' because P is passed ByRef.
            P.TaskType = "IP"
            ' Takes a 1-2-1 weighted sum over each run of three consecutive rows. The weights
            ' total 4, which explains the divisor; with NoStack 1 there are two triplets and the
            ' divisor is 8.
            For j = 0 To P.NoStack * 4 - 3
                For i = 0 To nCols - 1
                    MW(i) += ((S(j, i) + 2 * S(j + 1, i) + S(j + 2, i)) / ((P.NoStack * 4 - 2) * 4))
                Next
            Next
        End If

        ' current_offset is a class field, and it stays 0 in bipolar mode.
        current_offset = 0
        If (_basicsetting.CurrentSensingPolarity = 0) Then
            ' Averages the current column over the off-time tail, dropping about 10 samples at
            ' each end. Example: OffTime 100 ms at 1000 Hz with nRows 799 reads rows 710 to 789,
            ' which is 80 samples.
            Dim endD_time_diff = dlyTime_off * SampleRate / 1000
            Dim ndly1 = nRows - endD_time_diff + 11
            Dim ndly2 = nRows - 10
            For i = ndly1 To ndly2         ''add for checking the current_offset in the final recordings
                current_offset += D(i, nCols)
            Next
            current_offset = current_offset / (ndly2 - ndly1 + 1)
            appendRtbText(LogBox, "current_offset = " + current_offset.ToString("N4"))
        End If
        ' Both values are negated means, and r_measured also has the current offset removed.
        Dim r_potmeas = -MW(nCols - 2)   '' resistance in the potential is useless due to lack of shutdown matrix
        Dim r_measured = -(MW(nCols - 1) - current_offset)

        If P.DoElectrodeTest Then
            ContactResis = r_potmeas / r_measured

        Else

            ' Divides each potential mean by the current to turn it into a transfer resistance.
            For i = 0 To nCols - 3
                MW(i) = MW(i) / r_measured
            Next

            If P.DoADCTest Then
                ReDim ADCCheck(nCols - 3)
                For i = 0 To nCols - 3
                    ADCCheck(i) = Math.Abs(MW(i))
                Next
            Else        ''calculate rho

                ' Columns per reading: 1 when D's column upper bound is 12, otherwise 2.
                Dim nCh = 2
                If nCols = 12 Then
                    nCh = 1
                End If

                Dim msg = ""

                Select Case P.Arraytype
                    Case 0 'Wenner
                        ' i walks through ElNo and advances only on a used entry, so the first
                        ' zero entry makes every later column skip as well.
                        i = 0
                        For k = 0 To nCols - 3 Step nCh
                            If ElNo(i + 3) > 0 Then
                                ' idx is the level, found from the spacing in ElInc steps and
                                ' rounded by the Integer conversion; cnt is the position, found by
                                ' integer division. Example: ElNo(1) 5, ElNo(2) 6 and ElInc 1 give
                                ' idx 0.
                                idx = Math.Abs(ElNo(i + 2) - ElNo(1)) / P.ElInc - 1
                                cnt = Math.Abs((ElNo(0) - P.ElStart) \ P.ElInc)
                                ' Example: idx 0 gives 6 * pi * Elspacing * ElInc.
                                temp = Math.PI * (idx + 1) * (idx + 2) * (idx + 3) * P.Elspacing * P.ElInc
                                i = i + 1
                                Rhoa01(idx, cnt) = temp * MW(k)
                                Dim x, y As Single
                                ' Example: cnt 0 and idx 0 give x 1.5 and y 1; each level moves x
                                ' right by half a step and y down by half.
                                x = (2 * (cnt + 1) + idx + 1) / 2
                                y = 1 + (idx * 0.5)
                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(idx, cnt)})

                                R01(idx, cnt) = MW(k)
                                makelogstring(k, msg, ElNo(1), Rhoa01(idx, cnt), r_potmeas, r_measured)
                            End If
                        Next
                        ' One more call with -1 follows the loop, and then the accumulated msg is
                        ' logged once.
                        makelogstring(-1, msg, ElNo(1), 0, r_potmeas, r_measured)
                        appendRtbText(LogBox, msg)
                    Case 1 'Dipole-dipole
                        i = 0
                        Dim ist = 1
                        If relay2023 Then
                            nCh = 2
                        End If
                        ' nCh ends as 2 whatever relay2023 is, or 1 when nCols is 12; k steps over
                        ' the columns of two readings.
                        nCh = 2

                        If nCols = 12 Then
                            nCh = 1
                        End If

                        For k = 0 To nCols - 3 Step nCh * 2
                            ' Each reading uses two ElNo entries, so i advances by 2.
                            If ElNo(i + 2) > 0 Then
                                idx = Math.Abs(ElNo(i + 2) - ElNo(1)) / P.ElInc - 1
                                ' Position counts from ElNo(1) and comes out one lower than in the
                                ' Wenner case.
                                cnt = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1
                                ' Example: idx 0 gives 2 * pi * Elspacing, and the factor grows
                                ' linearly with level.
                                temp = 2 * Math.PI * (idx + 1) * P.Elspacing
                                i = i + 2
                                Rhoa01(idx, cnt) = temp * MW(k)
                                Dim x, y As Single
                                x = (2 * (cnt + 1) + idx + 1) / 2
                                y = 1 + (idx * 0.5)
                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(idx, cnt)})

                                R01(idx, cnt) = MW(k)
                                makelogstring(k, msg, ElNo(1), Rhoa01(idx, cnt), r_potmeas, r_measured)
                            End If
                        Next
                        makelogstring(-1, msg, ElNo(1), 0, r_potmeas, r_measured)
                        appendRtbText(LogBox, msg)
                    Case 2 'Schlumberger
                        Dim al, bl, ar, br As Single
                        i = 0
                        Dim ist = 1
                        If relay2023 Then
                            nCh = 2
                        End If
                        nCh = 2

                        If nCols = 12 Then
                            nCh = 1
                        End If

                        For k = 0 To nCols - 3 Step nCh * 2
                            If ElNo(i + 2) > 0 Then
                                idx = Math.Abs(ElNo(i + 2) - ElNo(1)) / P.ElInc - 1
                                cnt = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1


                                ' With relay2023, each reading has its own second potential
                                ' electrode at ElNo(i + 3); otherwise every reading shares the
                                ' last ElNo entry.
                                If relay2023 Then
                                    al = Math.Abs((ElNo(0) - ElNo(i + 2)))
                                    ar = Math.Abs((ElNo(0) - ElNo(i + 3)))
                                    bl = Math.Abs((ElNo(1) - ElNo(i + 2)))
                                    br = Math.Abs((ElNo(1) - ElNo(i + 3)))
                                Else
                                    al = Math.Abs((ElNo(0) - ElNo(i + 2)))
                                    ar = Math.Abs((ElNo(0) - ElNo(ElNo.GetUpperBound(0))))
                                    bl = Math.Abs((ElNo(1) - ElNo(i + 2)))
                                    br = Math.Abs((ElNo(1) - ElNo(ElNo.GetUpperBound(0))))
                                End If
                                ' Four-electrode factor with distances in electrode numbers, with
                                ' the sign of the measured potentials. Example: al = 2, ar = 3,
                                ' bl = 1, br = 2 give a denominator of -1/3 and temp = 6 * pi *
                                ' Elspacing. A zero distance makes its term infinite instead of
                                ' throwing.
                                temp = -2 * Math.PI * P.Elspacing / (1.0 / al - 1.0 / ar - 1.0 / bl + 1.0 / br)
                                i = i + 2
                                Rhoa01(idx, cnt) = temp * MW(k)
                                Dim x, y As Single
                                x = (2 * (cnt + 1) + idx + 1) / 2
                                y = 1 + (idx * 0.5)
                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(idx, cnt)})

                                R01(idx, cnt) = MW(k)
                                makelogstring(k, msg, ElNo(1), Rhoa01(idx, cnt), r_potmeas, r_measured)

                            End If
                        Next
                        makelogstring(-1, msg, ElNo(1), 0, r_potmeas, r_measured)
                        appendRtbText(LogBox, msg)
                    Case 3 'user define

                    Case 4

                End Select
                ' IP values are computed from the raw samples D, not from MW, and only after the
                ' resistivity grid is filled.
                If P.TaskType = "IP" Then
                    IPprocessing(D, M, ElNo, P)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Computes four IP parameters per channel into Mg and into the Mg_A, Mg_S, Mg_L and Mg_C
    ''' lists, then logs four message lines. For each channel it builds one weighted decay curve
    ''' from blocks of on-time length. It takes that curve's per-step values from calPartialArea and
    ''' sums them over four preset time windows, each normalised by a delayed voltage.
    ''' </summary>
    Private Sub IPprocessing(_Ds(,) As Single, ByRef M(,,) As Single, ByRef ElNo() As Integer, ByRef P As measureTask.ControlParameter)

        Dim nCols = _Ds.GetUpperBound(1)

        ' Sample interval in ms; real_time holds the end time of each of the PP_Depol samples in a
        ' block.
        Dim DTime As Single = 1000 / _basicsetting.SampleRate
        Dim PP_Pol As Integer = P.OnTime * _basicsetting.SampleRate / 1000
        Dim PP_Depol As Integer = PP_Pol

        Dim real_time(PP_Depol - 1) As Single


        For j = 0 To PP_Depol - 1
            real_time(j) = (j + 1) * DTime
        Next j

        Dim QF1, QF2 As Single
        'VOLUME charges, 20xAs/1.6E-19
        QF1 = 1 / (16 * P.NoStack)
        'SURFACE charges, 2xAs/1.6E-19
        QF2 = 1 / (4 * P.NoStack)

        Dim P2(,) As Single
        Dim LL As Integer


        ' Four parameter rows by ten channel columns; kk - 1 stays within range only while nCols
        ' is at most 12.
        ReDim P2(3, 9)

        Dim time1, time2, DT As Single
        Dim Tdel As Integer
        Dim Vdelayed As Single

        '  Autoselection of parameters
        'Pointer for setting the MIN Maximum time
        time1 = PredefinedValues.ipParam2MinMax(PredefinedValues.ipTimeIndex, 0)
        'Pointer for setting the Max Maximum time
        time2 = PredefinedValues.ipParam2MinMax(PredefinedValues.ipTimeIndex, 1)
        '  Pointer for setting the time increment
        DT = 10
        LL = (time2 - time1) / DT
        ' Vdelayed is the mean absolute value of column nCols - 1 over 80 samples, starting 200
        ' samples before the end of the first on-window. This needs PP_Pol of at least 200, and
        ' every parameter below is divided by Vdelayed.
        Tdel = PP_Pol - 200
        '  Delayed voltage
        For j = Tdel To (Tdel + 80 - 1)
            Vdelayed = Vdelayed + _Ds(j, nCols - 1)
        Next
        Vdelayed = Math.Abs(Vdelayed) / 80

        '  ----- Integration of...
        '  integrate the charges
        For kk = 1 To nCols - 2
            ' Blocks n = 1, 3, 5 and 7 of each eight-block stack are added into currentCircle;
            ' each block is PP_Depol rows long and starts at row (n + 8 * stack) * PP_Depol.
            Dim currentCircle(PP_Depol - 1) As Single
            For stackvalue = 0 To P.NoStack - 1
                Dim n As Integer = 1
                Do

                    Dim i As Integer = n + stackvalue * 8
                    Dim j1 = i * PP_Depol
                    Dim j2 = j1 + PP_Depol - 1

                    Dim sign As Integer
                    ' Gives +1 for n 1 and 5 and -1 for n 3 and 7, so with NoStack 1 the sample
                    ' weights are 0.3125 and -0.1875.
                    sign = If(((n + 1) / 2 + 1) Mod 2 = 0, 1, -1)

                    For j = j1 To j2
                        currentCircle(j - j1) += _Ds(j, kk) * QF1 + _Ds(j, kk) * QF2 * sign
                    Next

                    n += 2
                Loop While n <= 8
            Next
            ' Only the first element of the returned triple is used, indexed in DT-wide steps
            ' counted from time1.
            Dim result = calPartialArea(real_time, currentCircle, time1, time2, DT)

            Dim total, inner, outer As Single()
            total = result.Item1
            inner = result.Item2
            outer = result.Item3

            Dim Iteration = 0
            For loops As Integer = 0 To 3
                '    setting the time interval to integrate
                Dim n1 As Integer = (PredefinedValues.ipParam2(PredefinedValues.ipTimeIndex, loops, 0) - time1) / DT
                Dim n2 As Integer = (PredefinedValues.ipParam2(PredefinedValues.ipTimeIndex, loops, 1) - time1) / DT
                For k = n1 To n2 - 1
                    '     sum all the intervals to get the final value
                    P2(loops, kk - 1) += total(k)
                Next
                ' Iteration always equals loops, so row r of P2 takes case r.
                Select Case Iteration
                    ' Cases 0 and 2 turn the window sum into a mean per ms times 1000. Example: a
                    ' 100 ms window divides by 100 and multiplies by 1000.
                    Case 0
                        'DC resistivity
                        P2(loops, kk - 1) = PredefinedValues.M_R2N(loops, PredefinedValues.ipTimeIndex) * P2(loops, kk - 1) * 1000.0 / ((n2 - n1) * DT) / Vdelayed
                    Case 1
                        'WEIGHT VOLUME CHARGEABILITY
                        ' As/V
                        P2(loops, kk - 1) = PredefinedValues.M_R2N(loops, PredefinedValues.ipTimeIndex) * P2(loops, kk - 1) / Vdelayed
                    Case 2
                        'UNWEIGHTS
                        ' V/Vm
                        P2(loops, kk - 1) = P2(loops, kk - 1) * 1000.0 / ((n2 - n1) * DT) / Vdelayed
                    Case 3
                        'SURFACE CHARGES
                        ' As
                        P2(loops, kk - 1) = P2(loops, kk - 1) / Vdelayed
                End Select
                Iteration += 1
            Next

        Next kk

        ' ist is the column step per reading, matching nCh in calAppRho2.
        Dim ist = 2
        If nCols = 12 Then
            ist = 1
        End If

        ' Four log lines, one per parameter row, which makelogstring_ip fills.
        Dim msg As New List(Of String)
        For k = 0 To 3
            msg.Add("")
        Next

        Select Case P.Arraytype
            Case 0 'Wenner
                Dim i = 0
                ' The indices match calAppRho2's Wenner case, so Mg(r, idx, cnt) lines up with
                ' Rhoa01(idx, cnt).
                For k = 0 To nCols - 3 Step ist
                    If ElNo(i + 3) > 0 Then
                        Dim idx As Integer = Math.Abs(ElNo(i + 2) - ElNo(1)) / P.ElInc - 1
                        Dim cnt = Math.Abs((ElNo(0) - P.ElStart) \ P.ElInc)
                        i = i + 1
                        Dim x, y As Single
                        x = (2 * (cnt + 1) + idx + 1) / 2
                        y = 1 + (idx * 0.5)
                        For kl = 0 To 3
                            ' P2 column k belongs to the same channel as loop column k, so each
                            ' parameter row is copied into the grid cell.
                            Mg(kl, idx, cnt) = P2(kl, k)
                        Next
                        Mg_A.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(0, idx, cnt)})
                        Mg_S.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(1, idx, cnt)})
                        Mg_L.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(2, idx, cnt)})
                        Mg_C.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(3, idx, cnt)})

                        makelogstring_ip(k, msg, ElNo(1), Mg, idx, cnt)
                    End If
                Next
                For Each line In msg
                    appendRtbText(LogBox, line)
                Next
            Case 1 'Dipole-dipole
                Dim i = 0
                Dim ist1 = 1
                If relay2023 Then
                    ist = 2
                End If
                ' ist ends as 2 whatever relay2023 is, or 1 when nCols is 12.
                ist = 2

                If nCols = 12 Then
                    ist = 1
                End If
                For k = 0 To nCols - 3 Step ist * 2
                    If ElNo(i + 2) > 0 Then
                        Dim idx As Integer = Math.Abs(ElNo(i + 2) - ElNo(1)) / P.ElInc - 1
                        Dim cnt = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1
                        i = i + 2
                        Dim x, y As Single
                        x = (2 * (cnt + 1) + idx + 1) / 2
                        y = 1 + (idx * 0.5)
                        For kl = 0 To 3
                            Mg(kl, idx, cnt) = P2(kl, k)
                        Next
                        Mg_A.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(0, idx, cnt)})
                        Mg_S.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(1, idx, cnt)})
                        Mg_L.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(2, idx, cnt)})
                        Mg_C.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(3, idx, cnt)})

                        makelogstring_ip(k, msg, ElNo(1), Mg, idx, cnt)
                    End If
                Next
                For Each line In msg
                    appendRtbText(LogBox, line)
                Next
            Case 2 'Schlumberger
                Dim i = 0
                Dim ist1 = 1
                If relay2023 Then
                    ist = 2
                End If
                ist = 2

                If nCols = 12 Then
                    ist = 1
                End If
                ' Uses the same indexing as the dipole-dipole case; the Schlumberger distances do
                ' not enter the IP values.
                For k = 0 To nCols - 3 Step ist * 2
                    If ElNo(i + 2) > 0 Then
                        Dim idx As Integer = Math.Abs(ElNo(i + 2) - ElNo(1)) / P.ElInc - 1
                        Dim cnt = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1
                        i = i + 2
                        Dim x, y As Single
                        x = (2 * (cnt + 1) + idx + 1) / 2
                        y = 1 + (idx * 0.5)
                        For kl = 0 To 3
                            Mg(kl, idx, cnt) = P2(kl, k)
                        Next
                        Mg_A.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(0, idx, cnt)})
                        Mg_S.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(1, idx, cnt)})
                        Mg_L.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(2, idx, cnt)})
                        Mg_C.Add(New Pointvalue With {.X = x, .Y = y, .Value = Mg(3, idx, cnt)})

                        makelogstring_ip(k, msg, ElNo(1), Mg, idx, cnt)
                    End If
                Next
                For Each line In msg
                    appendRtbText(LogBox, line)
                Next
            Case 3 'user define

            Case 4

        End Select

    End Sub
    ''' <summary>
    ''' Fits an ordinary least-squares line, accumulating the sums in Double. Example: x 1, 2, 3 and
    ''' y 2, 4, 6 give slope 2 and intercept 0. Empty input or all-equal x makes the denominator
    ''' zero, and y must be at least as long as x.
    ''' </summary>
    Private Sub LinearFit(x() As Single, y() As Single, ByRef slope As Single, ByRef intercept As Single)

        Dim n = x.Length
        Dim sumx As Double = 0
        Dim sumy As Double = 0
        Dim sumxy As Double = 0
        Dim sumx2 As Double = 0
        For i = 0 To n - 1
            sumx += x(i)
            sumy += y(i)
            sumxy += x(i) * y(i)
            sumx2 += x(i) * x(i)

        Next

        slope = (n * sumxy - (sumx * sumy)) / (n * sumx2 - (sumx * sumx))
        intercept = ((sumy * sumx2) - (sumx * sumxy)) / (n * sumx2 - (sumx * sumx))

    End Sub
#End Region


    ''' <summary>
    ''' File-system watcher handler: any path containing json or dat anywhere, folder names
    ''' included, becomes curDatafile. _rawfileChanged runs only when the path differs ordinally
    ''' from the previous one, so repeated events for the same file are handled once. thisLock
    ''' serialises concurrent events.
    ''' </summary>
    Private Sub rawfileChanged(sender As Object, e As FileSystemEventArgs)
        SyncLock thisLock
            If (e.FullPath.Contains("json") Or e.FullPath.Contains("dat")) Then
                curDatafile = e.FullPath
                If Not String.Equals(curDatafile, preDatafile) Then
                    _rawfileChanged(curDatafile)

                End If
                preDatafile = curDatafile
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Removes a linear trend in place from columns 1 to nCols - 1 of _Ds and leaves column nCols
    ''' unchanged. It fits one line against time in ms on early windows and one on late windows,
    ''' then subtracts their averaged intercept and slope from every row.
    ''' </summary>
    Private Sub removeTrend(ByRef _Ds(,) As Single, ByRef P As measureTask.ControlParameter)
        Dim nRows = _Ds.GetUpperBound(0)
        Dim nCols = _Ds.GetUpperBound(1)
        Dim ndly1 = 80
        ' Uses 80 samples per window, with one early and one late window per period and 2 *
        ' NoStack periods, so nRecs ends exactly at nData.
        Dim nData = ndly1 * 2 * P.NoStack

        Dim time1(nData - 1) As Single
        Dim V1(nData - 1) As Single
        Dim time2(nData - 1) As Single
        Dim V2(nData - 1) As Single
        Dim nRecs As Integer

        Dim DTime As Single = 1000 / _basicsetting.SampleRate
        Dim PP_Pol As Integer = P.OnTime * _basicsetting.SampleRate / 1000

        For col = 1 To nCols - 1
            nRecs = 0
            For nstack = 0 To P.NoStack * 2 - 1
                ' Periods are 4 * PP_Pol rows apart. The early window starts 200 samples before
                ' the end of the period's first on-part, and the late window starts 2 * PP_Pol
                ' rows later. Example: PP_Pol 500 gives rows 300 to 379 and 1300 to 1379 for the
                ' first period.
                Dim n_no1 = nstack * PP_Pol * 4
                Dim begin1 = PP_Pol - 200 + n_no1   '' start of the early decay period
                For ndly = begin1 To begin1 + ndly1 - 1
                    V2(nRecs) = _Ds(ndly, col)

                    time1(nRecs) = (ndly + 1) * DTime               '' time for early decay period
                    V1(nRecs) = _Ds(ndly + PP_Pol * 2, col)
                    time2(nRecs) = (ndly + 1 + PP_Pol * 2) * DTime  '' time for late decay period
                    nRecs = nRecs + 1

                Next
            Next
            Dim first_intercept, first_slope, second_intercept, second_slope As Single
            ' LinearFit writes the slope into its third argument, so first_intercept and
            ' second_intercept hold slopes and the slope-named variables hold intercepts. The
            ' averages below are named after what they actually contain.
            LinearFit(time1, V2, first_intercept, first_slope)
            LinearFit(time2, V1, second_intercept, second_slope)
            Dim intercept = (first_slope + second_slope) / 2
            For i = 0 To nRows

                _Ds(i, col) -= intercept
            Next
            Dim slope = (first_intercept + second_intercept) / 2
            For i = 0 To nRows
                ' Time uses the same (row + 1) * DTime scale as the fit.
                _Ds(i, col) -= slope * ((i + 1) * DTime)

            Next
        Next


    End Sub

    ''' <summary>
    ''' Changes the system id from the text boxes, and an empty box equals Nothing and exits. Names
    ''' already in SystemList, compared ignoring case, are refused and the boxes are reset.
    ''' SystemList(0) is set to the current id, so entering the current id again is refused too.
    ''' </summary>
    Private Sub bt_createFolder_Click(sender As Object, e As System.EventArgs) Handles bt_createFolder.Click
        If tb_systemid.Text = Nothing Then Exit Sub

        If _basicsetting.SystemList.Contains(tb_systemid.Text, StringComparer.OrdinalIgnoreCase) Then
            MessageBox.Show("system_id <" + tb_systemid.Text + "> is already used. Use other name.")
            tb_systemid.Text = _basicsetting.System_id
            tb_systemdesc.Text = _basicsetting.System_description
            Exit Sub
        End If

        Dim thisSystem_id = _basicsetting.System_id
        PredefinedValues.dirdeli = System.IO.Path.DirectorySeparatorChar
        ' newDir is used only to ask before reusing an existing folder.
        Dim newDir = Dirstruct.HomeDir + PredefinedValues.dirdeli + tb_systemid.Text + PredefinedValues.dirdeli
        If Directory.Exists(newDir) Then
            If MessageBox.Show("Folder exist. Continue with this name?", "", MessageBoxButtons.YesNo) = DialogResult.No Then
                tb_systemid.Text = _basicsetting.System_id
                tb_systemdesc.Text = _basicsetting.System_description
                Exit Sub
            End If
        End If
        ' The settings are changed and saved, and the paths and folders are set up, before the old
        ' id's folder is passed to deleteDirectory.
        _basicsetting.System_id = tb_systemid.Text
        _basicsetting.System_description = tb_systemdesc.Text
        _basicsetting.SystemList(0) = _basicsetting.System_id
        update_systemList()
        saveWork()
        SetPath()
        checkDir()
        MessageBox.Show("system_id changed, new folders created [or existing folders will be used] for : " + _basicsetting.System_id)
        deleteDirectory(Dirstruct.HomeDir + PredefinedValues.dirdeli + thisSystem_id + PredefinedValues.dirdeli, thisSystem_id)
    End Sub

End Class
