''' <summary>
''' Names, tables and shared state of the program. Tables read with the same index have the same
''' length; a cycle length is 4 x (on-time + off-time).
''' </summary>
Public Module PredefinedValues
    ' File and folder names under the home folder
    Public Basicjson As String = "Basic.json"
    Public DCJson As String = "DCwork.json"
    Public IPJson As String = "IPwork.json"
    Public DCControlJson As String = "DCcontrol.json"
    Public IPControlJson As String = "IPcontrol.json"
    Public sbJson As String = "SwitchBox.json"
    Public JSONDir As String = "JSON"
    Public DCDataDir As String = "DataDC"
    Public IPDataDir As String = "DataIP"
    Public SPDataDir As String = "DataSP"
    Public TestElDataDir As String = "DataTestEl"
    Public TestADCDataDir As String = "DataTestADC"
    Public ExeDir As String = "bin"
    Public TopDirName As String = "cRho"
    ''' <summary>
    ''' DirectorySeparatorChar is a Char, converted here to a one-character string, so paths are
    ''' joined with "\" on Windows and "/" on Unix-like systems.
    ''' </summary>
    Public dirdeli As String = IO.Path.DirectorySeparatorChar

    ' Schedule tab tables, indexed by the task's choice
    Public arraytypename As String() = {"Dipole-Dipole", "MPP", "Gradient", "3D Wenner", "3D Wenner1.5"}
    Public mux As Integer() = {0, 1, 2, 3, 4}
    Public dataNoN1m As Integer() = {3, 3, 3, 3, 3}
    Public arraytypeNoDipro As Integer() = {3, 1, 2, 0, 0}
    Public dcOntime As Integer() = {50, 100, 150, 250, 500, 1000}
    Public dcOfftime As Integer() = {50, 100, 150, 250, 500, 1000}
    ''' <summary>
    ''' Worked from the cycle rule: 50 ms on plus 50 ms off is 100 ms, times 4 gives 0.4 s; the 1000
    ''' ms pair gives 4 x 2000 ms = 8.0 s.
    ''' </summary>
    Public cyclelenvalsDC As Single() = {0.4, 0.8, 1.2, 2.0, 4.0, 8.0}
    Public ipOntime As Integer() = {1000, 2000}
    Public ipOfftime As Integer() = {1000, 2000}
    ''' <summary>
    ''' 1000 + 1000 ms times 4 is 8.0 s, and 2000 + 2000 ms times 4 is 16.0 s.
    ''' </summary>
    Public cyclelenvalsIP As Single() = {8.0, 16.0}
    Public cyclelenvalsSP As Single() = {1.0}
    Public maxVvals As Integer() = {50, 100, 200, 400}
    Public maxIvals As Integer() = {50, 100, 200, 500}
    Public intervalRange As Integer() = {5, 10, 15, 20, 30, 60, 120, 180, 360, 720, 1440, 2880}

    ' IP windows per IP on-time (ms from the start of the off-time)
    Public ipTimeIndex As Integer = 0
    ''' <summary>
    ''' Each row spans the first window's start to the last window's end in ipParam2, so row 0 runs
    ''' from 20 to 980 ms and stays inside its 1000 ms off-time.
    ''' </summary>
    Public ipParam2MinMax As Single(,) = {{20, 980}, {20, 1980}}
    ''' <summary>
    ''' Four windows per on-time, each starting where the one before ends, e.g. 20-100, 100-300,
    ''' 300-600, 600-980 ms.
    ''' </summary>
    Public ipParam2 As Single(,,) = {{{20, 100}, {100, 300}, {300, 600}, {600, 980}},
                                     {{20, 200}, {200, 600}, {600, 1200}, {1200, 1980}}}
    Public M_R2N As Single(,) = {{1, 1}, {1, 1}, {1, 1}, {1, 1}}
    ''' <summary>
    ''' Arrays are reference types, so ipParam and ipParam2 name the same array, and a change to an
    ''' element through either name shows through both.
    ''' </summary>
    Public ipParam As Single(,,) = ipParam2

    ' Schedule
    Public interval As Integer = 5
    Public timeSpan As Integer = 240
    Public timeGap As Long = 2000
    Public SpawnBefore As Integer = 30
    Public IntervalBetweenSubJobs As Integer = 30
    Public IPtimedoubling As Integer = 2
    ''' <summary>
    ''' Evaluated once, when the module is first used, so the start time lies ten years after that
    ''' moment.
    ''' </summary>
    Public StartTime As Date = Date.Now.AddYears(10)
    Public EndTime As Date
    Public DoSpawn As Boolean = False
    Public SpawnMany As Boolean = False
    Public Overlapped As Boolean = False
    Public ID As Integer = 0

    ' Hardware
    Public nCol As Integer = 13
    Public g01 As Double = 1.430511474609375E-06
    ''' <summary>
    ''' Each element is a Double product narrowed to Single, so it keeps less precision than g01.
    ''' </summary>
    Public vcon As Single() = {g01, g01, g01 * 50.0, g01 * 2}
    Public current_offset As Single = 0
    Public nshift As Integer = 0
    Public powerLineFreq As Integer = 60
    Public relay2023 As Boolean = False
    Public maxSB As Integer = 8
    Public maxGroup As Integer = 4

    ' Results of the processing
    Public Rhoa01, Rhoa11, R01, R11 As Single(,)
    Public Mg As Single(,,)
    Public Ra01, Ra11, Mg_A, Mg_S, Mg_L, Mg_C As List(Of Pointvalue)
    Public ContactResis As Single
    Public ADCCheck As Single()

    ' Display
    Public rhoRange As Integer() = {1, 2, 5, 10, 20, 50, 100, 200, 500, 1000, 2000, 5000, 10000}
    Public iaprmin As Integer = 0
    Public iaprmax As Integer = 10
    Public imodmin As Integer = 0
    Public imodmax As Integer = 10
    ''' <summary>
    ''' In .NET custom formats "/" is replaced by the current culture's date separator, so the text
    ''' shown can differ between machines.
    ''' </summary>
    Public DateFormat As String = "yyyy/MM/dd HH:mm"
    Public DateFormat2 As String = "yyyy/MM/dd HH:mm:ss"
    Public MaxLines As Integer = 1000
    Public mainTitle As String = "cRho v4.0 "
    Public hideTabDC As Boolean = False
    Public hideTabIP As Boolean = True
    Public hideTabSP As Boolean = True
    Public hideCMtab As Boolean = False

    ' Controller protocol state
    Public _msgComm As New Mainform.MsgComm("")
    Public CurrentJobType As String = ""
    Public CheckTimeout As Boolean = False
    Public AskInterval As Integer = 0
    Public AskIntervalDef As Integer = 10

    ' True sends Measure Once and the tests to scripts outside this program
    Public Simul As Boolean = False
End Module
