''' <summary>
''' Turns raw multichannel DC recordings into apparent-resistivity tables and writes them as paired
''' .apr text files. A JSON ControlParameter gives the pulse timing, stacking, electrode layout and
''' command table. readBinaryFile loads each binary .dat file as scaled samples. calAppRho averages
''' those samples per power-line cycle, stacks the on-time windows with a sign pattern and
''' normalises them by current. It then applies a geometric factor and stores the results in the
''' shared PredefinedValues.Rhoa01/Rhoa11 arrays, indexed by level and start position. DCraw2apr
''' sizes those arrays before it processes any file, so DCraw2aprOnebyOne only works after they have
''' been sized.
''' </summary>
Module DCprocessing


    ''' <summary>
    ''' read all data files, transform to app. resistivity data, arrange their electrodes position
    ''' </summary>
    ' Raw DCdipole vector
    Sub DCraw2aprOnebyOne(fnData As String, fnJson As String)
        Dim j As Integer
        Dim nCol As Integer

        ' vcon: conversion factor to original Volt nV, uV or mV

        Dim P As measureTask.ControlParameter = New measureTask.ControlParameter
        Dim fid1 As IO.StreamReader
        Dim ser As New Newtonsoft.Json.JsonSerializer()
        ' 1. read the data file
        Dim ElectrodeNo() As Integer
        Dim numpnts As Integer, SampleRate As Integer
        Dim DCdata(,) As Single
        Dim iCmd As Integer

        ' The three characters before ".dat" are the 1-based command number, so "line-005.dat"
        ' gives iCmd = 5 and selects Cmds row 4.
        iCmd = CInt(fnData.Substring(fnData.Length - 7, 3))

        P = New measureTask.ControlParameter
        fid1 = New IO.StreamReader(fnJson)
        SampleRate = Mainform._basicsetting.SampleRate

        Dim Socn As Object = ser.Deserialize(fid1, P.GetType)
        P = If(Socn Is Nothing, New measureTask.ControlParameter, DirectCast(Socn, measureTask.ControlParameter))
        fid1.Close()

        '------------------
        numpnts = (P.OnTime + P.OffTime) * 4 * P.NoStack * SampleRate / 1000
        nCol = PredefinedValues.nCol
        ' numpnts counts samples over 4·NoStack on/off cycles; OnTime=OffTime=2000 ms, NoStack=1
        ' and SampleRate=1000 give 4000·4·1·1000/1000 = 16000 rows.
        ReDim DCdata(numpnts - 1, nCol - 1)

        DCdata = readBinaryFile(fnData, numpnts, nCol, PredefinedValues.vcon)
        ReDim ElectrodeNo(P.Cmds.GetUpperBound(1))
        For j = 0 To P.Cmds.GetUpperBound(1)
            ' Each entry of the command row is an index into P.electrodes, so ElectrodeNo holds
            ' actual electrode numbers.
            ElectrodeNo(j) = P.electrodes(P.Cmds(iCmd - 1, j))
        Next
        ' The shared arrays are not resized here, so they must already cover this reading's level
        ' and position, as DCraw2apr leaves them.
        calAppRho(PredefinedValues.Rhoa01, PredefinedValues.Rhoa11, P, ElectrodeNo, DCdata)
    End Sub

    Sub DCraw2apr(fnJson As String)
        Dim i As Integer, j As Integer, K As Integer
        Dim nCol As Integer

        Dim P As measureTask.ControlParameter = New measureTask.ControlParameter
        Dim fid1 As IO.StreamReader
        Dim ser As New Newtonsoft.Json.JsonSerializer()
        ' 1. read the data file
        Dim numpnts As Integer, SampleRate As Integer
        Dim DCdata(,) As Single
        Dim DCdir As String

        ' The JSON name and every .dat name are taken relative to this directory.
        DCdir = Mainform.DirStruct.DCDataDir

        P = New measureTask.ControlParameter
        fid1 = New IO.StreamReader(DCdir & fnJson)
        SampleRate = Mainform._basicsetting.SampleRate

        Dim Socn As Object = ser.Deserialize(fid1, P.GetType)
        P = If(Socn Is Nothing, New measureTask.ControlParameter, DirectCast(Socn, measureTask.ControlParameter))
        fid1.Close()

        '------------------
        numpnts = (P.OnTime + P.OffTime) * 4 * P.NoStack * SampleRate / 1000
        nCol = PredefinedValues.nCol

        ReDim DCdata(numpnts - 1, nCol - 1)
        With P
            ' Rows 0..MaxN hold levels and columns hold start positions; ElStart=1, ElEnd=40,
            ' ElInc=1 give nD=40, and with dataNoN1m=3 the columns run 0..36.
            ReDim PredefinedValues.Rhoa01(.MaxN, (.ElEnd - .ElStart) \ .ElInc + 1 - PredefinedValues.dataNoN1m(.Arraytype) - 1)
            ReDim PredefinedValues.Rhoa11(.MaxN, (.ElEnd - .ElStart) \ .ElInc + 1 - PredefinedValues.dataNoN1m(.Arraytype) - 1)
        End With
        ' loop over reading files, for example: psggomll-005.dat
        ' read file by file; after which, find the positive and negative V

        Dim Enm(,) As Integer
        ' Enm maps every command row through P.electrodes once, before the file loop.
        ReDim Enm(P.Cmds.GetUpperBound(0), P.Cmds.GetUpperBound(1))
        For i = 0 To Enm.GetUpperBound(0)
            For j = 0 To Enm.GetUpperBound(1)
                Enm(i, j) = P.electrodes(P.Cmds(i, j))
            Next
        Next

        Dim dFileName As String
        For K = 0 To P.NoCmd - 1
            ' K=4 reads FileNameBase-005.dat, matching the 1-based naming that DCraw2aprOnebyOne
            ' parses.
            dFileName = P.FileNameBase & "-" & (K + 1).ToString("000") & ".dat"
            DCdata = readBinaryFile(DCdir & dFileName, numpnts, nCol, PredefinedValues.vcon)

            Dim tenEl() As Integer
            ReDim tenEl(Enm.GetUpperBound(1))
            For i = 0 To Enm.GetUpperBound(1)
                tenEl(i) = Enm(K, i)
            Next
            ' Each file fills its own cells of the shared arrays; a missing file leaves its cells
            ' at their previous values.
            calAppRho(PredefinedValues.Rhoa01, PredefinedValues.Rhoa11, P, tenEl, DCdata)
        Next

        WriteAprFile(PredefinedValues.Rhoa01, PredefinedValues.Rhoa11, P, Mainform._basicsetting.SiteName, Mainform._basicsetting.LineName)

    End Sub
    Private Sub calAppRho(ByRef Rhoa01(,) As Single, ByRef Rhoa11(,) As Single,
                             ByRef P As measureTask.ControlParameter,
                             ByRef ElNo() As Integer, ByRef D(,) As Single)

        ' Data is in Rad, Last 7 rows are TDIP data. 
        ' for 20-channel reading system, the first 20 values are Vp and Vn values
        ' the 21-th values is the 60Hz current 
        ' the 22th values is TL duration
        ' calculate the apparent resistivity
        'Rhoa       :apparent resistivity
        'Rhoa01     : apparent resistivity for line
        ' 11 = time window
        ' 02,...19=V values. 
        ' 0 = end time
        Dim SampleRate As Integer
        Dim NoCol As Integer, NoRow As Integer
        Dim nrow As Integer
        Dim NexcludeDC As Integer

        ' A missing data file (readBinaryFile gives Nothing) leaves its readings out.
        If D Is Nothing Then Return
        ' NoRow and NoCol are upper bounds, not counts.
        NoRow = D.GetUpperBound(0)  'no of samples
        NoCol = D.GetUpperBound(1)

        SampleRate = Mainform._basicsetting.SampleRate
        NexcludeDC = Mainform._basicsetting.NexcludeDC
        ' nrow is samples per power-line cycle, e.g. 1200/60 = 20, and each averaging window spans
        ' one cycle.
        nrow = SampleRate / PredefinedValues.powerLineFreq

        '---------------------
        Dim NoWin As Integer, i As Integer, j As Integer, K As Integer

        ' With 16000 rows and nrow=20, NoWin = 799, so 800 windows are averaged; trailing samples
        ' short of a full window are dropped.
        NoWin = (NoRow + 1) / nrow - 1
        Dim MRD(NoWin, NoCol) As Single ' MRD: mean reading

        For i = 0 To NoWin
            For K = i * nrow To (i + 1) * nrow - 1
                For j = 0 To NoCol
                    MRD(i, j) += D(K, j)
                Next
            Next
            For j = 0 To NoCol
                MRD(i, j) = MRD(i, j) / nrow
            Next
        Next

        ' calculate normalised voltages
        Dim TL As Integer, TW As Integer
        Dim StackBoundary() As Integer
        Dim NB As Integer
        Dim DCV2() As Single
        Dim NDCstack As Integer, NoDIPdata As Integer
        Dim arraytype As Integer, DCdiv As Integer
        Dim Idc As Single
        Dim DC As Single

        ' TL and TW are the on and off times in cycles: 2000 ms at 60 Hz gives 120 windows.
        TL = P.OnTime * PredefinedValues.powerLineFreq \ 1000 ' length of pulse in windows
        TW = P.OffTime * PredefinedValues.powerLineFreq \ 1000 'length of time in windows
        ReDim StackBoundary(2 * P.NoStack * 4 - 1)
        NB = 0
        StackBoundary(0) = 0 + NexcludeDC
        ' Boundaries come in start/end pairs, one pair per on-pulse, trimmed by NexcludeDC at both
        ' ends; TL=TW=120 and NexcludeDC=5 give windows 5..114 for pulse 0 and 245..354 for pulse
        ' 1.
        For i = 1 To 8 * P.NoStack - 1
            If i Mod 2 = 0 Then
                NB += TW
                StackBoundary(i) = NB + NexcludeDC
            Else
                NB += TL
                StackBoundary(i) = NB - NexcludeDC - 1
            End If
        Next
        ReDim DCV2(PredefinedValues.nCol - 2)
        Dim iSign(3) As Integer
        ' The +,−,−,+ weights repeat every four pulses; because each pulse covers the same number
        ' of windows, a constant offset or a linear drift across the four pulses sums to zero.
        iSign(0) = 1 : iSign(1) = -1 : iSign(2) = -1 : iSign(3) = 1
        NDCstack = 0
        ' Voltage columns 1..nCol−3 are summed with the pulse sign into DCV2(0..), while the last
        ' two columns are summed unsigned into DCV2(nCol−3..nCol−2).
        For j = 0 To P.NoStack * 4 - 1
            For i = StackBoundary(j * 2) To StackBoundary(j * 2 + 1)
                NDCstack += 1
                For K = 1 To PredefinedValues.nCol - 3
                    DCV2(K - 1) += iSign(j Mod 4) * MRD(i, K)
                Next
                For K = PredefinedValues.nCol - 2 To PredefinedValues.nCol - 1
                    DCV2(K - 1) += MRD(i, K)
                Next
            Next
        Next
        ' The fixed indices 20 and 21 need DCV2 to reach index 21, i.e. nCol of at least 23;
        ' DCV2(21) is then the mean of data column 22, used as the current.
        DC = DCV2(20) / NDCstack
        Idc = DCV2(21) / NDCstack
        For i = 0 To PredefinedValues.nCol - 4 ' for vp, Vn,  0 - 19  data 
            ' Each voltage becomes a mean per window divided by the mean current; a zero Idc
            ' yields infinite or NaN Single values.
            DCV2(i) = DCV2(i) / NDCstack / Idc
        Next

        'find rhoa and ata 
        arraytype = P.Arraytype
        ' Channels are taken in pairs (K, K+1), feeding Rhoa01 and Rhoa11; once a channel fails
        ' its test, j stops advancing, so every later channel fails too.
        Select Case arraytype
            Case 0
                j = 0
                For K = 0 To PredefinedValues.nCol - 4 Step 2
                    If ElNo(j + 3) > 0 Then
                        ' The level index is the receiver's electrode distance from ElNo(1) minus
                        ' one, so adjacent electrodes give row 0.
                        NoDIPdata = System.Math.Abs(ElNo(j + 2) - ElNo(1)) - 1
                        ' The column is the first electrode's step count from ElStart, e.g.
                        ' ElNo(0)=7, ElStart=1, ElInc=2 gives column 3.
                        DCdiv = System.Math.Abs((ElNo(0) - P.ElStart) \ P.ElInc)
                        ' With n = NoDIPdata+1, the factor is π·n(n+1)(n+2)·spacing; NoDIPdata=0
                        ' and spacing 5 give π·1·2·3·5 ≈ 94.2.
                        DC = System.Math.PI * (NoDIPdata + 1) * (NoDIPdata + 2) * (NoDIPdata + 3) * P.Elspacing
                        j += 1
                        Rhoa01(NoDIPdata, DCdiv) = DC * DCV2(K)
                        Rhoa11(NoDIPdata, DCdiv) = DC * DCV2(K + 1)
                    End If
                Next
            Case 1
                j = 0
                For K = 0 To PredefinedValues.nCol - 4 Step 2
                    If ElNo(j + 2) > 0 Then
                        NoDIPdata = System.Math.Abs(ElNo(j + 2) - ElNo(1)) - 1
                        DCdiv = System.Math.Abs((ElNo(0) - P.ElStart) \ P.ElInc)
                        ' With NoDIPdata=2 and spacing 5, the factor is 2π·3·5 ≈ 94.2.
                        DC = 2 * System.Math.PI * (NoDIPdata + 1) * P.Elspacing
                        j += 1
                        Rhoa01(NoDIPdata, DCdiv) = DC * DCV2(K)
                        Rhoa11(NoDIPdata, DCdiv) = DC * DCV2(K + 1)

                    End If
                Next
            Case 2
                ' dipole-dipole array
                j = 0
                For K = 0 To PredefinedValues.nCol - 4 Step 2
                    If ElNo(j + 2) > 0 Then
                        NoDIPdata = System.Math.Abs(ElNo(j + 2) - ElNo(1)) - 1
                        DCdiv = System.Math.Abs((ElNo(0) - P.ElStart) \ P.ElInc)
                        ' use electrode no to calculate geometric factor
                        Dim d14 As Single = System.Math.Abs(ElNo(0) - ElNo(j + 2))
                        Dim d15 As Single = System.Math.Abs(ElNo(0) - ElNo(ElNo.GetUpperBound(0)))
                        Dim d24 As Single = System.Math.Abs(ElNo(1) - ElNo(j + 2))
                        Dim d25 As Single = System.Math.Abs(ElNo(1) - ElNo(ElNo.GetUpperBound(0)))

                        ' For ElNo(0)=1, ElNo(1)=2, receiver 4 and last entry 3: 1/3−1/2−1/2+1/1 =
                        ' 1/3, so GF = 6π·spacing.
                        Dim GF As Single = 2 * System.Math.PI * P.Elspacing /
                             (1 / d14 - 1 / d15 - 1 / d24 + 1 / d25)
                        Rhoa01(NoDIPdata, DCdiv) = GF * DCV2(K)
                        Rhoa11(NoDIPdata, DCdiv) = GF * DCV2(K + 1)
                        j += 1
                    End If
                Next
            ' Types 3 and 4 write nothing, so their arrays keep whatever they held.
            Case 3
                ' wenner array
            Case 4
                'collinear gradient
        End Select


    End Sub

    Public Sub WriteAprFile(fnjson As String)

        'write all opened data in R01 and R11 to .apr file

        Dim P As measureTask.ControlParameter = New measureTask.ControlParameter
        Dim fid1 As IO.StreamReader
        Dim ser As New Newtonsoft.Json.JsonSerializer()

        P = New measureTask.ControlParameter
        ' Here fnjson is opened as given, without the DCDataDir prefix used by DCraw2apr.
        fid1 = New IO.StreamReader(fnjson)

        Dim Socn As Object = ser.Deserialize(fid1, P.GetType)
        P = If(Socn Is Nothing, New measureTask.ControlParameter, DirectCast(Socn, measureTask.ControlParameter))
        fid1.Close()

        WriteAprFile(PredefinedValues.Rhoa01, PredefinedValues.Rhoa11, P, Mainform._basicsetting.SiteName, Mainform._basicsetting.LineName)

    End Sub

    Public Sub WriteAprFile(ByRef R01(,) As Single, ByRef R11(,) As Single, ByRef P As measureTask.ControlParameter, Area As String, Line As String)


        'write all opened data in R01 and R11 to .apr file
        Dim i As Integer, j As Integer
        Dim fname1 As String, fname2 As String

        ' Rhoa01 goes to the -x01 file and Rhoa11 to the -x11 file, with identical headers.
        fname1 = Mainform.DirStruct.DCProcessedDir & P.FileNameBase & "-x01.apr"
        fname2 = Mainform.DirStruct.DCProcessedDir & P.FileNameBase & "-x11.apr"
        Dim Fid1 As IO.StreamWriter, Fid2 As IO.StreamWriter

        Dim nD = (P.ElEnd - P.ElStart) \ P.ElInc + 1
        ' K1 is the first electrode's position along the line: ElStart=3 with spacing 5 gives 10.
        Dim K1 As Integer = (P.ElStart - 1) * P.Elspacing
        Dim K2 As Integer = P.Elspacing


        Try
            ' Deleting first makes each run replace the files rather than append.
            IO.File.Delete(fname1)
            IO.File.Delete(fname2)
            Fid1 = IO.File.CreateText(fname1)
            Fid2 = IO.File.CreateText(fname2)

            Fid1.WriteLine("V4")
            Fid2.WriteLine("V4")
            Fid1.WriteLine("1")
            Fid2.WriteLine("1")
            Fid1.WriteLine(PredefinedValues.arraytypeNoDipro(P.Arraytype).ToString)     'array type
            Fid2.WriteLine(PredefinedValues.arraytypeNoDipro(P.Arraytype).ToString)     'array type
            Fid1.WriteLine(Area)     'area
            Fid2.WriteLine(Area)     'area
            Fid1.WriteLine(Line)     'line
            Fid2.WriteLine(Line)     'line
            'number of Vps
            Fid1.WriteLine("{0}    {1}     0", P.MaxN, (nD - PredefinedValues.dataNoN1m(P.Arraytype)))
            Fid2.WriteLine("{0}    {1}     0", P.MaxN, (nD - PredefinedValues.dataNoN1m(P.Arraytype)))
            For i = 0 To P.MaxN - 1
                ' Each deeper level has one fewer reading, so 37 columns give 37, 36, … values per
                ' row.
                For j = 0 To nD - PredefinedValues.dataNoN1m(P.Arraytype) - 1 - i
                    ' "F1" formats with the current culture, so the decimal separator follows
                    ' machine settings.
                    Fid1.Write(R01(i, j).ToString("F1") & "  ") '--> scrap the arrray from 
                    Fid2.Write(R11(i, j).ToString("F1") & "  ")   '--> printed them out 
                    ' A line break follows every tenth value, and another ends each level.
                    If j Mod 10 = 9 Then Fid1.Write(Chr(13) & Chr(10)) : Fid2.Write(Chr(13) & Chr(10))
                Next j
                Fid1.Write(Chr(13) & Chr(10))
                Fid2.Write(Chr(13) & Chr(10))
            Next i

            Fid1.WriteLine("{0}    {1} ", K1, K2)
            Fid2.WriteLine("{0}    {1} ", K1, K2)
            ' lIne Direction
            Fid1.WriteLine("Line Direction")
            Fid2.WriteLine("Line Direction")
            Fid1.WriteLine(P.Elspacing.ToString)
            Fid2.WriteLine(P.Elspacing.ToString)

            Fid1.WriteLine("Apprent resistivity file for DIPRO")
            Fid2.WriteLine("Apprent resistivity file for DIPRO")
            Fid1.WriteLine("Created by cRho system")
            Fid2.WriteLine("Created by cRho system")
            Fid1.Close()
            Fid2.Close()

        Catch e As Exception
            ' Opening with FileShare.None fails while a writer still holds the file, and that
            ' failure triggers the close; the original exception is not passed on to the caller.
            Try
                Using stream1 As New IO.FileStream(fname1, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
                End Using
            Catch exception1 As Exception
                ' The lock is this method's own writer, left open by the error
                Fid1?.Close()
            End Try

            Try
                Using stream2 As New IO.FileStream(fname2, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
                End Using
            Catch exception2 As Exception
                Fid2?.Close()
            End Try
        End Try

    End Sub


    ''' <summary>
    ''' Returns an nr×nc matrix of scaled samples in row-major file order, or Nothing when the file
    ''' is absent.
    ''' </summary>
    Private Function readBinaryFile(ByVal fileName As String, ByVal nr As Integer, ByVal nc As Integer, ByVal vcon() As Single) As Single(,)
        Dim BinList() As Integer
        Dim M(nr - 1, nc - 1) As Single
        If IO.File.Exists(fileName) Then
            Dim fs As New IO.FileStream(fileName, IO.FileMode.Open)
            Dim reader As New IO.BinaryReader(fs)
            fs.Position = 0
            Dim data() As Byte = reader.ReadBytes(CInt(fs.Length))
            ' Reversing each 4-byte group puts the little-endian file data into host order on
            ' big-endian machines.
            If BitConverter.IsLittleEndian = False Then
                For i As Integer = 0 To CInt(fs.Length - 1) Step 4
                    Array.Reverse(data, i, 4)
                Next
            End If

            BinList = BytesToIntegers(data)
            reader.Close()
            fs.Dispose()

            Dim K As Integer = 0
            ' A file holding fewer than nr·nc integers makes BinList(K) go out of range.
            For i = 0 To nr - 1
                For j = 0 To nc - 1
                    M(i, j) = BinList(K)
                    K += 1
                    ' Columns 1–20 alternate factors: odd columns use vcon(1) and even columns
                    ' vcon(0); column 0 stays unscaled, and columns 21 and 22 use vcon(2) and
                    ' vcon(3).
                    If j > 0 And j < 21 Then M(i, j) = M(i, j) * vcon(j Mod 2)
                    If j = 21 Then M(i, j) = M(i, j) * vcon(2)
                    If j = 22 Then M(i, j) = M(i, j) * vcon(3)
                Next
            Next
        Else
            ' Returning Nothing lets calAppRho skip the file.
            M = Nothing
        End If
        Return M
    End Function

    Private Function BytesToIntegers(ByVal bytes() As Byte) As Integer()
        Dim bytescount As Integer = 4
        ' A 10-byte input gives 10\4 − 1 = 1 as the upper bound, so two integers.
        Dim Integers(bytes.Length \ bytescount - 1) As Integer
        ' Pinning keeps the array at a fixed address while Marshal.Copy writes raw bytes into it.
        ' The bytes land in host order; trailing bytes short of a whole integer are left out.
        Dim pinnedArray As Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(Integers, Runtime.InteropServices.GCHandleType.Pinned)
        System.Runtime.InteropServices.Marshal.Copy(bytes, 0, pinnedArray.AddrOfPinnedObject, Integers.Length * bytescount)
        pinnedArray.Free()
        Return Integers
    End Function


End Module
