' Stand-in for the measurement controller, a device on the network that is not to be had here.
' It answers the program's UDP protocol and writes the raw data files the program processes,
' computed from a ground model: two layers for DC, a decay in the off-time for IP, a contact
' resistance per electrode for the electrode test and a resistance per channel for the ADC test.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Newtonsoft.Json.Linq

Public Class Controller
    Public Shared Sub Main(args As String())
        Dim c As New Controller(If(args.Length > 0, args(0), "cRho"))
        Console.WriteLine("controller listening on port {0}", c.Setting("ControllerPort"))
        c.Listen()
    End Sub

    ' Ground model
    Const Rho1 As Double = 100, Rho2 As Double = 400, Depth1 As Double = 10
    Const Chargeability As Double = 0.05, DecayMs As Double = 300
    Const CurrentA As Double = 0.1

    ReadOnly home As String
    Public Setting As JObject
    ReadOnly udp As UdpClient
    Dim cancel As Boolean

    Public Sub New(homeDir As String)
        home = homeDir
        Setting = JObject.Parse(File.ReadAllText(Path.Combine(home, "JSON", "Basic.json")))
        udp = New UdpClient(New IPEndPoint(IPAddress.Parse(Setting("ControllerIP")), CInt(Setting("ControllerPort"))))
    End Sub

    Public Sub Listen()
        Try
            Do
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Dim msg = Text.Encoding.ASCII.GetString(udp.Receive(from))
                Console.WriteLine("rcvd " & msg)
                Select Case msg
                    Case "STATUS" : Send("READY")
                    Case "QUIT" : cancel = True
                    Case "DCSTART", "IPSTART", "TESTELSTART", "TESTADCSTART"
                        Send(msg & "OK")
                        Dim job = msg.Replace("START", "")
                        Dim t As New Thread(Sub() Measure(job)) With {.IsBackground = True}
                        t.Start()
                End Select
            Loop
        Catch ex As SocketException
        End Try
    End Sub

    Public Sub [Stop]()
        udp.Close()
    End Sub

    Sub Send(msg As String)
        Dim b = Text.Encoding.ASCII.GetBytes(msg)
        Using c As New UdpClient()
            c.Send(b, b.Length, CStr(Setting("MyIP")), CInt(Setting("MyPort")))
        End Using
        Console.WriteLine("sent " & msg)
    End Sub

    ''' <summary>
    ''' The control parameters of the job. The program rewrites both files on every save; a test
    ''' takes the one with the newest name base (type, slot time, sub-job) not yet measured.
    ''' </summary>
    Function ControlParameter(job As String, folder As String) As JObject
        Dim files As New Dictionary(Of String, JObject)
        For Each kind In {"DC", "IP"}
            files(kind) = JObject.Parse(File.ReadAllText(Path.Combine(home, "JSON", kind & "control.json")))
        Next
        If Not job.StartsWith("TEST") Then Return files(job)
        Dim fresh = files.Where(Function(f) (CStr(f.Value("FileNameBase")) & "").Length > 2 AndAlso
                                    Not File.Exists(Path.Combine(folder, CStr(f.Value("FileNameBase")) & ".json"))).
                          OrderByDescending(Function(f) CStr(f.Value("FileNameBase")).Substring(2)).ToList()
        Return If(fresh.Count > 0, fresh(0).Value, files("DC"))
    End Function

    Sub Measure(job As String)
        cancel = False
        Setting = JObject.Parse(File.ReadAllText(Path.Combine(home, "JSON", "Basic.json")))
        Dim folder = Path.Combine(home, CStr(Setting("System_id")), "Data" & job.Replace("TESTEL", "TestEl").Replace("TESTADC", "TestADC"))
        Directory.CreateDirectory(folder)
        Dim p = ControlParameter(job, folder)
        Dim name = CStr(p("FileNameBase"))
        File.WriteAllText(Path.Combine(folder, name & ".json"), p.ToString())
        Thread.Sleep(500)
        Dim table = If(job = "TESTEL", "TestCmds", If(job = "TESTADC", "TestADCCmds", "Cmds"))
        Dim rows = CType(p(table), JArray)
        For i = 0 To rows.Count - 1
            If cancel Then Return
            WriteData(Path.Combine(folder, String.Format("{0}-{1:000}.dat", name, i + 1)), job, p, rows(i).Select(Function(v) CInt(v)).ToArray())
            Thread.Sleep(200)
        Next
        Thread.Sleep(1000)
        If Not cancel Then Send(job & "DONE")
    End Sub

    ''' <summary>
    ''' One command: Int32 samples, nCols a sample (counter, potential channels, Tx voltage,
    ''' current), four periods of on-time then off-time a stack.
    ''' </summary>
    Public Sub WriteData(fileName As String, job As String, p As JObject, cmd As Integer())
        Dim nCols = CInt(Setting("nCols")), rate = CInt(Setting("SampleRate"))
        Dim onN = CInt(p("OnTime")) * rate \ 1000, offN = CInt(p("OffTime")) * rate \ 1000
        Dim periods = 4 * CInt(p("NoStack"))
        Dim vcon = Gain(CInt(Setting("GainSetting")))
        Dim el = p("electrodes").Select(Function(v) CInt(v)).ToArray()
        Dim spacing = CDbl(p("Elspacing"))
        Dim x As Func(Of Integer, Double) = Function(relay) el(relay) * spacing
        Dim nCh = nCols - 3
        ' Volts per ampere of current into the first current electrode, for each channel
        Dim perAmp(nCh - 1) As Double
        Dim txOhm As Double
        Select Case job
            Case "TESTEL"
                txOhm = Contact(el(cmd(0))) + Contact(el(cmd(1)))
            Case "TESTADC"
                txOhm = 1000
                For k = 0 To nCh - 1
                    perAmp(k) = 100 * (k + 1)
                Next
            Case Else
                txOhm = Contact(el(cmd(0))) + Contact(el(cmd(1))) + Rho1 / (Math.PI * spacing)
                For k = 0 To nCh - 1
                    If k + 3 < cmd.Length AndAlso cmd(k + 2) > 0 AndAlso cmd(k + 3) > 0 AndAlso el(cmd(k + 2)) > 0 AndAlso el(cmd(k + 3)) > 0 Then
                        Dim a = x(cmd(0)), b = x(cmd(1)), m = x(cmd(k + 2)), n = x(cmd(k + 3))
                        perAmp(k) = (Potential(m - a) - Potential(m - b)) - (Potential(n - a) - Potential(n - b))
                    End If
                Next
        End Select
        ' The polarity sequence of the periods follows the task type, tests included.
        Dim sign = If(CStr(p("TaskType")) = "IP", {1, -1, 1, -1}, {1, -1, -1, 1})
        ' The file is written in one piece, so the program never reads it half written.
        Dim buffer As New MemoryStream()
        Using w As New BinaryWriter(buffer)
            Dim counter = 0
            For period = 0 To periods - 1
                ' In a + period the current flows out of the first current electrode.
                Dim amp = -sign(period Mod 4) * CurrentA
                For s = 0 To onN + offN - 1
                    Dim onTime = s < onN
                    Dim t = If(onTime, s, s - onN) * 1000.0 / rate
                    Dim decay = Math.Exp(-t / DecayMs)
                    Dim shape = If(onTime, 1.0, 0.0)
                    If job = "IP" Then shape = If(onTime, 1 - Chargeability * decay, Chargeability * decay)
                    w.Write(counter)
                    For k = 0 To nCh - 1
                        w.Write(CInt(amp * perAmp(k) * shape / vcon((k + 1) Mod 2)))
                    Next
                    w.Write(CInt(If(onTime, amp * txOhm, 0) / vcon(2)))
                    w.Write(CInt(If(onTime, amp, 0) / vcon(3)))
                    counter += 1
                Next
            Next
            File.WriteAllBytes(fileName, buffer.ToArray())
        End Using
    End Sub

    ''' <summary>Contact resistance of an electrode in ohm.</summary>
    Shared Function Contact(electrode As Integer) As Double
        Return 1000 + 10 * electrode
    End Function

    ''' <summary>
    ''' Potential at distance r from a unit current source on two layers (image series).
    ''' </summary>
    Shared Function Potential(r As Double) As Double
        r = Math.Abs(r)
        Dim k = (Rho2 - Rho1) / (Rho2 + Rho1)
        Dim sum = 1.0
        For m = 1 To 60
            sum += 2 * k ^ m / Math.Sqrt(1 + (2 * m * Depth1 / r) ^ 2)
        Next
        Return Rho1 / (2 * Math.PI * r) * sum
    End Function

    ''' <summary>Volts and amperes a count, as the program's setGain: channels even, odd, Tx V, I.</summary>
    Shared Function Gain(setting As Integer) As Double()
        Select Case setting
            Case 2022
                Dim g = 1.430511645139652E-06
                Return {g / 11.0, g, g * 10.0, g / (39 / 2)}
            Case 2023
                Dim g = 1.430511645139652E-06
                Return {g / 11.0, g, g * 100.0, g / 2}
            Case Else
                Dim g = 1.430511474609375E-06
                Return {g, g, g * 50.0, g * 2}
        End Select
    End Function
End Class
