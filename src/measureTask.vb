Option Compare Text

Imports Newtonsoft.Json

''' <summary>
''' Holds one measurement job. mParam holds the job's settings and generated command tables. cParam
''' is the set handed on for control; ResetControlParameter fills it from mParam, and the test
''' builders write straight into it.
''' </summary>
Public Class measureTask

    Structure ControlParameter
        Public TaskType As String 'DC IP SpectralIP
        Public Arraytype As Integer
        Public MUX As Integer

        Public ElStart As Integer
        Public ElEnd As Integer
        Public ElInc As Integer
        Public Elspacing As Single 'distance between electrode in unit

        Public JSONDir As String
        Public DataDir As String
        Public FileNameBase As String
        Public MaxN As Integer
        Public NoAdChUse As Integer ' number of voltage measurementcould be less than Maxn+1
        Public CycleLenval As Single 'stimulation time period seconds
        Public OnTime As Integer 'on time in millisecond
        Public OffTime As Integer
        Public IpMode As Integer 'ip time gate 
        Public NoStack As Integer 'number of repeats for each command
        Public MaxVval As Integer
        Public MaxIval As Integer
        Public Vdly As Integer 'delay time for voltage measurement
        Public Mdly As Integer 'delay time for micro environment voltage measurement
        Public Tw As Integer() 'integration gate for Spectral Ip.


        Public NoCmd As Integer ' total number of commands including mear electrode voltage bo be asked in ADC0 and ADC1 - 2?
        Public Cmds As Integer(,) ' commands for 2d ERT: first two columns for current electrode pairs, folllowing columns are for voltage electrode
        Public NoTestCmds As Integer
        Public TestCmds As Integer(,) ' commands to test current electrodes 
        Public DoElectrodeTest As Boolean
        Public NoTestADCCmds As Integer
        Public TestADCCmds As Integer(,) ' commands to test current electrodes 
        Public DoADCTest As Boolean
        Public electrodes As Integer() ' electrode numbers correspinding to array: all electrode with 1, 2, 3, ... Nel

        Public relay2023 As Boolean

    End Structure

    Public Structure MeasureParameter
        Public TaskType As String 'DC IP SpectralIP
        Public JSONDir As String
        Public DataDir As String
        Public FileNameBase As String
        Public OnOff As Boolean
        Public TestOnOff As Boolean

        Public Arraytype As Integer
        Public MUX As Integer

        Public Elspacing As Single 'distance between electrode in unit

        Public MaxN As Integer
        Public NoAdChUse As Integer ' number of voltage measurementcould be less than Maxn+1
        Public NoStack As Integer 'number of repeats for each command

        Public CycleLen As Integer
        Public CycleLenVal As Single
        Public OnTime As Integer 'on time in millisecode
        Public OffTime As Integer
        Public MaxV As Integer
        Public MaxVval As Integer
        Public MaxI As Integer
        Public MaxIval As Integer
        Public ErrorLimit As Integer


        Public ElStart As Integer
        Public ElEnd As Integer
        Public ElInc As Integer

        Public electrodes As Integer() ' electrode numbers correspinding to array: all electrode with 1, 2, 3, ... Nel

        Public NoCmd As Integer ' total number of commands including mear electrode voltage bo be asked in ADC0 and ADC1 - 2?
        Public Cmds As Integer(,) ' commands for 2d ERT: first two columns for current electrodes, folllowing cvolumnf for voltage elecrodes
        Public Cmd1 As Integer(,) 'commands for each Ip (and Dc?) 
        Public NoCh As Integer() 'number of channel to measure at each 


        Public Interval As Integer 'measuring interval (minutes)
        Public EndDate As DateTime
        Public StartDate As DateTime
        Public JST As DateTime

        Public EstTime As Integer

        Public SBGroup As Integer

        Public calV As Single()
        Public calC As Single

        Public relay2023 As Boolean

    End Structure

    ''' <summary>
    ''' mParam is what SubJobList serialises to JSON. Both fields are structures, so copying them
    ''' copies the scalars, but array members (Cmds, electrodes, NoCh) stay shared references.
    ''' </summary>
    Public mParam As MeasureParameter
    Public cParam As ControlParameter

    Sub New(ByVal tasktype As String)
        'constructor

        mParam.TaskType = tasktype

        Call InitMparam()

    End Sub

    ''' <summary>
    ''' Leaves every field at its default. DeepCopy's New constraint needs this public parameterless
    ''' constructor.
    ''' </summary>
    Sub New()
        'overload constructor

    End Sub

    Private Sub InitMparam()
        ' set default values for mparam

        'array type and corresponding mux
        mParam.Arraytype = 0
        ' Arraytype, MaxV, MaxI and CycleLen are indices into PredefinedValues tables and must
        ' stay within those tables' bounds.
        mParam.MUX = PredefinedValues.mux(mParam.Arraytype)

        mParam.NoAdChUse = 10
        mParam.MaxV = 2
        mParam.MaxI = 2
        mParam.MaxVval = PredefinedValues.maxVvals(mParam.MaxV)
        mParam.MaxIval = PredefinedValues.maxIvals(mParam.MaxI)

        mParam.SBGroup = 0

        'cycle length and corresponding on- and offtimes in uni of millisecond
        Select Case mParam.TaskType
            ' With Option Compare Text these string comparisons ignore case, so "dc" also matches
            ' "DC".
            Case "DC"
                mParam.CycleLen = 4
                mParam.CycleLenVal = PredefinedValues.cyclelenvalsDC(mParam.CycleLen)
            Case "IP"
                mParam.CycleLen = 0
                mParam.CycleLenVal = PredefinedValues.cyclelenvalsIP(mParam.CycleLen)

                Call ResetIPparam()

            ' ResetOnOffTime only handles DC and IP, so for SP OnTime and OffTime keep whatever
            ' they held, 0 on a fresh task.
            Case "SP" ' time for dc is on /off seperately
                mParam.CycleLen = 0
                mParam.CycleLenVal = PredefinedValues.cyclelenvalsSP(mParam.CycleLen)

        End Select

        mParam.MaxN = 10
        mParam.Elspacing = 5.0F
        mParam.NoStack = 1 'stacking

        mParam.ErrorLimit = 5 ' repeat number of errortype erro before stopping task 

        mParam.Interval = PredefinedValues.interval ' timer interval
        mParam.EstTime = 0

        mParam.ElInc = 1

        ' Must run after the Select above, because the on and off times are looked up by CycleLen.
        Call ResetOnOffTime()

        mParam.TestOnOff = False
        mParam.relay2023 = PredefinedValues.relay2023

    End Sub

    Public Sub ResetIPparam()

    End Sub

    Public Sub ResetOnOffTime()

        If mParam.TaskType = "DC" Then
            mParam.OnTime = PredefinedValues.dcOntime(mParam.CycleLen)
            mParam.OffTime = PredefinedValues.dcOfftime(mParam.CycleLen)
        ElseIf mParam.TaskType = "IP" Then
            mParam.OnTime = PredefinedValues.ipOntime(mParam.CycleLen)
            mParam.OffTime = PredefinedValues.ipOfftime(mParam.CycleLen)
        End If

    End Sub

    ''' <summary>
    ''' Each command costs its cycle times the stack count plus a fixed 4 that is not stacked. For
    ''' example, CycleLenVal 2, NoStack 3 and NoCmd 30 give (6 + 4) * 30 = 300. The Single result is
    ''' rounded into an Integer.
    ''' </summary>
    Public Sub EstimateTime()
        'estimate time for scheduling 

        mParam.EstTime = ((mParam.CycleLenVal * mParam.NoStack + 4) * mParam.NoCmd)

    End Sub

    ''' <summary>
    ''' Array assignments here share references. Each MakeCmd ReDims mParam.Cmds into a new array,
    ''' so cParam keeps the old table until this is called again. Fields not listed here (Tw,
    ''' IpMode, Vdly, Mdly, the test tables) are left unchanged.
    ''' </summary>
    Public Sub ResetControlParameter()

        cParam.TaskType = mParam.TaskType
        cParam.JSONDir = mParam.JSONDir
        cParam.DataDir = mParam.DataDir
        cParam.FileNameBase = mParam.FileNameBase

        cParam.MaxN = mParam.MaxN
        cParam.CycleLenval = mParam.CycleLenVal
        cParam.MaxVval = mParam.MaxVval
        cParam.MaxIval = mParam.MaxIval
        cParam.OnTime = mParam.OnTime
        cParam.OffTime = mParam.OffTime
        cParam.NoStack = mParam.NoStack

        cParam.NoCmd = mParam.NoCmd
        cParam.Cmds = mParam.Cmds
        cParam.NoAdChUse = mParam.NoAdChUse
        cParam.Arraytype = mParam.Arraytype

        cParam.ElStart = mParam.ElStart
        cParam.ElEnd = mParam.ElEnd
        cParam.ElInc = mParam.ElInc
        cParam.Elspacing = mParam.Elspacing
        cParam.electrodes = mParam.electrodes

        cParam.MUX = mParam.MUX

        cParam.relay2023 = mParam.relay2023

    End Sub

    Public Sub ResetStartDate()
        ' DateDiff counts whole minutes, so StartDate only advances while at least one full minute
        ' remains before EndDate. The step can carry it past EndDate.
        If DateDiff(DateInterval.Minute, mParam.StartDate, mParam.EndDate) > 0 Then
            mParam.StartDate = mParam.StartDate.AddMinutes(PredefinedValues.timeSpan)
        End If
    End Sub

    Public Sub SetFileNameBase(ByVal str As String)
        mParam.FileNameBase = str
    End Sub

    Public Sub SetJST(ByVal _d As DateTime)
        mParam.JST = _d
    End Sub


    Public Sub CopyDirStructure(ByVal _json As String, ByVal _datadir As String)
        mParam.JSONDir = _json
        mParam.DataDir = _datadir
    End Sub

    Public Sub MakeCmdSP(ByVal nEl As Integer, ByRef relay2 As Integer())
        'nel: number of electrodes in command, 

        Dim NoAdChUse As Integer 'number of additional channels with value not equal to negative or current pair number
        Dim mmM As Integer
        ' "/" yields a Double and Convert.ToInt32 rounds half to even. nEl 25 with MaxN 10 gives
        ' 2.4 -> 2 (rows 0 to 2); nEl 16 gives 1.5 -> 2.
        mmM = Convert.ToInt32((nEl - 1) / mParam.MaxN)
        ReDim mParam.Cmd1(mmM, mParam.MaxN + 1 + 1)
        ReDim mParam.NoCh(mmM)


        Dim i As Integer
        Dim j As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer

        For i = 0 To mmM
            mParam.Cmd1(i, 0) = 0
            mParam.Cmd1(i, 1) = 0

            j = 0
            ' Each row takes electrodes i*MaxN through (i+1)*MaxN inclusive. The last electrode of
            ' one row is therefore also the first of the next, so no dipole is lost at the
            ' boundary.
            i1 = i * mParam.MaxN
            i2 = Math.Min((i + 1) * mParam.MaxN, nEl - 1)

            For i3 = i1 To i2
                mParam.Cmd1(i, i3 - i1 + 2) = relay2(i3)
                j = j + 1
            Next

            ' NoCh counts dipoles, one fewer than the electrodes copied. For example, 11
            ' electrodes give 10.
            mParam.NoCh(i) = j - 1
        Next


        'make query in accordance with stacking number--------------------

        NoAdChUse = 0

        For i = 0 To mmM
            ' Each row is split into ceil(NoCh / NoAdChUse) commands. For example, NoCh 10 with
            ' NoAdChUse 4 gives 3. NoAdChUse must be above 0.
            NoAdChUse = NoAdChUse + Math.Ceiling(mParam.NoCh(i) / mParam.NoAdChUse)
        Next

        ReDim mParam.Cmds(NoAdChUse - 1, mParam.NoAdChUse + 1 + 1)


        Dim i0 As Integer
        i0 = 0
        Dim i5 As Integer
        i5 = 0

        mParam.NoCmd = 0

        For i = 0 To mmM
            For j = 0 To (Math.Ceiling(mParam.NoCh(i) / mParam.NoAdChUse) - 1)
                'loop over necessary number of commands to accomadate all voltage measurements, each row in cmd is a command

                'transfer all avairable current electrode pairs from mlcmd to correct the cmd to 

                mParam.Cmds(i5, 0) = mParam.Cmd1(i, 0)
                mParam.Cmds(i5, 1) = mParam.Cmd1(i, 1)

                i1 = i0 + 2
                ' A chunk copies NoAdChUse + 1 electrodes, that is NoAdChUse dipoles, and the next
                ' chunk starts on the last electrode again. With NoCh 10 and NoAdChUse 4, the
                ' chunks use Cmd1 columns 2-6, 6-10 and 10-12. Unfilled columns stay 0 from the
                ' ReDim.
                i2 = Math.Min(mParam.NoAdChUse + i0 + 2, mParam.NoCh(i) + 2)

                For i3 = i1 To i2
                    mParam.Cmds(i5, i3 - i0) = mParam.Cmd1(i, i3)

                Next

                'increment loop variables 

                mParam.NoCmd += 1
                i0 = i0 + mParam.NoAdChUse
                i5 = i5 + 1

                ' The last chunk of a row always pushes i0 to NoCh or beyond, so every row starts
                ' at offset 0.
                If i0 >= mParam.NoCh(i) Then i0 = 0
            Next
        Next

    End Sub

    Public Sub MakeCmdTestADC(ByVal c1 As Integer, ByVal c2 As Integer, ByVal p1 As Integer, ByVal p2 As Integer)

        ' A single 13-column row: the current pair in columns 0 and 1, then p1 in every even
        ' column and p2 in every odd column from 2 to 12.
        cParam.NoTestADCCmds = 1
        Dim i2 As Integer = 12
        ReDim cParam.TestADCCmds(cParam.NoTestADCCmds - 1, i2)

        For i = 0 To cParam.NoTestADCCmds - 1

            cParam.TestADCCmds(i, 0) = c1
            cParam.TestADCCmds(i, 1) = c2

            For j = 2 To i2
                If j Mod 2 = 0 Then
                    cParam.TestADCCmds(i, j) = p1
                Else
                    cParam.TestADCCmds(i, j) = p2
                End If
            Next

        Next

    End Sub

    ''' <summary>
    ''' One test command per adjacent pair along relay2, with the voltage columns set to 0. nEl 5
    ''' gives 4 commands; nEl must be at least 2 for any command.
    ''' </summary>
    Public Sub MakeCmdTest(ByVal nEl As Integer, ByRef relay2 As Integer())
        Dim nC As Integer
        nC = nEl - 1
        ReDim cParam.TestCmds(nC - 1, 3)
        cParam.NoTestCmds = nC

        For i = 0 To nC - 1
            cParam.TestCmds(i, 0) = relay2(i)
            cParam.TestCmds(i, 1) = relay2(i + 1)
            cParam.TestCmds(i, 2) = 0
            cParam.TestCmds(i, 3) = 0
        Next

    End Sub


    'make commands based on IP,SP or DC
    'put current electrodes pair and their reference electrodes at the top of relay2 and then put voltage electrode (and reference 1)
    Public Sub MakeCmd(ByRef SB As Mainform.switchBox, ByVal nRelay As Integer, ByVal LL As String)
        Dim noSB As Integer
        Dim relayNo As Integer(,)
        Dim GroupID As Integer()
        noSB = SB.noSB
        relayNo = SB.relayNo
        GroupID = SB.GroupID

        Dim i As Integer
        Dim j As Integer
        Dim relay2 As Integer()
        Dim relay As Integer()


        Dim nEl As Integer
        Dim eln As Integer
        Dim eld As Integer

        'count the total number of electrodes
        nEl = 0
        For i = 0 To noSB - 1
            ' Each switch box carries up to two relay ranges, in columns 0-1 and 2-3. A range
            ' counts only when its start is above 0. For example, (1,16) and (32,17) give 16 + 16
            ' = 32.
            If relayNo(i, 0) > 0 Then nEl = nEl + Math.Abs(relayNo(i, 0) - relayNo(i, 1)) + 1
            If relayNo(i, 2) > 0 Then nEl = nEl + Math.Abs(relayNo(i, 2) - relayNo(i, 3)) + 1
        Next

        Debug.WriteLine(" ==== call from " + LL)
        Debug.WriteLine(String.Format(" MakeCmd : mParam.ElStart Elend Elinc = {0} {1} {2}", mParam.ElStart, mParam.ElEnd, mParam.ElInc))
        Debug.WriteLine(String.Format(" MakeCmd : nEl from SB = {0}", nEl))
        ReDim relay(nEl - 1)
        ' Maps relay number to its 1-based position in relay. It is sized nRelay + 1, so relay
        ' numbers must not exceed nRelay. A relay listed twice keeps its later position.
        ReDim mParam.electrodes(nRelay)

        eln = 0

        For i = 0 To noSB - 1
            If relayNo(i, 0) > 0 Then ' make successful vector of index
                'increasing or decreaing? 

                eld = 1
                If relayNo(i, 0) > relayNo(i, 1) Then eld = -1

                ' Ranges may run downwards; eld keeps the relay order exactly as the switch box
                ' lists it.
                For j = relayNo(i, 0) To relayNo(i, 1) Step eld
                    relay(eln) = j
                    mParam.electrodes(j) = eln + 1
                    eln = eln + 1
                Next
            End If

            If relayNo(i, 2) > 0 Then

                eld = 1
                If relayNo(i, 2) > relayNo(i, 3) Then eld = -1

                For j = relayNo(i, 2) To relayNo(i, 3) Step eld ' make current electrode pairs
                    relay(eln) = j
                    mParam.electrodes(j) = eln + 1
                    eln = eln + 1
                Next
            End If

        Next

        eln = 0

        ' Int floors. ElStart 1, ElEnd 32 and ElInc 2 give Int(15.5) + 1 = 16 positions: 1, 3,
        ' ..., 31.
        nEl = Int((mParam.ElEnd - mParam.ElStart) / mParam.ElInc) + 1

        Debug.WriteLine(String.Format(" MakeCmd : nEl from mParam = {0}", nEl))
        ReDim relay2(nEl - 1)

        For i = mParam.ElStart To mParam.ElEnd Step mParam.ElInc
            ' ElStart is 1-based into relay, and ElEnd must not exceed the electrode count found
            ' above.
            relay2(eln) = relay(i - 1)
            eln = eln + 1
        Next

        Call MakeCmdTest(nEl, relay2)

        Select Case mParam.Arraytype
            Case 0 '"2D dipole-dipole"
                Call makeDPDPcommand(nEl, relay2)
            Case 1 '"MPP"
                Call makeMPPcommand(nEl, relay2)
            Case 2 '"2DwenderGradient"
                Call makeMPPcommand(nEl, relay2)
            Case 3 '"3Dwender"
            Case 4 '"3Dwender1.5"
        End Select

    End Sub

    ''' <summary>
    ''' Dipole-dipole: row i injects on electrodes i and i+1 and measures dipoles on up to MaxN + 1
    ''' electrodes after them.
    ''' </summary>
    Private Sub makeDPDPcommand(ByVal nEl As Integer, ByRef relay2 As Integer())

        ' this transfers all information in SB to each command wihout any checking if the mnumber is larger than any threshold or not 

        ReDim mParam.Cmd1(nEl - 3 - 1, mParam.MaxN + 1 + 1) 'command with no zero : additional channel, if 0 then channel is ignored
        '.. in query, zero are replaced by the ref ch which is current electrode of current ..

        ReDim mParam.NoCh(nEl - 3 - 1)

        Dim i As Integer
        Dim j As Integer
        Dim i1 As Integer
        Dim i2 As Integer
        Dim i3 As Integer

        ' nEl - 3 rows. The last row, i = nEl - 4, has exactly one potential dipole (nEl - 2, nEl
        ' - 1), so nEl must be at least 4.
        For i = 0 To nEl - 3 - 1

            mParam.Cmd1(i, 0) = relay2(i + 0)
            mParam.Cmd1(i, 1) = relay2(i + 1)

            j = 0
            i1 = i + 2
            ' For nEl 16 and MaxN 10, row 0 measures on 2..12 (NoCh 10) and row 12 measures on
            ' 14..15 (NoCh 1).
            i2 = Math.Min(i + mParam.MaxN + 2, nEl - 1)

            For i3 = i1 To i2
                mParam.Cmd1(i, i3 - i) = relay2(i3)
                j = j + 1
            Next

            mParam.NoCh(i) = j - 1
        Next


        'make query in accordance with stacking number--------------------

        Dim NoAdChUse As Integer 'number of additional channels with value not equal to negative or current pair number

        NoAdChUse = 0

        For i = 0 To nEl - 3 - 1
            NoAdChUse = NoAdChUse + Math.Ceiling(mParam.NoCh(i) / mParam.NoAdChUse)
        Next

        ReDim mParam.Cmds(NoAdChUse - 1, mParam.NoAdChUse + 1 + 1)

        Dim i0 As Integer
        Dim i5 As Integer


        i0 = 0
        i5 = 0
        mParam.NoCmd = 0

        For i = 0 To nEl - 3 - 1
            For j = 0 To (Math.Ceiling(mParam.NoCh(i) / mParam.NoAdChUse) - 1)
                'loop over necessary number of commands to accomadate all voltage measurements, each row in cmd is a command

                'transfer all avairable current electrode pairs from mlcmd to correct the cmd to 

                mParam.Cmds(i5, 0) = mParam.Cmd1(i, 0)
                mParam.Cmds(i5, 1) = mParam.Cmd1(i, 1)

                i1 = i0 + 2
                ' The chunks overlap by one electrode, as in MakeCmdSP.
                i2 = Math.Min(mParam.NoAdChUse + i0 + 2, mParam.NoCh(i) + 2)

                For i3 = i1 To i2
                    mParam.Cmds(i5, i3 - i0) = mParam.Cmd1(i, i3)

                Next

                'increment loop variables 

                mParam.NoCmd += 1
                i0 = i0 + mParam.NoAdChUse
                i5 = i5 + 1

                If i0 >= mParam.NoCh(i) Then i0 = 0

            Next
        Next


    End Sub

    ''' <summary>
    ''' The first selected electrode is the fixed current electrode in every row, and the last
    ''' selected electrode is the common voltage reference.
    ''' </summary>
    Private Sub makeMPPcommand(ByVal nEl As Integer, ByRef relay2 As Integer())
        Dim i As Integer
        Dim i2 As Integer
        Dim j As Integer
        Dim i0 As Integer
        Dim i5 As Integer
        Dim i1 As Integer
        Dim i4 As Integer

        ReDim mParam.Cmd1(nEl - 3 - 1, mParam.MaxN + 1 + 1) 'command with no zero : additional channel, if 0 then channel is ignored
        '.. in query, zero are replaced by the ref ch which is current electrode of current ..

        ReDim mParam.NoCh(nEl - 3 - 1)

        For i = 0 To nEl - 3 - 1

            mParam.Cmd1(i, 0) = relay2(0)
            mParam.Cmd1(i, 1) = relay2(i + 1)

            j = 0

            i0 = i + 2
            ' The "- 1" keeps the reference electrode nEl - 1 out of the potential list. For nEl
            ' 16 and MaxN 10, row 0 measures 2..11.
            i1 = Math.Min(i + mParam.MaxN + 2, nEl - 1) - 1

            For i2 = i0 To i1
                mParam.Cmd1(i, i2 - i) = relay2(i2)
                j = j + 1
            Next

            ' The reference goes in the spare last column, which the potential columns (at most
            ' MaxN + 1) never reach.
            mParam.Cmd1(i, mParam.MaxN + 2) = relay2(nEl - 1)

            ' NoCh counts electrodes here, not dipoles, because each electrode is read against the
            ' reference.
            mParam.NoCh(i) = j

        Next

        If PredefinedValues.relay2023 Then

            Dim NoAdChUse As Integer 'number of additional channels with value not equal to negative or current pair number

            NoAdChUse = 0

            For i2 = 0 To nEl - 3 - 1
                NoAdChUse = NoAdChUse + Math.Ceiling(mParam.NoCh(i2) / mParam.NoAdChUse)
            Next


            ' Each potential takes two columns, the electrode and then the reference: columns 2,3
            ' for the first, 4,5 for the second, and so on.
            ReDim mParam.Cmds(NoAdChUse - 1, mParam.NoAdChUse * 2 + 1 + 1)

            i0 = 0
            i5 = 0
            mParam.NoCmd = 0

            For i2 = 0 To nEl - 3 - 1
                For j = 0 To (Math.Ceiling(mParam.NoCh(i2) / mParam.NoAdChUse) - 1)
                    'loop over necessary number of commands to accomadate all voltage measurements, each row in cmd is a command

                    'transfer all avairable current electrode pairs from mlcmd to correct the cmd to 

                    mParam.Cmds(i5, 0) = mParam.Cmd1(i2, 0)
                    mParam.Cmds(i5, 1) = mParam.Cmd1(i2, 1)

                    i1 = i0 + 2
                    i4 = Math.Min(mParam.NoAdChUse + i0 + 2, mParam.NoCh(i2) + 2) - 1

                    For i = i1 To i4
                        mParam.Cmds(i5, (i - i0 - 1) * 2) = mParam.Cmd1(i2, i)
                        mParam.Cmds(i5, (i - i0 - 1) * 2 + 1) = mParam.Cmd1(i2, (mParam.MaxN + 2))

                    Next


                    mParam.NoCmd += 1
                    i0 = i0 + mParam.NoAdChUse 'additional channel number
                    i5 = i5 + 1
                    'increment loop variables
                    If (i0 >= mParam.NoCh(i2)) Then
                        i0 = 0
                    End If

                Next
            Next
        Else 'has to bring back to 2porm: good when the command now rebuilt in the 2021 manner, but this should nbe fine

            Dim NoAdChUse As Integer 'number of additional channels with value not equal to negative or current pair number

            NoAdChUse = 0

            For i2 = 0 To nEl - 3 - 1
                NoAdChUse = NoAdChUse + Math.Ceiling(mParam.NoCh(i2) / mParam.NoAdChUse)
            Next


            ReDim mParam.Cmds(NoAdChUse - 1, mParam.NoAdChUse + 1 + 1)

            i0 = 0
            i5 = 0
            mParam.NoCmd = 0

            For i2 = 0 To nEl - 3 - 1
                For j = 0 To (Math.Ceiling(mParam.NoCh(i2) / mParam.NoAdChUse) - 1)
                    'loop over necessary number of commands to accomadate all voltage measurements, each row in cmd is a command

                    'transfer all avairable current electrode pairs from mlcmd to correct the cmd to 

                    mParam.Cmds(i5, 0) = mParam.Cmd1(i2, 0)
                    mParam.Cmds(i5, 1) = mParam.Cmd1(i2, 1)

                    i1 = i0 + 2
                    ' Chunks do not overlap here. With NoCh 10 and NoAdChUse 4, they take Cmd1
                    ' columns 2-5, 6-9 and 10-11, and the short chunk leaves zeros before the
                    ' reference column.
                    i4 = Math.Min(mParam.NoAdChUse + i0 + 2, mParam.NoCh(i2) + 2) - 1

                    For i = i1 To i4
                        mParam.Cmds(i5, (i - i0)) = mParam.Cmd1(i2, i)


                    Next

                    ' The reference is always written into the last column, even when the chunk is
                    ' short.
                    mParam.Cmds(i5, (mParam.NoAdChUse + 2)) = mParam.Cmd1(i2, (mParam.MaxN + 2))


                    mParam.NoCmd += 1
                    i0 = i0 + mParam.NoAdChUse 'additional channel number
                    i5 = i5 + 1
                    'increment loop variables
                    If (i0 >= mParam.NoCh(i2)) Then
                        i0 = 0
                    End If

                Next
            Next
        End If

    End Sub

End Class
