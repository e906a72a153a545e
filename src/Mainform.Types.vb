' Declares the records the main form passes around: measurement and inversion arrays, switch-box
' mappings, settings and folder names with defaults, job schedules and the text tokens of a
' command protocol. It also defines a UDP listener that blocks on one port and raises an event
' before each wait and after each datagram, a countdown that busy-waits while raising periodic
' updates, and a colour-range holder seeded from rhoRange. The structures are value types, but
' their array and List fields are references, so copies of a structure share the same arrays and
' lists. Option Compare Text makes string comparisons in this file ignore case.
Option Compare Text

Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every array and List field starts as Nothing, and every number as zero, until code elsewhere
    ''' sizes or creates it; the structure declares no constructor that does so.
    ''' </summary>
    Public Structure dcData
        Dim head01 As String
        Dim head02 As String
        Dim area As String
        Dim line As String
        Dim head03 As String
        Dim arrayType As Integer
        Dim head03_1 As Integer
        Dim head03_2 As Integer
        Dim R01(,) As Single
        Dim R11(,) As Single
        Dim Rhoa01(,) As Single
        Dim Rhoa11(,) As Single
        Dim Ra01 As List(Of Pointvalue)
        Dim Ra11 As List(Of Pointvalue)
        Dim sta0 As Integer
        Dim stainc As Integer
        Dim elspacing As Single
        Dim Rhoamin As Single
        Dim Rhoamax As Single
        Dim ft01 As String
        Dim ft02 As String
        Dim ft03 As String
        Dim ft04 As String
        Dim ft05 As String
        ''' <summary>
        ''' The three-dimensional arrays are declared without bounds, so they must be given
        ''' dimensions with ReDim or by assignment before they are indexed.
        ''' </summary>
        Dim Mg(,,) As Single
        Dim Mg_A As List(Of Pointvalue)
        Dim Mg_S As List(Of Pointvalue)
        Dim Mg_L As List(Of Pointvalue)
        Dim Mg_C As List(Of Pointvalue)
        Dim gMrmin As Single
        Dim gMrmax As Single
        Dim gMnmin As Single
        Dim gMnmax As Single
        Dim gMraw(,,) As Single
        Dim gMnor(,,) As Single
    End Structure
    Public Structure invData
        Dim InOutData(,) As Single
        Dim InvModel(,) As Single
        Dim misfit() As Single
    End Structure
    ''' <summary>
    ''' The two-dimensional relayNo, electrodeNo and flip arrays and the one-dimensional per-box
    ''' arrays stay Nothing until sized elsewhere; nothing here ties their bounds to noSB.
    ''' </summary>
    Public Structure switchBox
        Dim noSB As Integer
        Dim relayNo(,) As Integer
        Dim electrodeNo(,) As Integer
        Dim elStart As Integer
        Dim elEnd As Integer
        Dim flip(,) As Integer
        Dim nRelaysBox() As Integer
        Dim GroupID() As Integer
    End Structure
    Public Structure BasicSetting
        Dim MyIP As String
        Dim MyPort As Integer
        Dim ControllerIP As String
        Dim ControllerPort As Integer
        Dim GainSetting As Integer
        Dim nCols As Integer
        Dim interval As Integer
        Dim timeSpan As Integer
        Dim timeGap As Long
        Dim SpawnBefore As Integer
        Dim SiteName As String
        Dim LineName As String
        Dim SampleRate As Integer
        Dim NexcludeDC As Integer
        Dim CurrentSensingPolarity As Integer
        Dim v2cSlope As Single
        Dim CurrentSensorCenterV As Single
        Dim DoMedianFiltering As Boolean
        Dim FilterLength As Integer
        Dim runDCInversionAfterMeasureDone As Boolean
        Dim System_id As String
        Dim System_description As String
        Dim IMserver As Boolean
        Dim DataSync As Boolean
        Dim TSSync As Boolean
        Dim ServerAddr As String
        Dim ServerAccount As String
        Dim ServerPort As Integer
        Dim ServerChkInt As Integer
        Dim PingAddress As String
        Dim SystemList As List(Of String)
        ''' <summary>
        ''' Only this constructor fills in defaults; a BasicSetting made with New BasicSetting() or
        ''' left uninitialised has zero numbers, Nothing strings and a Nothing SystemList.
        ''' </summary>
        Sub New(ByVal _myip As String, ByVal _myport As Integer, ByVal _controllerip As String, ByVal _controllerport As Integer)
            MyIP = _myip
            MyPort = _myport
            ControllerIP = _controllerip
            ControllerPort = _controllerport

            GainSetting = 2024
            nCols = 13
            interval = 5
            timeSpan = 240
            timeGap = 2
            SpawnBefore = 30
            SiteName = "ThisSite"
            LineName = "ThisLine"

            ' ADC settings
            SampleRate = 2400
            NexcludeDC = 4
            CurrentSensingPolarity = 1
            v2cSlope = 1.0
            CurrentSensorCenterV = 0.0

            ' Signal Processig
            DoMedianFiltering = True
            FilterLength = 11
            runDCInversionAfterMeasureDone = False

            System_id = "local"
            System_description = ""

            IMserver = False
            DataSync = False
            TSSync = False
            ServerAddr = "0.0.0.0"
            ServerPort = 0
            ServerChkInt = 0
            PingAddress = "8.8.8.8"
            ' SystemList starts with one entry, the default System_id "local"; a later change to
            ' System_id does not update the list.
            SystemList = New List(Of String)
            SystemList.Add(System_id)
        End Sub
    End Structure
    Public Structure DirStructure
        Dim osVer As String
        Dim HomeDir As String
        Dim ExeDir As String
        Dim JSONDir As String
        Dim LogDir As String
        Dim IPDataDir As String
        Dim DCDataDir As String
        Dim SPDataDir As String
        Dim TestElDataDir As String
        Dim TestADCDataDir As String
        Dim DCProcessedDir As String
        Dim IPProcessedDir As String
        Dim SPProcessedDir As String
        Dim TestElProcessedDir As String
        Dim TestADCProcessedDir As String
        Dim RsyncSrcHome As String
        ''' <summary>
        ''' Declared without As, so the field is typed Object and holds whatever delimiter string
        ''' the constructor receives.
        ''' </summary>
        Dim dirdeli
        ''' <summary>
        ''' Only relative folder names are set; osVer, HomeDir and RsyncSrcHome stay Nothing, and
        ''' all five processed folders share the name "Processed", so they differ only by their
        ''' parent folder.
        ''' </summary>
        Sub New(ByVal _dirdeli As String)
            dirdeli = _dirdeli
            ExeDir = "bin"
            JSONDir = "JSON"
            LogDir = "Logs"
            IPDataDir = "DataIP"
            DCDataDir = "DataDC"
            SPDataDir = "DataSP"
            TestElDataDir = "DataTestEl"
            TestADCDataDir = "DataTestADC"
            DCProcessedDir = "Processed"
            IPProcessedDir = "Processed"
            SPProcessedDir = "Processed"
            TestElProcessedDir = "Processed"
            TestADCProcessedDir = "Processed"
        End Sub
    End Structure
    Public Structure timeCheck
        Dim d As DateTime
        Dim et As Integer
        Sub New(ByVal _d As DateTime, ByVal _et As Integer)
            d = _d
            et = _et
        End Sub
    End Structure
    Private Structure JobItem
        Dim id As Integer
        Dim data As String
        Dim subjobs As SubJobList
        Sub New(ByVal id_ As Integer, ByVal data_ As String, ByVal _subjobs As SubJobList)
            id = id_
            data = data_
            subjobs = _subjobs
        End Sub
    End Structure
    Public Structure JobSchedule
        Dim d1 As DateTime
        Dim d2 As DateTime
        Dim JobStartTime As List(Of DateTime)
        Dim incM As Integer
        ''' <summary>
        ''' JobStartTime starts empty; the constructor stores d1, d2 and incM but does not fill the
        ''' list from them.
        ''' </summary>
        Sub New(ByVal _d1 As DateTime, ByVal _d2 As DateTime, ByVal _incM As Integer)
            d1 = _d1
            d2 = _d2
            incM = _incM
            JobStartTime = New List(Of DateTime)
        End Sub
    End Structure
    Public Structure MsgComm
        Dim Ask As String
        Dim Wait As String
        Dim Ready As String
        Dim Busy As String
        Dim Fail As String
        Dim DCDone As String
        Dim IPDONE As String
        Dim SPDONE As String
        Dim TestElDONE As String
        Dim TestADCDONE As String
        Dim DCstart As String
        Dim DCstartOK As String
        Dim DCstartFail As String
        Dim IPstart As String
        Dim IPstartOK As String
        Dim IPstartFail As String
        Dim SPstart As String
        Dim SPstartOK As String
        Dim SPstartFail As String
        Dim TestElstart As String
        Dim TestElstartOK As String
        Dim TestElstartFail As String
        Dim TestADCstart As String
        Dim TestADCstartOK As String
        Dim TestADCstartFail As String
        Dim SystemReset As String
        ''' <summary>
        ''' Every token is fixed upper-case text; SystemReset goes out as "QUIT" rather than a name
        ''' based on its field.
        ''' </summary>
        Sub New(ByVal str As String)
            Ask = "STATUS"
            Wait = "WAIT"
            Ready = "READY"
            Busy = "BUSY"
            Fail = "FAIL"
            DCDone = "DCDONE"
            IPDONE = "IPDONE"
            SPDONE = "SPDONE"
            TestElstart = "TESTELSTART"
            TestElDONE = "TESTELDONE"
            TestElstartOK = "TESTELSTARTOK"
            TestElstartFail = "TESTELSTARTFAIL"
            TestADCstart = "TESTADCSTART"
            TestADCDONE = "TESTADCDONE"
            TestADCstartOK = "TESTADCSTARTOK"
            TestADCstartFail = "TESTADCSTARTFAIL"
            DCstart = "DCSTART"
            DCstartOK = "DCSTARTOK"
            DCstartFail = "DCSTARTFAIL"
            IPstart = "IPSTART"
            IPstartOK = "IPSTARTOK"
            IPstartFail = "IPSTARTFAIL"
            SPstart = "SPSTART"
            SPstartOK = "SPSTARTOK"
            SPstartFail = "SPSTARTFAIL"
            SystemReset = "QUIT"
        End Sub
    End Structure

    ''' <summary>
    ''' Runs one blocking receive loop per StartListener call; the call does not return until a
    ''' SocketException ends the loop, so the caller's thread is held for the listener's whole life.
    ''' </summary>
    Public Class UDPListener
        Public Event MsgRcvd(ByVal bytes() As Byte)
        Public Event Waiting()
        Private MyIP As IPAddress
        Private MyPort As Integer
        Sub New(ByVal _myip As IPAddress, ByVal _myport As Integer)
            MyIP = _myip
            MyPort = _myport
        End Sub

        Public Sub StartListener()
            ' UdpClient(MyPort) binds the port on every local interface; MyIP only seeds the
            ' endpoint, which Receive overwrites with each sender's address, so it does not limit
            ' where datagrams come from.
            Dim c As UdpClient = New UdpClient(MyPort)
            Dim endPoint As IPEndPoint = New IPEndPoint(MyIP, MyPort)
            Try
                Do
                    ' Waiting fires before every blocking receive, including the first.
                    RaiseEvent Waiting()
                    Dim bytes() As Byte = c.Receive(endPoint)
                    ' Handlers run on the listener's thread before the next Receive, so a slow
                    ' handler delays the next datagram.
                    RaiseEvent MsgRcvd(bytes)
                Loop
            Catch e As SocketException
                ' Only socket errors end the loop quietly; any other exception still propagates,
                ' after Finally has run.
                Debug.WriteLine(e)
            Finally
                ' Closing the client frees the port, so a later StartListener can bind it again.
                c.Close()
            End Try
        End Sub
    End Class
    ''' <summary>
    ''' StartCountDown spins in a tight loop without sleeping, so it holds its thread and a CPU core
    ''' for the whole Duration.
    ''' </summary>
    Public Class TimerState
        Public Event UpdateTime(ByVal CountDown As Double)
        Public Event Finished()
        Public Sub StartCountDown(ByVal Duration As Double, ByVal Increment As Double)
            ' DateAndTime.Timer counts seconds since midnight, so past midnight a day is added.
            Dim StartTime As Double = DateAndTime.Timer
            Dim TimePassed As Double = 0
            Dim LastUpdate As Double = 0
            ' Duration must be under 86400 seconds, because the modulo keeps TimePassed below that
            ' and the loop could never end.
            Do Until TimePassed >= Duration
                ' With Duration 10 and Increment 1, passing 1 s raises 9, passing 2 s raises 8,
                ' and so on. A loop that falls behind catches up one step per pass, and the strict
                ' comparison means no update is raised for 0 before Finished.
                If TimePassed > LastUpdate + Increment Then
                    LastUpdate += Increment
                    RaiseEvent UpdateTime(Duration - LastUpdate)
                End If
                ' Example: starting at 86399.5 and reading 0.5 gives (0.5 - 86399.5 + 86400) Mod
                ' 86400 = 1.0 second.
                TimePassed = (DateAndTime.Timer - StartTime + 86400) Mod 86400
            Loop
            RaiseEvent Finished()
        End Sub
    End Class
    Public Delegate Sub NewLogMsgEventHandler(str As String)
    Public Delegate Sub dele_Rtb(ByRef _RTB As Object, str As String)
    Public Delegate Sub dele_dgv(ByRef _dgv As Object)


End Class
''' <summary>
''' Holds display ranges for two colour scales; both scales start as "Log", and rIncVal is not set
''' here, so it starts at 0.
''' </summary>
Public Class colorAdjust
    Public apprMin, apprMax As Integer
    Public apprScale As String
    Public modrScale As String
    Public modrMin, modrMax As Integer
    Public rIncVal As Integer

    Public Sub New()
        ' The four limits are read from rhoRange once, at construction, so rhoRange must already
        ' hold the wanted values when an instance is created.
        apprMin = rhoRange(iaprmin)
        apprMax = rhoRange(iaprmax)
        modrMin = rhoRange(imodmin)
        modrMax = rhoRange(imodmax)
        apprScale = "Log"
        modrScale = "Log"
    End Sub
End Class
