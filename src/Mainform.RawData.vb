' Turns raw survey files into apparent-resistivity and chargeability results, driven by
' _rawfileChanged as each file arrives. A JSON file holds a measureTask.ControlParameter: it is
' stored in curJson and resets the shared PredefinedValues result arrays, so it must arrive before
' the .dat files that read it back. Each .dat file passes through readTS (readBinaryFile scaling,
' a sample shift, MovAvg60, detrending for IP, and an optional append to the .d60 file) and then
' calAppRho2, which receives the shared arrays. Electrode-test and ADC-test files log per-command
' results instead, and `=` string tests such as TaskType are case-insensitive under Option Compare
' Text.
Option Compare Text

Imports System.IO

Imports Newtonsoft.Json


Partial Public Class Mainform
    Inherits Form

#Region "Common_Apparent_resistivity_or_IP"

    ''' <summary>
    ''' update new framework from _frmMain._rawfileChanged
    ''' update new framework from _frmMain._parentfrm_dataUpdate
    ''' </summary>
    ''' <param name="Datafile"></param>
    Public Sub _rawfileChanged(Datafile As String)

        ' The UI refresh runs only while the CM tab is not hidden; file processing below runs
        ' either way.
        If Not PredefinedValues.hideCMtab Then
            updateUI()
        End If

        ' String.Contains is ordinal and ignores Option Compare Text, so only a lower-case "json"
        ' anywhere in the full path selects this branch.
        If Datafile.Contains("json") Then
            curJson = Datafile ' fullpath

            ' The column count comes from the basic settings, not the JSON, so every later readTS
            ' call uses the same nCols.
            PredefinedValues.nCol = _basicsetting.nCols
            Dim P As New measureTask.ControlParameter()
            Using str As StreamReader = New StreamReader(curJson)
                Dim reader As JsonSerializer = New JsonSerializer()
                P = reader.Deserialize(str, P.GetType())
                str.Close()
            End Using

            Dim MaxN As Integer = P.MaxN
            ' Electrode count along the line, e.g. ElStart 1, ElEnd 32, ElInc 1 gives (32-1)\1+1 =
            ' 32; if dataNoN1m(Arraytype) were 3, MN_isSet would be 28, giving 29 columns 0..28.
            Dim nAlpha As Integer = (P.ElEnd - P.ElStart) \ P.ElInc + 1
            Dim MN_isSet As Integer = nAlpha - PredefinedValues.dataNoN1m(P.Arraytype) - 1
            ' Rhoa01 has inverse of expected matix
            ' first MN_isSet should be number of Cable in the sruveyline
            ' second maxN should be up to MaxN

            ReDim PredefinedValues.Rhoa01(0 To MaxN - 1, 0 To MN_isSet)
            ' ReDim without Preserve discards values from the previous survey, so results never
            ' mix across JSON files.
            ReDim PredefinedValues.R01(0 To MaxN - 1, 0 To MN_isSet)
            PredefinedValues.Ra01 = New List(Of Pointvalue)
            ' The 11-series results are released so only the 01-series arrays are filled for this
            ' survey.
            PredefinedValues.Rhoa11 = Nothing
            PredefinedValues.R11 = Nothing
            PredefinedValues.Ra11 = Nothing


            ' The first dimension of 4 matches the four lists below and the A, S, L, C labels used
            ' by makelogstring_ip.
            ReDim PredefinedValues.Mg(0 To 3, 0 To MaxN - 1, 0 To MN_isSet) ' zero based
            PredefinedValues.Mg_A = New List(Of Pointvalue)
            PredefinedValues.Mg_S = New List(Of Pointvalue)
            PredefinedValues.Mg_L = New List(Of Pointvalue)
            PredefinedValues.Mg_C = New List(Of Pointvalue)

            ' this selected by _basicsetting.Ontime index (first ontime is exceptional)
            For i1 As Integer = 0 To PredefinedValues.ipOntime.Length - 1
                ' The first ipOntime entry equal to the survey OnTime sets ipTimeIndex; if none
                ' matches, ipTimeIndex keeps its earlier value.
                If PredefinedValues.ipOntime(i1) = P.OnTime Then
                    PredefinedValues.ipTimeIndex = i1
                    Exit For
                End If
            Next

            ' clear previous files
            clearD60file(P)
        End If

        ' A test file's JSON only writes the column header; its .dat files add one result line
        ' each.
        If Datafile.Contains("DataTestEl") Then
            If Datafile.Contains("json") Then
                appendRtbText(LogBox, "Electrodes Test ")
                appendRtbText(LogBox, "El_#1 : El_#2 : Resistance(kOhm)  ")
            ElseIf Datafile.Contains("dat") Then
                ' The command number is the three characters before ".dat", e.g. "Base-012.dat"
                ' gives 12; it is 1-based, hence the row icmd-1 below.
                Dim icmd As Integer = Convert.ToInt32(Datafile.Substring(Datafile.Length - 7, 3))

                Dim P As New measureTask.ControlParameter()
                ' The parameters are read from curJson, so this relies on the test JSON having
                ' been processed earlier.
                Using str As StreamReader = New StreamReader(curJson)
                    Dim reader As JsonSerializer = New JsonSerializer()
                    P = reader.Deserialize(str, P.GetType())
                    str.Close()
                End Using

                ' Columns 0 and 1 of the test command row are slot indices mapped through
                ' P.electrodes to electrode numbers.
                Dim Pel1 As Integer = P.electrodes(P.TestCmds(icmd - 1, 0))
                Dim Pel2 As Integer = P.electrodes(P.TestCmds(icmd - 1, 1))

                ' ContactResis is read only after this call has processed the current file.
                Call DCraw2aprOnebyOne(Path.GetDirectoryName(Datafile), Path.GetFileName(Datafile), curJson)

                ' The resistance is converted to kOhm with two decimals, e.g. 2345 becomes "2.35".
                appendRtbText(LogBox, Pel1.ToString + " ~ " + Pel2.ToString + "  =  " + (PredefinedValues.ContactResis / 1000.0F).ToString("N2"))

            End If
        ElseIf Datafile.Contains("DataTestADC") Then
            If Datafile.Contains("json") Then
                appendRtbText(LogBox, "ADC Test ")
                appendRtbText(LogBox, "ADC Ch : Resistance(Ohm)  ")
            ElseIf Datafile.Contains("dat") Then
                Dim icmd As Integer = Convert.ToInt32(Datafile.Substring(Datafile.Length - 7, 3))

                Dim P As New measureTask.ControlParameter()
                Using str As StreamReader = New StreamReader(curJson)
                    Dim reader As JsonSerializer = New JsonSerializer()
                    P = reader.Deserialize(str, P.GetType())
                    str.Close()
                End Using

                Dim Pel1 As Integer = P.electrodes(P.TestCmds(icmd - 1, 0))
                Dim Pel2 As Integer = P.electrodes(P.TestCmds(icmd - 1, 1))

                Call DCraw2aprOnebyOne(Path.GetDirectoryName(Datafile), Path.GetFileName(Datafile), curJson)

                ' Ten ADC channels, 0 through 9, are reported after the file has been processed.
                For ADCCH As Integer = 0 To 9
                    appendRtbText(LogBox, "ADC " + ADCCH.ToString + "  =  " + PredefinedValues.ADCCheck(ADCCH).ToString("#,###.00"))
                Next

            End If
        Else
            If Datafile.Contains("json") Then
                ' Any other JSON is only logged in CommLogBox; its parameters were already loaded
                ' in the first branch.
                appendRtbText(CommLogBox, "Json file : " + curJson)
            ElseIf Datafile.Contains("dat") Then
                If Datafile.Contains("DC") Then
                    ' write cRho.apr based on processed d60 files
                    Call DCraw2aprOnebyOne(Path.GetDirectoryName(Datafile), Path.GetFileName(Datafile), curJson)
                    ' writeApr is called after every processed data file, not once per survey.
                    writeApr()
                ElseIf preDatafile.Contains("IP") Then
                    Call DCraw2aprOnebyOne(Path.GetDirectoryName(Datafile), Path.GetFileName(Datafile), curJson)
                    writeApr()
                ElseIf preDatafile.Contains("SP") Then
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps every 24th sample, drops non-positive M values, interpolates M linearly at Tm1..Tm2 in
    ''' steps of Tmint and returns per-interval trapezoid areas, the sample times and the
    ''' interpolated values; the ByRef inputs are not changed.
    ''' </summary>
    Public Function calPartialArea(ByRef xt() As Single, ByRef Mt() As Single, ByRef Tm1 As Single, ByRef Tm2 As Single, ByRef Tmint As Single) _
                                   As (Single(), Single(), Single())

        ' E.g. Tm1 0.5, Tm2 2.5, Tmint 0.5 gives 4 intervals, so 4 areas but 5 points in Tmid and
        ' Ksi.
        Dim num_intervals As Integer = CInt((Tm2 - Tm1) / Tmint)
        Dim ArrIntModeT1_i(0 To num_intervals - 1) As Single
        Dim ArrMi() As Single
        Dim ArrMt() As Single

        Dim xtList As List(Of Single) = New List(Of Single)
        Dim MtList As List(Of Single) = New List(Of Single)

        Dim nSampleLength As Integer = xt.Length
        ' zero-based, every 24th sample: 23, 47, 71, ...
        Dim ArrxTacqt(0 To nSampleLength / 24 - 1) As Single ' zero initial
        ' The bound is a rounded floating division, e.g. 100 samples gives 100/24-1 = 3.17,
        ' rounded to 3, so 4 slots for indices 23, 47, 71 and 95; any slot left unfilled stays
        ' zero and is dropped by the positivity filter.
        Dim ArrMTacqt(0 To nSampleLength / 24 - 1) As Single ' zero initial

        ' first filtering
        Dim intIndex As Integer = 0
        ' An index error while copying is caught and logged, and the slots already copied are
        ' kept.
        Try
            For i As Integer = 23 To nSampleLength - 1 Step 24
                ArrxTacqt(intIndex) = xt(i)
                ArrMTacqt(intIndex) = Mt(i)
                intIndex += 1
            Next
        Catch ex As Exception
            Debug.WriteLine(ex.Message.ToString)
        End Try

        ' filter negative values
        For i As Integer = 0 To ArrxTacqt.GetUpperBound(0)
            ' Only strictly positive M values survive, so zero values and zero-initialized slots
            ' are both removed along with their times.
            If ArrMTacqt(i) > 0.0 Then
                xtList.Add(ArrxTacqt(i))
                MtList.Add(ArrMTacqt(i))
            End If
        Next
        ArrMi = xtList.ToArray
        ArrMt = MtList.ToArray

        Dim Tmid(0 To num_intervals) As Single ' zero based
        Dim Ksi(0 To num_intervals) As Single

        ' zero - start of integration
        intIndex = 0

        ' With fewer than two points there is no segment to interpolate, so all-zero arrays of the
        ' expected lengths are returned.
        If ArrMi.Length < 2 Then
            ' return correnct length of array
            Return (ArrIntModeT1_i, Tmid, Ksi)
        End If

        ' interpolate temporary array Ksi() at Tmid()
        For tmid_i As Single = Tm1 To Tm2 Step Tmint
            ' BinarySearch requires ArrMi to be in ascending order, so xt must hold increasing
            ' times.
            Dim index As Integer = Array.BinarySearch(Of Single)(ArrMi, tmid_i)

            ' The bitwise complement of a negative result is the index of the first larger
            ' element.
            If index < 0 Then
                ' not found
                index = Not index ' next element
            End If

            ' Clamping keeps (index-1, index) a valid pair, so times beyond either end are
            ' extrapolated from the first or last segment.
            If index >= ArrMi.Length Then
                index = ArrMi.Length - 1
            End If
            If index = 0 Then
                index = 1
            End If

            ' E.g. ArrMi {1, 2, 4} and tmid 3: the search returns the complement of 2, so t_i is 2
            ' and t_j is 4.
            Dim t_i As Double = ArrMi(index - 1)
            Dim t_j As Double = ArrMi(index)
            Dim M_i As Double = ArrMt(index - 1)
            Dim M_j As Double = ArrMt(index)

            Tmid(intIndex) = tmid_i
            ' Linear interpolation, e.g. M 10 at t 2 and M 6 at t 4 gives 10 + (3-2)*(6-10)/2 = 8
            ' at t 3.
            Ksi(intIndex) = M_i + (tmid_i - t_i) * (M_j - M_i) / (t_j - t_i)
            intIndex += 1
        Next

        ' Integration of M(Ta) based on measurement time(Tm), output is ArrIntModeT1_i
        For intIndex = 0 To num_intervals - 1
            ' Trapezoid rule between neighbouring points, e.g. Ksi 8 and 6 with Tmint 0.5 give
            ' (8+6)*0.5/2 = 3.5.
            ArrIntModeT1_i(intIndex) = (Ksi(intIndex) + (Ksi(intIndex + 1))) * Tmint / 2.0# ' time integration each 0.5mS and add the increment to itself
            ' Negative interval areas are clamped to zero, so no area is ever below zero.
            If ArrIntModeT1_i(intIndex) < 0 Then
                ArrIntModeT1_i(intIndex) = 0
            End If
        Next

        ' return value
        Return (ArrIntModeT1_i, Tmid, Ksi)
    End Function

    Public Sub clearD60file(P As measureTask.ControlParameter)
        Dim fnD60 As String
        ' Any TaskType other than "DC" uses the IP processed directory.
        If P.TaskType = "DC" Then
            fnD60 = Path.Combine(Dirstruct.DCProcessedDir, P.FileNameBase + ".d60")
        Else
            fnD60 = Path.Combine(Dirstruct.IPProcessedDir, P.FileNameBase + ".d60")
        End If
        ' A missing file is not an error; otherwise the survey's .d60 is removed so new records
        ' start from an empty file.
        If File.Exists(fnD60) Then
            File.Delete(fnD60)
        End If
    End Sub

    ''' <summary>
    ''' convert rawdata file to apparent resistivity dat file, indivisual dat files are used to average out
    ''' </summary>
    ''' <param name="dataDir"></param>
    ''' <param name="_fnJson"></param>
    Public Sub DCraw2apr(dataDir As String, _fnJson As String)

        Dim datalength As Integer

        Dim P As New measureTask.ControlParameter()
        Using str As StreamReader = New StreamReader(Path.Combine(dataDir, _fnJson))
            Dim reader As JsonSerializer = New JsonSerializer()
            P = reader.Deserialize(str, P.GetType())
            str.Close()
        End Using

        ' nCol is same in the Mainform
        PredefinedValues.nCol = _basicsetting.nCols
        datalength = (P.OnTime + P.OffTime) * 4 * P.NoStack * _basicsetting.SampleRate / 1000

        ' The result arrays are sized and reset the same way as in _rawfileChanged.
        Dim MaxN As Integer = P.MaxN
        Dim nAlpha As Integer = (P.ElEnd - P.ElStart) \ P.ElInc + 1
        Dim MN_isSet As Integer = nAlpha - PredefinedValues.dataNoN1m(P.Arraytype) - 1
        ' Rhoa01 has inverse of expected matix
        ' first MN_isSet should be number of Cable in the sruveyline
        ' second maxN should be up to MaxN
        ReDim PredefinedValues.Rhoa01(0 To MaxN - 1, 0 To MN_isSet)
        ReDim PredefinedValues.R01(0 To MaxN - 1, 0 To MN_isSet)
        PredefinedValues.Ra01 = New List(Of Pointvalue)
        PredefinedValues.Rhoa11 = Nothing
        PredefinedValues.R11 = Nothing
        PredefinedValues.Ra11 = Nothing

        ReDim PredefinedValues.Mg(0 To 3, 0 To MaxN - 1, 0 To MN_isSet) ' zero based
        PredefinedValues.Mg_A = New List(Of Pointvalue)
        PredefinedValues.Mg_S = New List(Of Pointvalue)
        PredefinedValues.Mg_L = New List(Of Pointvalue)
        PredefinedValues.Mg_C = New List(Of Pointvalue)

        ' the SN of current to power line would be always 50Hz or 60Hz

        Dim eleNumbers(,) As Integer = New Integer(P.Cmds.GetUpperBound(0), P.Cmds.GetUpperBound(1)) {}
        ' Each command row's slot indices are mapped once to electrode numbers, giving one row per
        ' command.
        For j As Integer = 0 To eleNumbers.GetUpperBound(0)
            For k As Integer = 0 To eleNumbers.GetUpperBound(1)
                eleNumbers(j, k) = P.electrodes(P.Cmds(j, k))
            Next
        Next

        Call clearD60file(P)

        For i As Integer = 0 To P.NoCmd - 1

            ' Files are named FileNameBase-001.dat upward, matching the three-digit parse done in
            ' readTS and DCraw2aprOnebyOne.
            Dim fnData As String = P.FileNameBase + "-" + (i + 1).ToString("000") + ".dat"

            ' A missing command file is skipped, leaving its cells in the result arrays at their
            ' reset values.
            If File.Exists(Path.Combine(dataDir, fnData)) Then
                Dim TS(,) As Single = readTS(dataDir, fnData, P)

                ' should be same time sequence with TS since numbers and number of txon should be getable !!
                Dim eleNo() As Integer = New Integer(eleNumbers.GetUpperBound(1)) {}
                For j As Integer = 0 To eleNumbers.GetUpperBound(1)
                    ' Row i of eleNumbers belongs to command i+1, the same file as fnData.
                    eleNo(j) = eleNumbers(i, j) ' i = No of Cmds which has 8 elenumbers
                Next
                ' Both task types call calAppRho2 with the same arguments; any other TaskType
                ' reads the file but adds no result.
                If P.TaskType = "DC" Then
                    calAppRho2(PredefinedValues.Rhoa01, PredefinedValues.R01, P, eleNo, TS, PredefinedValues.Ra01, PredefinedValues.Mg)
                ElseIf P.TaskType = "IP" Then
                    calAppRho2(PredefinedValues.Rhoa01, PredefinedValues.R01, P, eleNo, TS, PredefinedValues.Ra01, PredefinedValues.Mg)
                End If

            End If

        Next


        ' All accumulated results, plus the site and line names, are written once after every
        ' command has been processed.
        WriteAprFile(dataDir, PredefinedValues.Rhoa01, PredefinedValues.R01, P, PredefinedValues.Ra01, PredefinedValues.Mg, PredefinedValues.Mg_A, PredefinedValues.Mg_S, PredefinedValues.Mg_L, PredefinedValues.Mg_C, _basicsetting.SiteName, _basicsetting.LineName)

    End Sub

    Public Sub DCraw2aprOnebyOne(datadir As String, fnData As String, fnJson As String)

        Dim datalength As Integer

        ' The command number parsed from the name selects the command row, e.g. "Base-007.dat"
        ' selects row 6.
        Dim icmd As Integer = Convert.ToInt32(fnData.Substring(fnData.Length - 7, 3))
        Dim P As New measureTask.ControlParameter()
        Dim str As StreamReader
        Dim reader As JsonSerializer = New JsonSerializer()

        ' Without a JSON path nothing can be computed, so the method logs and returns before
        ' touching any result.
        If String.IsNullOrEmpty(fnJson) Then
            appendRtbText(LogBox, "fnjson is empty. Calculation App R is passed")
            Exit Sub
        Else
            str = New StreamReader(fnJson)
            Using str
                P = reader.Deserialize(str, P.GetType())
                str.Close()
            End Using
        End If

        ' nCol is same in the Mainform
        PredefinedValues.nCol = _basicsetting.nCols
        datalength = CInt((P.OnTime + P.OffTime) * 4 * P.NoStack * _basicsetting.SampleRate / 1000)

        Try
            Dim fi As New FileInfo(Path.Combine(datadir, fnData))
            ' File size in KB with no decimals, e.g. 48,200 bytes shows as "48 KB".
            appendRtbText(CommLogBox, fnData + "  ( " + (fi.Length / 1000.0#).ToString("N0") + " KB )")

            Dim TS(,) As Single = readTS(datadir, fnData, P)

            Dim eleNo() As Integer
            ' Electrode-test commands take priority over ADC-test commands, which take priority
            ' over survey commands.
            If P.DoElectrodeTest Then
                ReDim eleNo(P.TestCmds.GetUpperBound(1))
                For k As Integer = 0 To P.TestCmds.GetUpperBound(1)
                    eleNo(k) = P.electrodes(P.TestCmds(icmd - 1, k)) ' i = No of Cmds which has 8 elenumbers
                Next
            ElseIf P.DoADCTest Then
                ReDim eleNo(P.TestADCCmds.GetUpperBound(1))
                For k As Integer = 0 To P.TestADCCmds.GetUpperBound(1)
                    ' ADC-test entries are used as they stand, without mapping through
                    ' P.electrodes.
                    eleNo(k) = P.TestADCCmds(icmd - 1, k) ' i = No of Cmds which has 8 elenumbers
                Next
            Else
                ReDim eleNo(P.Cmds.GetUpperBound(1)) ' for just calculation use 8 elements 0:N- ... C- ... C+ ... P+ 1 _basicsetting.Arraytype
                For k As Integer = 0 To P.Cmds.GetUpperBound(1)
                    eleNo(k) = P.electrodes(P.Cmds(icmd - 1, k)) ' i = No of Cmds which has 8 elenumbers
                Next
            End If


            ' should be same time sequence with TS since numbers and number of txon should be getable !!
            If P.TaskType = "DC" Then
                calAppRho2(PredefinedValues.Rhoa01, PredefinedValues.R01, P, eleNo, TS, PredefinedValues.Ra01, PredefinedValues.Mg)
            ElseIf P.TaskType = "IP" Then
                'call none IP Array based
                calAppRho2(PredefinedValues.Rhoa01, PredefinedValues.R01, P, eleNo, TS, PredefinedValues.Ra01, PredefinedValues.Mg)
            End If


        Catch ex As Exception
            ' Any failure, including a missing data file, is logged with its stack trace, and the
            ' shared arrays keep whatever was already written.
            appendRtbText(CommLogBox, "Dcraw2aprOnebyOne : " + ex.ToString)
        End Try

    End Sub

    Public Sub makelogstring(_i As Integer, ByRef sstr1 As String, _ElNo1 As Integer, _rhoa As Single, _TxV As Single, _TxCur As Single)
        ' Zero starts a new line, replacing sstr1; a positive value appends one more resistivity;
        ' a negative value appends the transmitter voltage and current, e.g. 0.125 A shows as
        ' "125mA".
        If _i = 0 Then
            sstr1 = "@C " + _ElNo1.ToString + " @Ra : " + _rhoa.ToString("N0")
        ElseIf _i > 0 Then
            sstr1 += "  " + _rhoa.ToString("N0")
        Else
            sstr1 += "  " + "[ Tx : " + _TxV.ToString("N0") + "V , " + (_TxCur * 1000.0F).ToString("N0") + "mA ]"
        End If
    End Sub

    Public Sub makelogstring_ip(_i As Integer, ByRef str As List(Of String), _ElNo1 As Integer, _M(,,) As Single, ir As Integer, ic As Integer)

        ' The four labels line up with the first index of _M, so str must hold at least four
        ' entries.
        Dim MI As New List(Of String)
        Dim F As String
        MI.Add("A")
        MI.Add("S")
        MI.Add("L")
        MI.Add("C")

        For i = 0 To 3
            Dim _rhoa As Single = _M(i, ir, ic)
            ' Values above 0.009, or exactly zero, use two decimals; smaller or negative values
            ' use scientific notation, e.g. 0.0042 shows as "4.2e-3".
            If (_rhoa > 0.009) Or (_rhoa = 0) Then
                F = "F2"
            Else
                F = "0.0e+0"
            End If

            ' Unlike makelogstring, a zero _i appends to str(i) rather than replacing it, and a
            ' negative _i adds nothing.
            If _i = 0 Then
                str(i) += "@C " + _ElNo1.ToString + " @M_" + MI(i) + " : " + _rhoa.ToString(F)
            ElseIf _i > 0 Then
                str(i) += "  " + _rhoa.ToString(F)
            Else
            End If
        Next i

    End Sub

#End Region

#Region "FileIO"

    ''' <summary>
    ''' applying median filtering with one profile
    ''' This code is tested once.
    ''' </summary>
    ''' <param name="inputArray"></param>
    ''' <param name="filterSize"></param>
    ''' <returns></returns>
    Public Function MedianFiltering(inputArray(,) As Single, filterSize As Integer) As Single(,)
        ' Columns from 1 upward are filtered in place and the same array is returned; column 0 is
        ' left untouched.
        Dim rowCount As Integer = inputArray.GetLength(0)
        Dim colCount As Integer = inputArray.GetLength(1)

        ' Create the window array to hold data for computing the median
        Dim halfFilterSize As Integer = filterSize \ 2

        Try
            ' Apply the median filter to the array rows, along the columns
            For col As Integer = 1 To colCount - 1

                For i As Integer = 0 To rowCount - 1
                    ' The window holds filterSize values, while the loop below visits
                    ' 2*(filterSize\2)+1 rows, so callers pass an odd size, as readBinaryFile
                    ' does.
                    Dim window(0 To filterSize - 1) As Single
                    Dim windowIndex As Integer = 0

                    For j As Integer = -halfFilterSize To halfFilterSize
                        Dim rowIndex As Integer = i + j

                        If (rowIndex >= 0) AndAlso (rowIndex < rowCount) Then
                            ' Because results are written back into inputArray, windows for later
                            ' rows contain already-filtered values from earlier rows.
                            window(windowIndex) = inputArray(rowIndex, col)
                            windowIndex += 1
                        End If
                    Next

                    ' Near the ends only the filled part of the window takes part.
                    Array.Sort(window, 0, windowIndex)
                    ' Near the ends the window is shorter, e.g. row 0 with size 5 covers rows
                    ' 0..2, and window(1) is their median.
                    Dim halfWindowLength As Integer = windowIndex \ 2
                    inputArray(i, col) = window(halfWindowLength)
                Next
            Next

            Return inputArray

        Catch ex As Exception
            MessageBox.Show("MedianFiltering : " + ex.Message)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' moving average among time-series data based on nSample
    ''' </summary>
    ''' <param name="arr"></param>
    ''' <param name="Nw"></param>
    ''' <returns></returns>
    Public Function MovAvg60(arr(,) As Single, Nw As Integer) As Single(,)

        Dim nrow As Integer = arr.GetLength(0)
        Dim ncol As Integer = arr.GetLength(1)
        ' Column 0 of the result is never assigned, so it stays zero while columns 1 and up are
        ' averaged.
        Dim rslt(0 To nrow - 1, 0 To ncol - 1) As Single

        For j As Integer = 1 To ncol - 1
            For i As Integer = 0 To nrow - 1
                Dim sum As Double = 0
                ' With even Nw the window spans i-Nw\2+1 to i+Nw\2, exactly Nw samples, e.g. 1000
                ' Hz / 50 Hz = 20 covers i-9..i+10, one full power-line cycle.
                Dim start As Integer = Math.Max(0, i - Nw \ 2 + 1)
                Dim [end] As Integer = Math.Min(nrow - 1, i + Nw \ 2)

                For k As Integer = start To [end]
                    sum += arr(k, j)
                Next

                ' At the edges the window is truncated and the mean divides by the samples
                ' actually summed.
                rslt(i, j) = sum / ([end] - start + 1)
            Next
        Next

        Return rslt
    End Function

    ''' <summary>
    ''' MovingAverage for IP purpose 1-channel
    ''' </summary>
    ''' <param name="inputArray"></param>
    ''' <param name="filterSize"></param>
    ''' <returns></returns>
    Public Function MovingAverageIP(inputArray() As Single, filterSize As Integer) As Single()
        Dim rowCount As Integer = inputArray.GetLength(0)
        Dim smoothedArray(0 To rowCount - 1) As Single

        Dim halfWindowSize As Integer = filterSize \ 2

        Try
            For i As Integer = 0 To rowCount - 1
                Dim windowSum As Single = 0
                Dim windowCount As Integer = 0

                For j As Integer = -halfWindowSize To halfWindowSize
                    Dim windowIndex As Integer = i + j

                    ' Out-of-range neighbours are skipped, e.g. filterSize 3 at i=0 averages only
                    ' the first two values.
                    If (windowIndex >= 0) AndAlso (windowIndex < rowCount) Then
                        windowSum += inputArray(windowIndex)
                        windowCount += 1
                    End If
                Next

                smoothedArray(i) = windowSum / windowCount
            Next

            Return smoothedArray
        Catch ex As Exception
            MessageBox.Show("MedianFiltering : " + ex.Message)
            Return Nothing
        End Try

    End Function

    'raw_7byte_HeaderFile
    Public Function readBinaryFile(fileName As String, nr As Integer, nc As Integer, vcon() As Single) As Single(,)

        Dim intArray() As Integer
        Dim retVal(0 To nr - 1, 0 To nc - 1) As Single ' zero based
        Dim bflgLocalPath As Boolean = False           ' True - Local, False - parent process

        If File.Exists(fileName) Then
            ' The whole file is read into memory and converted to 32-bit integers in file order,
            ' nc integers per time row.
            Dim fStream = New FileStream(fileName, FileMode.Open)
            Dim bReader = New BinaryReader(fStream)
            ' Read the entire file into a byte array
            fStream.Position = 0
            Dim buffer() As Byte = bReader.ReadBytes(fStream.Length)
            ' Reverse the byte array if the system and file are using different endianness
            If Not BitConverter.IsLittleEndian Then
                ' Each 4-byte group is reversed only on big-endian hosts, so the file is read as
                ' little-endian.
                For i As Integer = 0 To fStream.Length - 1 Step 4
                    Array.Reverse(buffer, i, 4) ' 4 bytes represent a 32-bit integer
                Next
            End If
            intArray = BytesToIntegers(buffer)
            bReader.Close()
            fStream.Dispose()

            Dim tmpcnt As Integer = 0
            For jcol As Integer = 0 To nr - 1 ' time points
                ' A short file stops the fill early, and the remaining rows stay zero.
                If tmpcnt = intArray.Length Then
                    Exit For
                End If
                For icol As Integer = 0 To nc - 1 ' contains record 1 and record2
                    retVal(jcol, icol) = intArray(tmpcnt)
                    tmpcnt += 1
                    'scale-factor to voltage based on sc-0
                    If icol > 0 And icol < (nc - 2) Then
                        retVal(jcol, icol) = retVal(jcol, icol) * vcon(icol Mod 2)
                    End If
                    If icol = nc - 2 Then
                        retVal(jcol, icol) = retVal(jcol, icol) * vcon(2)
                    End If
                    If icol = nc - 1 Then
                        retVal(jcol, icol) = retVal(jcol, icol) * vcon(3)
                    End If

                    If tmpcnt = intArray.Length Then
                        Exit For
                    End If
                Next
            Next
            If _basicsetting.DoMedianFiltering And bflgLocalPath Then
                Dim FltLen As Integer = _basicsetting.FilterLength

                If FltLen Mod 2 = 0 Then
                    ' The filter length is forced to be odd to match the window size
                    ' MedianFiltering expects.
                    FltLen += 1
                End If

                retVal = MedianFiltering(retVal, FltLen)
            End If
        Else
            Debug.WriteLine("file not exist")
            ' A missing file returns Nothing instead of a zero array.
            retVal = Nothing
        End If

        readBinaryFile = retVal

    End Function

    Public Function readTS(_datadir As String, _fnData As String, P As measureTask.ControlParameter) As Single(,)

        Dim inum As Integer = Convert.ToInt32(_fnData.Substring(_fnData.Length - 7, 3))
        ' Row count is four times the on-plus-off time per stack, e.g. OnTime 500, OffTime 500,
        ' NoStack 2 at 1000 samples per second gives 1000*4*2*1000/1000 = 8000 rows.
        Dim datalength As Integer = CInt((P.OnTime + P.OffTime) * 4 * P.NoStack * _basicsetting.SampleRate / 1000)

        Dim ncol As Integer = _basicsetting.nCols

        Dim TS(0 To datalength - 1, 0 To ncol - 1) As Single
        Dim TS0(0 To datalength - 1, 0 To ncol - 1) As Single
        ' If the file is missing, this returns Nothing and the shift loop below throws; callers
        ' that catch exceptions log it.
        TS0 = readBinaryFile(Path.Combine(_datadir, _fnData), datalength, ncol, PredefinedValues.vcon)

        ' shift for small timeshift
        For j As Integer = 0 To ncol - 1
            For i As Integer = 0 To datalength - 1 - PredefinedValues.nshift
                ' Rows move up by nshift, and the last nshift rows keep their original values.
                TS0(i, j) = TS0(i + PredefinedValues.nshift, j)
            Next
        Next

        ' coming from modified moving average with zero detrending
        TS = MovAvg60(TS0, CInt(_basicsetting.SampleRate / PredefinedValues.powerLineFreq))

        ' to use on-time for later Integration with negative zero-off data removed on-time interval data
        ' timeline is not different, only removed other points
        If P.TaskType = "IP" Then
            ' Detrending runs only for IP tasks, after smoothing.
            removeTrend(TS, P)
        End If

        If write_d60 Then
            ' Each processed command can append its decimated rows to the survey .d60 file when
            ' write_d60 is set.
            writeD60file(_datadir, P, TS, inum)
        End If

        Return TS

    End Function

    Public Sub writeD60file(_datadir As String, P As measureTask.ControlParameter, ByRef D(,) As Single, icmd As Integer)

        ' d60 write loop
        Const pNo = 1
        Dim NewFileName As String = Path.Combine(_datadir, "Processed", P.FileNameBase + ".d60")
        ' Samples per power-line cycle, e.g. 1000/50 = 20, so one row is kept per cycle.
        Dim nopt As Integer = CInt(_basicsetting.SampleRate / PredefinedValues.powerLineFreq)

        ' Both values are upper bounds, so the loops below include the last row index and the last
        ' column.
        Dim nr As Integer = D.GetUpperBound(0)
        Dim nc As Integer = D.GetUpperBound(1)

        Dim elno(P.Cmds.GetUpperBound(1)) As Single
        ' for A,B,M,N electrodes
        For i As Integer = 3 To P.Cmds.GetUpperBound(1)
            ' For command slots 3 and up, elno(i-2) masks out a column whose electrode number is
            ' 0; entries never set stay 0 and zero their columns.
            elno(i - 2) = 1
            If P.electrodes(P.Cmds(icmd - 1, i)) = 0 Then
                elno(i - 2) = 0
            End If
        Next
        ' for EC_C0 EC_C1
        elno(11) = 1
        elno(12) = 1

        Using stream = New FileStream(NewFileName, FileMode.OpenOrCreate, FileAccess.Write)
            ' Seeking to the end appends, so records accumulate in command processing order until
            ' clearD60file removes the file.
            stream.Seek(0, SeekOrigin.End)
            Using writer = New BinaryWriter(stream)
                ' Write data for every nopt-th time step

                For icol As Integer = 0 To nr Step nopt
                    For iRecNo As Integer = pNo To nc
                        ' Each value is written as a 4-byte Single, column 0 is skipped because
                        ' pNo is 1, and masked columns are written as zero.
                        writer.Write(D(icol, iRecNo) * elno(iRecNo))
                    Next
                Next
            End Using
        End Using

    End Sub

#End Region

End Class
