' Converts blocks of raw sample rows in D into apparent resistivities, per-channel ratios,
' plotting points and check values kept in PredefinedValues. The two Sub routines run identical
' steps. They average each power-line cycle and keep the interior cycles of every on period. They
' then sum each channel with a repeating four-step sign pattern and divide by the averaged
' current. Unless a test flag is set, they scale each ratio by a geometric factor chosen by
' P.Arraytype. Results are written in place into the caller's Rhoa01 and R01 grids and appended to
' Ra01, with the log text for the points sent to LogBox. BytesToIntegers stands apart and
' reinterprets a byte buffer as 32-bit integers.
Imports System.Xml.Serialization

Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Column 0 of D is averaged but feeds no result, columns 1 to nCol-2 are the measured
    ''' channels, and the last two columns yield ContactVoltage and CurrentAmp. Rhoa01 and R01 must
    ''' already be sized for every elseq and left index the chosen Arraytype can produce, as they
    ''' are indexed directly.
    ''' </summary>
    Private Sub _calAppRhoIP(ByRef Rhoa01(,) As Single, ByRef Rhoa11(,) As Single, ByRef R01(,) As Single, ByRef R11(,) As Single, ByRef P As measureTask.ControlParameter, ByRef ElNo() As Integer, ByRef D(,) As Single, Ra01 As List(Of Pointvalue), Ra11 As List(Of Pointvalue), ByRef M(,,,) As Single)
        ' Only the configured count goes to shared state; the local nCol below comes from D's own
        ' shape and is the last column index, one less than the column count.
        PredefinedValues.nCol = _basicsetting.nCols
        Dim SampleRate As Integer = _basicsetting.SampleRate
        Dim NexcludeDC As Integer = _basicsetting.NexcludeDC
        Dim LastSampleRow As Integer = D.GetUpperBound(0)
        Dim nCol As Integer = D.GetUpperBound(1)
        ' The / quotient is rounded to the nearest whole number on assignment to Integer, not
        ' truncated, so a sample rate that is not a multiple of the line frequency is rounded.
        Dim SamplesPerCycle As Integer = SampleRate / PredefinedValues.powerLineFreq
        ' With 1200 raw rows and 10 samples per cycle, nNewRow = 119. The row count of D should be
        ' a multiple of SamplesPerCycle so that each cycle reads only existing rows.
        Dim nNewRow As Integer = (LastSampleRow + 1) / SamplesPerCycle - 1
        ' One row per line cycle, each starting at zero so the sums below can accumulate before
        ' the division.
        Dim CycleMeanSet(nNewRow, nCol) As Single
        Dim CurrentSlope As Single
        Dim CurrentSensorCenter As Single = _basicsetting.CurrentSensorCenterV
        If D Is Nothing Then Exit Sub
        If (_basicsetting.CurrentSensingPolarity = 0) Then
            CurrentSlope = 1
        ElseIf (_basicsetting.CurrentSensingPolarity = 1) Then
            CurrentSlope = _basicsetting.v2cSlope
        End If

        ' Averaging over exactly one line cycle makes any component at the line frequency sum to
        ' zero; with 12 samples per cycle, row 2 is the mean of raw rows 24 to 35.
        For iRow As Integer = 0 To nNewRow
            For iStartRow As Integer = iRow * SamplesPerCycle To (iRow + 1) * SamplesPerCycle - 1
                For iCol As Integer = 0 To nCol
                    CycleMeanSet(iRow, iCol) += D(iStartRow, iCol)
                Next
            Next
            For iCol As Integer = 0 To nCol
                CycleMeanSet(iRow, iCol) /= SamplesPerCycle
            Next
        Next
        ' Only the last column is rescaled, since nCol To nCol runs once. With slope 0.1, centre
        ' 2.5 and a cycle mean of 0.3, the value becomes 0.3 / 0.1 - 2.5 = 0.5. The step is
        ' skipped when it would leave values unchanged.
        If _basicsetting.CurrentSensingPolarity = 1 Then
            If CurrentSlope <> 1 Or CurrentSensorCenter <> 0 Then
                For iRow As Integer = 0 To nNewRow
                    For iCol As Integer = nCol To nCol
                        CycleMeanSet(iRow, iCol) = CycleMeanSet(iRow, iCol) / CurrentSlope - CurrentSensorCenter
                    Next
                Next
            End If
        End If
        ' On and off durations are in milliseconds and become whole line cycles: 250 ms at 50 Hz
        ' gives 12500 \ 1000 = 12, the half cycle being dropped.
        Dim TimeOn As Integer = P.OnTime * PredefinedValues.powerLineFreq \ 1000
        Dim TimeOff As Integer = P.OffTime * PredefinedValues.powerLineFreq \ 1000
        ' Even entries hold the first and odd entries the last cycle kept from one on period;
        ' eight entries per stack describe four on periods. The largest entry must not exceed
        ' nNewRow or CycleMeanSet is read out of range.
        Dim SampleNo(P.NoStack * 8 - 1) As Integer 'first cycle, on, off, on, off, second, on, off, on,off... 
        Dim NSamples As Integer = 0
        ' These counts of cycles are trimmed from each end of every on period; any other OnTime
        ' keeps the value from the settings.
        If P.OnTime = 50 Then
            NexcludeDC = 0
        ElseIf P.OnTime = 100 Then
            NexcludeDC = 1
        ElseIf P.OnTime = 150 Then
            NexcludeDC = 2
        ElseIf P.OnTime = 250 Then
            NexcludeDC = 3
        End If
        SampleNo(0) = 0 + NexcludeDC 'start of each stack, time on
        For iNstack As Integer = 1 To P.NoStack * 8 - 1 'iOnOff starts from one because the first step is on. the first on time has been calculated
            If iNstack Mod 2 = 0 Then 'off
                NSamples += TimeOff
                ' NSamples has just passed an off period, so this entry is the first cycle of the
                ' next on period plus the trim. With TimeOn = TimeOff = 12 and NexcludeDC = 3 the
                ' entries run 3, 8, 27, 32, 51, 56.
                SampleNo(iNstack) = NSamples + NexcludeDC 'start of each stack, time off
            Else
                NSamples += TimeOn
                ' NSamples is one past the on period here, hence the extra minus one: of the first
                ' on period, cycles 0 to 11, only cycles 3 to 8 are kept in that example.
                SampleNo(iNstack) = NSamples - NexcludeDC - 1 'start of each stack, time on
            End If
        Next
        Dim Contactpoint(nCol - 1) As Single
        ' Weighting four successive on periods by -1, +1, +1, -1 cancels both a constant offset
        ' and a linear drift: for values a + k·d with k = 0 to 3 the weighted sum is 0.
        Dim Sign() As Integer = {-1, 1, 1, -1}
        Dim CurrentStack As Integer = 0
        For iPN As Integer = 0 To P.NoStack * 4 - 1 ' c+p- to c-p+
            Dim NstartOn As Integer = SampleNo(iPN * 2)
            Dim NendOn As Integer = SampleNo(iPN * 2 + 1)
            For iNOn As Integer = NstartOn To NendOn
                ' CurrentStack counts every kept cycle over all periods and is the divisor for
                ' every mean below. If trimming leaves NendOn below NstartOn, that period adds
                ' nothing.
                CurrentStack += 1
                ' Channel column c lands in Contactpoint(c - 1), so Contactpoint indices 0 to
                ' nCol-3 are the channels and the last two slots are voltage and current.
                For iCol As Integer = 1 To nCol - 2
                    Contactpoint(iCol - 1) += Sign(iPN Mod 4) * CycleMeanSet(iNOn, iCol)
                Next
                ' With polarity 0 the voltage and current columns are summed without sign; with
                ' polarity 1 they take the same sign pattern as the channels. Other polarity
                ' values leave both slots at zero.
                If _basicsetting.CurrentSensingPolarity = 0 Then
                    For iCol2 As Integer = nCol - 1 To nCol
                        Contactpoint(iCol2 - 1) += CycleMeanSet(iNOn, iCol2)
                    Next
                ElseIf _basicsetting.CurrentSensingPolarity = 1 Then
                    Contactpoint(nCol - 2) += Sign(iPN Mod 4) * CycleMeanSet(iNOn, nCol - 1)
                    Contactpoint(nCol - 1) += Sign(iPN Mod 4) * CycleMeanSet(iNOn, nCol) 'the last sample is empty
                End If
            Next
        Next
        ' The shared offset is cleared first because CurrentAmp subtracts it for every polarity;
        ' without this a value from an earlier call would carry into a polarity 1 result.
        PredefinedValues.current_offset = 0
        If _basicsetting.CurrentSensingPolarity = 0 Then
            'get current offset
            Dim FromSample As Double = P.OffTime * SampleRate / 1000
            ' The offset is the mean raw current over the final off period, skipping 10 samples at
            ' each end. With OffTime 250 ms and SampleRate 600, FromSample = 150, so rows
            ' LastSampleRow-139 to LastSampleRow-10 are averaged, which is 130 samples. FromSample must
            ' exceed 20, or the count is zero or negative.
            Dim ToSample As Double = LastSampleRow - FromSample + 11
            For iRow As Integer = ToSample To LastSampleRow - 10
                PredefinedValues.current_offset += D(iRow, nCol)
            Next
            PredefinedValues.current_offset = PredefinedValues.current_offset / (LastSampleRow - 10 - ToSample + 1)
            appendrtbtext(Me.LogBox, "current_offset = " & PredefinedValues.current_offset.ToString("N4"))
        End If
        ' Both are means per kept cycle; for example sums of 6.0 and 3.6 over 12 cycles give 0.5
        ' and 0.3 before the offset is removed.
        Dim ContactVoltage As Single = Contactpoint(nCol - 2) / CurrentStack
        Dim CurrentAmp As Single = Contactpoint(nCol - 1) / CurrentStack - PredefinedValues.current_offset
        If P.DoElectrodeTest Then
            ' The electrode test stops here, leaving the grids, Ra01 and the log untouched.
            PredefinedValues.ContactResis = ContactVoltage / CurrentAmp
        Else
            For iCol As Integer = 0 To nCol - 3 ' the last two are voltage and current
                ' Each channel becomes its negated signed mean divided by the current: a sum of
                ' -24 over 12 cycles with CurrentAmp 0.5 gives -(-24) / 12 / 0.5 = 4.
                Contactpoint(iCol) = -Contactpoint(iCol) / CurrentStack / CurrentAmp
            Next
            If P.DoADCTest Then
                ' ReDim without Preserve replaces any earlier array with nCol-2 fresh elements,
                ' one per channel.
                ReDim PredefinedValues.ADCCheck(nCol - 3)
                For iCol As Integer = 0 To nCol - 3
                    PredefinedValues.ADCCheck(iCol) = Math.Abs(Contactpoint(iCol))
                Next
            Else
                ' Stride over channel columns: with 13 columns (nCol = 12) every channel is used,
                ' otherwise every second one; Arraytype 1 and 2 double it again.
                Dim stepreduce As Integer = 2
                If (nCol = 12) Then
                    stepreduce = 1
                End If

                ' Each point's text is built up through makelogstring, and a final call with -1
                ' comes before the whole string is written to LogBox.
                Dim errormessage As String = ""
                Select Case P.Arraytype
                    Case 0
                        Dim idx As Integer = 0
                        For iCol As Integer = 0 To nCol - 3 Step stepreduce
                            ' ElNo(0) and ElNo(1) are fixed electrodes and later entries are read
                            ' in order. Since idx only advances when the test passes, the first
                            ' non-positive entry is tested again on every later iteration, so no
                            ' further points are added.
                            If ElNo(idx + 3) > 0 Then
                                ' The / quotient is rounded to Integer: ElNo(2) = 7, ElNo(1) = 3
                                ' and ElInc = 2 give |7 - 3| / 2 - 1 = 1.
                                Dim elseq As Integer = Math.Abs(ElNo(idx + 2) - ElNo(1)) / P.ElInc - 1
                                ' Here \ divides first and truncates, then Abs is taken: ElNo(0) =
                                ' 5, ElStart = 1 and ElInc = 2 give 2.
                                Dim elleft2 As Integer = Math.Abs((ElNo(0) - P.ElStart) \ P.ElInc)

                                ' With n = elseq + 1 the factor is π·n(n+1)(n+2)·Elspacing·ElInc;
                                ' elseq 1, Elspacing 5 and ElInc 2 give π·2·3·4·10 = 240π, about
                                ' 754.
                                Dim Geo As Single = Math.PI * (elseq + 1) * (elseq + 2) * (elseq + 3) * P.Elspacing * P.ElInc
                                idx += 1
                                Rhoa01(elseq, elleft2) = Geo * Contactpoint(iCol)
                                ' Plot coordinates work out to x = elleft2 + 1 + (elseq + 1)/2 and
                                ' y = 1 + elseq/2, so elleft2 2 and elseq 1 give x = 4 and y =
                                ' 1.5.
                                Dim x As Single = ((elleft2 + 1) * 2 + elseq + 1) / 2
                                Dim y As Single = 1 + elseq * 1 / 2

                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(elseq, elleft2)})
                                ' R01 keeps the unscaled ratio at the same cell as the
                                ' resistivity.
                                R01(elseq, elleft2) = Contactpoint(iCol)
                                makelogstring(iCol, errormessage, ElNo(1), Rhoa01(elseq, elleft2), ContactVoltage, CurrentAmp)
                            End If
                        Next
                        makelogstring(-1, errormessage, ElNo(1), 0, ContactVoltage, CurrentAmp)
                        appendrtbtext(Me.LogBox, errormessage)
                    Case 1
                        Dim idx As Integer = 0
                        Dim elseq As Integer = 1
                        If PredefinedValues.relay2023 Then
                            stepreduce = 2
                        End If
                        stepreduce = 2
                        If (nCol = 12) Then
                            stepreduce = 1
                        End If
                        ' Each point uses two ElNo entries and a column stride of 2·stepreduce, so
                        ' every second or every fourth channel column is read.
                        For iCol As Integer = 0 To nCol - 3 Step 2 * stepreduce
                            If ElNo(idx + 2) > 0 Then
                                Dim elseq1 As Integer = Math.Abs(ElNo(idx + 2) - ElNo(1)) / P.ElInc - 1
                                ' The left index comes from ElNo(1) minus one, so ElNo(1) must lie
                                ' at least one ElInc past ElStart or the index is -1.
                                Dim elleft2 As Integer = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1
                                ' Unlike Arraytype 0 this factor has no ElInc term: elseq1 2 with
                                ' Elspacing 5 gives 2π·3·5 = 30π, about 94.2.
                                Dim Geo As Single = 2 * Math.PI * (elseq1 + 1) * P.Elspacing
                                idx += 2
                                Rhoa01(elseq1, elleft2) = Geo * Contactpoint(iCol)
                                Dim x As Single = ((elleft2 + 1) * 2 + elseq1 + 1) / 2
                                Dim y As Single = 1 + elseq1 * 1 / 2
                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(elseq1, elleft2)})
                                R01(elseq1, elleft2) = Contactpoint(iCol)
                                makelogstring(iCol, errormessage, ElNo(1), Rhoa01(elseq1, elleft2), ContactVoltage, CurrentAmp)
                            End If

                        Next
                        makelogstring(-1, errormessage, ElNo(1), 0, ContactVoltage, CurrentAmp)
                        appendrtbtext(Me.LogBox, errormessage)
                    Case 2
                        Dim idx As Integer = 0
                        Dim elleft2 As Integer = 1
                        If PredefinedValues.relay2023 Then
                            stepreduce = 2
                        End If
                        stepreduce = 2
                        If (nCol = 12) Then
                            stepreduce = 1
                        End If

                        For iCol As Integer = 0 To nCol - 3 Step 2 * stepreduce
                            If ElNo(idx + 2) > 0 Then
                                Dim elseq As Integer = Math.Abs(ElNo(idx + 2) - ElNo(1)) / P.ElInc - 1
                                ' Both indices follow the same rounding and offsets as Arraytype
                                ' 1, with the left index taken from ElNo(1).
                                Dim elleft As Integer = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1

                                Dim Geo As Single
                                Dim a As Double
                                Dim b As Double
                                Dim mm As Double
                                Dim n As Double

                                ' mm is the current point (I+ - I-)
                                ' n is potential (V+ -V-)

                                If PredefinedValues.relay2023 Then
                                    ' With relay2023, b and n are measured to ElNo(idx+3), the
                                    ' entry after the one used for a and mm.
                                    a = Math.Abs(ElNo(0) - ElNo(idx + 2))
                                    b = Math.Abs(ElNo(0) - ElNo(idx + 3))
                                    mm = Math.Abs(ElNo(1) - ElNo(idx + 2))
                                    n = Math.Abs(ElNo(1) - ElNo(idx + 3))
                                Else
                                    a = Math.Abs(ElNo(0) - ElNo(idx + 2))
                                    ' Without relay2023 every point shares the last ElNo entry as
                                    ' the far end of b and n.
                                    b = Math.Abs(ElNo(0) - ElNo(ElNo.GetUpperBound(0)))
                                    mm = Math.Abs(ElNo(1) - ElNo(idx + 2))
                                    n = Math.Abs(ElNo(1) - ElNo(ElNo.GetUpperBound(0)))
                                End If
                                ' The bracket combines four electrode-number distances, which
                                ' Elspacing turns into lengths. For ElNo(0) = 1, ElNo(1) = 2 and
                                ' entries 4 and 5, a = 3, b = 4, mm = 2 and n = 3. The bracket is
                                ' then 1/3 - 1/4 - 1/2 + 1/3 = -1/12, so Geo = 24π·Elspacing.
                                Geo = -2 * Math.PI * P.Elspacing / ((1 / a - 1 / b - 1 / mm + 1 / n))
                                idx += 2
                                Rhoa01(elseq, elleft) = Geo * Contactpoint(iCol)
                                Dim x As Single = ((elleft + 1) * 2 + elseq + 1) / 2
                                Dim y As Single = 1 + elseq * 1 / 2

                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(elseq, elleft)})
                                R01(elseq, elleft) = Contactpoint(iCol)
                                makelogstring(iCol, errormessage, ElNo(1), Rhoa01(elseq, elleft), ContactVoltage, CurrentAmp)
                            End If

                        Next
                        makelogstring(-1, errormessage, ElNo(1), 0, ContactVoltage, CurrentAmp)
                        appendrtbtext(Me.LogBox, errormessage)
                    Case 3
                    Case 4


                End Select
            End If

        End If
    End Sub

    ''' <summary>
    ''' The bytes are reinterpreted as 32-bit integers in machine byte order: 8 bytes give 2
    ''' integers, and an empty array gives an empty result. Trailing bytes short of a whole integer
    ''' are left out, so the copy fits in newdat.
    ''' </summary>
    Private Function BytesToIntegers(ByVal bytes() As Byte) As Integer()
        Dim CompressionRate As Integer = 4
        ' Four bytes make one integer and this is the last index of the result: 10 bytes give
        ' index 1.
        Dim iCol As Integer = bytes.Length \ CompressionRate - 1
        Dim newdat(0 To iCol) As Integer
        ' Pinning fixes newdat in memory so the address handed to Marshal.Copy stays valid while
        ' the bytes are written into it.
        Dim managedBuffer As System.Runtime.InteropServices.GCHandle = System.Runtime.InteropServices.GCHandle.Alloc(newdat, System.Runtime.InteropServices.GCHandleType.Pinned)

        System.Runtime.InteropServices.Marshal.Copy(bytes, 0, managedBuffer.AddrOfPinnedObject(), newdat.Length * CompressionRate)
        ' Releasing the pin lets the garbage collector move newdat again; the returned array still
        ' holds the copied values.
        managedBuffer.Free()
        Return newdat
    End Function


    ''' <summary>
    ''' Follows the same steps as _calAppRhoIP without its final array parameter, so both produce
    ''' the same grids, points and shared values for the same inputs.
    ''' </summary>
    Private Sub calAppRho(ByRef Rhoa01(,) As Single, ByRef Rhoa11(,) As Single, ByRef R01(,) As Single, ByRef R11(,) As Single, ByRef P As measureTask.ControlParameter, ByRef ElNo() As Integer, ByRef D(,) As Single, Ra01 As List(Of Pointvalue), Ra11 As List(Of Pointvalue))
        PredefinedValues.nCol = _basicsetting.nCols
        Dim SampleRate As Integer = _basicsetting.SampleRate
        Dim NexcludeDC As Integer = _basicsetting.NexcludeDC
        Dim LastSampleRow As Integer = D.GetUpperBound(0)
        Dim nCol As Integer = D.GetUpperBound(1)
        Dim SamplesPerCycle As Integer = SampleRate / PredefinedValues.powerLineFreq
        ' 1200 rows at 12 samples per cycle give 1200 / 12 - 1 = 99, the index of the last cycle
        ' row.
        Dim nNewRow As Integer = (LastSampleRow + 1) / SamplesPerCycle - 1
        Dim CycleMeanSet(nNewRow, nCol) As Single
        Dim CurrentSlope As Single
        Dim CurrentSensorCenter As Single = _basicsetting.CurrentSensorCenterV
        If D Is Nothing Then Exit Sub
        If (_basicsetting.CurrentSensingPolarity = 0) Then
            CurrentSlope = 1
        ElseIf (_basicsetting.CurrentSensingPolarity = 1) Then
            CurrentSlope = _basicsetting.v2cSlope
        End If

        For iRow As Integer = 0 To nNewRow
            For iStartRow As Integer = iRow * SamplesPerCycle To (iRow + 1) * SamplesPerCycle - 1
                For iCol As Integer = 0 To nCol
                    CycleMeanSet(iRow, iCol) += D(iStartRow, iCol)
                Next
            Next
            For iCol As Integer = 0 To nCol
                CycleMeanSet(iRow, iCol) /= SamplesPerCycle
            Next
        Next
        If _basicsetting.CurrentSensingPolarity = 1 Then
            If CurrentSlope <> 1 Or CurrentSensorCenter <> 0 Then
                For iRow As Integer = 0 To nNewRow
                    For iCol As Integer = nCol To nCol
                        ' The current column is converted with v2cSlope and CurrentSensorCenterV
                        ' before stacking, so the sign pattern and means below see converted
                        ' values.
                        CycleMeanSet(iRow, iCol) = CycleMeanSet(iRow, iCol) / CurrentSlope - CurrentSensorCenter
                    Next
                Next
            End If
        End If
        ' At 60 Hz an OnTime of 150 ms gives 9000 \ 1000 = 9 cycles; OffTime converts the same
        ' way.
        Dim TimeOn As Integer = P.OnTime * PredefinedValues.powerLineFreq \ 1000
        Dim TimeOff As Integer = P.OffTime * PredefinedValues.powerLineFreq \ 1000
        Dim SampleNo(P.NoStack * 8 - 1) As Integer 'first cycle, on, off, on, off, second, on, off, on,off... 
        Dim NSamples As Integer = 0
        If P.OnTime = 50 Then
            NexcludeDC = 0
        ElseIf P.OnTime = 100 Then
            NexcludeDC = 1
        ElseIf P.OnTime = 150 Then
            NexcludeDC = 2
        ElseIf P.OnTime = 250 Then
            NexcludeDC = 3
        End If
        ' With OnTime 100 at 50 Hz, TimeOn is 5 and NexcludeDC is 1, so the first window is cycles
        ' 1 to 5 - 1 - 1 = 3.
        SampleNo(0) = 0 + NexcludeDC 'start of each stack, time on
        For iNstack As Integer = 1 To P.NoStack * 8 - 1 'iOnOff starts from one because the first step is on. the first on time has been calculated
            If iNstack Mod 2 = 0 Then 'off
                NSamples += TimeOff
                SampleNo(iNstack) = NSamples + NexcludeDC 'start of each stack, time off
            Else
                NSamples += TimeOn
                SampleNo(iNstack) = NSamples - NexcludeDC - 1 'start of each stack, time on
            End If
        Next
        Dim Contactpoint(nCol - 1) As Single
        Dim Sign() As Integer = {-1, 1, 1, -1}
        Dim CurrentStack As Integer = 0
        ' Each iPN selects one on period; its position within the stack, iPN Mod 4, chooses the
        ' sign.
        For iPN As Integer = 0 To P.NoStack * 4 - 1 ' c+p- to c-p+
            Dim NstartOn As Integer = SampleNo(iPN * 2)
            Dim NendOn As Integer = SampleNo(iPN * 2 + 1)
            For iNOn As Integer = NstartOn To NendOn
                CurrentStack += 1
                ' Signed channel sums accumulate in Contactpoint over every kept cycle of every
                ' stack.
                For iCol As Integer = 1 To nCol - 2
                    Contactpoint(iCol - 1) += Sign(iPN Mod 4) * CycleMeanSet(iNOn, iCol)
                Next
                If _basicsetting.CurrentSensingPolarity = 0 Then
                    For iCol2 As Integer = nCol - 1 To nCol
                        Contactpoint(iCol2 - 1) += CycleMeanSet(iNOn, iCol2)
                    Next
                ElseIf _basicsetting.CurrentSensingPolarity = 1 Then
                    Contactpoint(nCol - 2) += Sign(iPN Mod 4) * CycleMeanSet(iNOn, nCol - 1)
                    Contactpoint(nCol - 1) += Sign(iPN Mod 4) * CycleMeanSet(iNOn, nCol) 'the last sample is empty
                End If
            Next
        Next
        PredefinedValues.current_offset = 0
        If _basicsetting.CurrentSensingPolarity = 0 Then
            'get current offset
            Dim FromSample As Double = P.OffTime * SampleRate / 1000
            ' With OffTime 500 ms and SampleRate 1000, FromSample is 500, so raw rows
            ' LastSampleRow - 489 to LastSampleRow - 10, 480 in all, are averaged from the current
            ' column.
            Dim ToSample As Double = LastSampleRow - FromSample + 11
            For iRow As Integer = ToSample To LastSampleRow - 10
                PredefinedValues.current_offset += D(iRow, nCol)
            Next
            PredefinedValues.current_offset = PredefinedValues.current_offset / (LastSampleRow - 10 - ToSample + 1)
            appendrtbtext(Me.LogBox, "current_offset = " & PredefinedValues.current_offset.ToString("N4"))
        End If
        Dim ContactVoltage As Single = Contactpoint(nCol - 2) / CurrentStack
        ' For polarity 1 the offset stays zero, so the stacked current mean is used as it is.
        Dim CurrentAmp As Single = Contactpoint(nCol - 1) / CurrentStack - PredefinedValues.current_offset
        If P.DoElectrodeTest Then
            ' ContactResis is the mean voltage over the mean current, for example 0.5 / 0.25 = 2.
            PredefinedValues.ContactResis = ContactVoltage / CurrentAmp
        Else
            For iCol As Integer = 0 To nCol - 3 ' the last two are voltage and current
                ' Negation follows the signed stacking, so a channel whose +1 periods read lower
                ' than its -1 periods ends with a positive ratio.
                Contactpoint(iCol) = -Contactpoint(iCol) / CurrentStack / CurrentAmp
            Next
            If P.DoADCTest Then
                ' ADCCheck holds magnitudes only, so the sign left by stacking is dropped.
                ReDim PredefinedValues.ADCCheck(nCol - 3)
                For iCol As Integer = 0 To nCol - 3
                    PredefinedValues.ADCCheck(iCol) = Math.Abs(Contactpoint(iCol))
                Next
            Else
                Dim stepreduce As Integer = 2
                ' nCol = 12 means D has 13 columns: column 0, eleven channels, then voltage and
                ' current.
                If (nCol = 12) Then
                    stepreduce = 1
                End If

                Dim errormessage As String = ""
                Select Case P.Arraytype
                    Case 0
                        Dim idx As Integer = 0
                        ' Arraytype 0 tests ElNo(idx+3) but takes the spacing from ElNo(idx+2),
                        ' advancing idx by one per point.
                        For iCol As Integer = 0 To nCol - 3 Step stepreduce
                            If ElNo(idx + 3) > 0 Then
                                Dim elseq As Integer = Math.Abs(ElNo(idx + 2) - ElNo(1)) / P.ElInc - 1
                                Dim elleft2 As Integer = Math.Abs((ElNo(0) - P.ElStart) \ P.ElInc)

                                ' elseq 0 with Elspacing 5 and ElInc 1 gives π·1·2·3·5 = 30π,
                                ' about 94.2.
                                Dim Geo As Single = Math.PI * (elseq + 1) * (elseq + 2) * (elseq + 3) * P.Elspacing * P.ElInc
                                idx += 1
                                Rhoa01(elseq, elleft2) = Geo * Contactpoint(iCol)
                                ' elleft2 0 and elseq 0 put the point at x = 1.5, y = 1.
                                Dim x As Single = ((elleft2 + 1) * 2 + elseq + 1) / 2
                                Dim y As Single = 1 + elseq * 1 / 2

                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(elseq, elleft2)})
                                R01(elseq, elleft2) = Contactpoint(iCol)
                                ' Each logged entry carries the scaled resistivity together with
                                ' the shared voltage and current means.
                                makelogstring(iCol, errormessage, ElNo(1), Rhoa01(elseq, elleft2), ContactVoltage, CurrentAmp)
                            End If
                        Next
                        makelogstring(-1, errormessage, ElNo(1), 0, ContactVoltage, CurrentAmp)
                        appendrtbtext(Me.LogBox, errormessage)
                    Case 1
                        Dim idx As Integer = 0
                        Dim elseq As Integer = 1
                        If PredefinedValues.relay2023 Then
                            stepreduce = 2
                        End If
                        stepreduce = 2
                        If (nCol = 12) Then
                            stepreduce = 1
                        End If
                        For iCol As Integer = 0 To nCol - 3 Step 2 * stepreduce
                            ' Here the tested entry is ElNo(idx+2) itself, and idx steps by two
                            ' per point.
                            If ElNo(idx + 2) > 0 Then
                                Dim elseq1 As Integer = Math.Abs(ElNo(idx + 2) - ElNo(1)) / P.ElInc - 1
                                Dim elleft2 As Integer = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1
                                ' elseq1 0 with Elspacing 2 gives 2π·1·2 = 4π, about 12.6.
                                Dim Geo As Single = 2 * Math.PI * (elseq1 + 1) * P.Elspacing
                                idx += 2
                                Rhoa01(elseq1, elleft2) = Geo * Contactpoint(iCol)
                                Dim x As Single = ((elleft2 + 1) * 2 + elseq1 + 1) / 2
                                Dim y As Single = 1 + elseq1 * 1 / 2
                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(elseq1, elleft2)})
                                R01(elseq1, elleft2) = Contactpoint(iCol)
                                makelogstring(iCol, errormessage, ElNo(1), Rhoa01(elseq1, elleft2), ContactVoltage, CurrentAmp)
                            End If

                        Next
                        makelogstring(-1, errormessage, ElNo(1), 0, ContactVoltage, CurrentAmp)
                        appendrtbtext(Me.LogBox, errormessage)
                    Case 2
                        Dim idx As Integer = 0
                        Dim elleft2 As Integer = 1
                        If PredefinedValues.relay2023 Then
                            stepreduce = 2
                        End If
                        stepreduce = 2
                        If (nCol = 12) Then
                            stepreduce = 1
                        End If

                        For iCol As Integer = 0 To nCol - 3 Step 2 * stepreduce
                            If ElNo(idx + 2) > 0 Then
                                ' elseq and elleft use the same rounding and offsets as Arraytype
                                ' 1.
                                Dim elseq As Integer = Math.Abs(ElNo(idx + 2) - ElNo(1)) / P.ElInc - 1
                                Dim elleft As Integer = Math.Abs((ElNo(1) - P.ElStart) \ P.ElInc) - 1

                                Dim Geo As Single
                                Dim a As Double
                                Dim b As Double
                                Dim m As Double
                                Dim n As Double

                                ' m is the current point (I+ - I-)
                                ' n is potential (V+ -V-)

                                If PredefinedValues.relay2023 Then
                                    ' With relay2023 the second distance of each pair is measured
                                    ' to ElNo(idx+3) rather than to the last ElNo entry.
                                    a = Math.Abs(ElNo(0) - ElNo(idx + 2))
                                    b = Math.Abs(ElNo(0) - ElNo(idx + 3))
                                    m = Math.Abs(ElNo(1) - ElNo(idx + 2))
                                    n = Math.Abs(ElNo(1) - ElNo(idx + 3))
                                Else
                                    a = Math.Abs(ElNo(0) - ElNo(idx + 2))
                                    b = Math.Abs(ElNo(0) - ElNo(ElNo.GetUpperBound(0)))
                                    m = Math.Abs(ElNo(1) - ElNo(idx + 2))
                                    n = Math.Abs(ElNo(1) - ElNo(ElNo.GetUpperBound(0)))
                                End If
                                ' The same electrodes as 1, 2, 3 and 4 give a bracket of -1/3, so
                                ' Geo = 6π·Elspacing, with the sign of the IP variant.
                                Geo = -2 * Math.PI * P.Elspacing / ((1 / a - 1 / b - 1 / m + 1 / n))
                                idx += 2
                                ' Rhoa01 and R01 are addressed by (elseq, elleft), so a later
                                ' point with the same indices overwrites the earlier cell while
                                ' Ra01 keeps both points.
                                Rhoa01(elseq, elleft) = Geo * Contactpoint(iCol)
                                Dim x As Single = ((elleft + 1) * 2 + elseq + 1) / 2
                                Dim y As Single = 1 + elseq * 1 / 2

                                Ra01.Add(New Pointvalue With {.X = x, .Y = y, .Value = Rhoa01(elseq, elleft)})
                                R01(elseq, elleft) = Contactpoint(iCol)
                                makelogstring(iCol, errormessage, ElNo(1), Rhoa01(elseq, elleft), ContactVoltage, CurrentAmp)
                            End If

                        Next
                        ' The closing -1 call comes after all points and before the accumulated
                        ' text is shown.
                        makelogstring(-1, errormessage, ElNo(1), 0, ContactVoltage, CurrentAmp)
                        appendrtbtext(Me.LogBox, errormessage)
                    Case 3
                    Case 4


                End Select
            End If

        End If
    End Sub

End Class
