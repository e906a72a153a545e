Imports Newtonsoft.Json.Linq

' One main form serves all tests, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's main form as the program does: the default instance, shown so that Load
''' runs. Its home folder is tests/cRho, taken from the runner's path like cRho/bin.
''' </summary>
Public Module Station
    Public ReadOnly Property Home As String
        Get
            Dim exe = AppDomain.CurrentDomain.BaseDirectory
            Return exe.Substring(0, exe.LastIndexOf("bin"))
        End Get
    End Property

    ''' <summary>Starts the program on an empty home folder.</summary>
    Public Function Fresh() As Global.cRho.Mainform
        Close()
        For Each d In Directory.GetDirectories(Home).Where(Function(x) Not (x.EndsWith("bin") Or x.EndsWith("elris")))
            Directory.Delete(d, True)
        Next
        Return Open()
    End Function

    Public Function Open() As Global.cRho.Mainform
        Dim f = Global.cRho.My.MyProject.Forms.Mainform
        If Not f.Visible Then
            f.Show()
            Pump()
        End If
        Return f
    End Function

    ''' <summary>Closes the form and opens a new one, as a restart of the program.</summary>
    Public Function Restart() As Global.cRho.Mainform
        Close()
        Return Open()
    End Function

    Private Sub Close()
        Dim f = Global.cRho.My.MyProject.Forms.Mainform
        f.Close()
        Global.cRho.My.MyProject.Forms.Mainform = Nothing
        Pump()
    End Sub

    Public Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>Clicks a button and answers the message boxes it shows with answer.</summary>
    Public Sub Click(b As Button, Optional answer As DialogResult = DialogResult.OK)
        ' A button clicks only while its tab page is shown.
        Dim c As Control = b
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = c
            c = c.Parent
        End While
        Pump()
        Answered(AddressOf b.PerformClick, answer)
    End Sub

    ''' <summary>Runs act and answers the message boxes it shows; returns how often it answered.</summary>
    Public Function Answered(act As Action, Optional answer As DialogResult = DialogResult.OK) As Integer
        Dim n = 0
        Dim t As New Timer With {.Interval = 300}
        AddHandler t.Tick, Sub()
                               For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If o.Modal Then
                                       o.DialogResult = answer
                                       n += 1
                                   End If
                               Next
                           End Sub
        t.Start()
        act()
        t.Stop()
        Pump()
        Return n
    End Function

    ''' <summary>Starts the controller stand-in on its own thread; Stop ends it.</summary>
    Public Function StartController() As Global.controller.Controller
        Dim c As New Global.controller.Controller(Home)
        Dim t As New Threading.Thread(AddressOf c.Listen) With {.IsBackground = True}
        t.Start()
        Return c
    End Function

    ''' <summary>Lets the form run until done holds or the seconds run out.</summary>
    Public Function WaitFor(done As Func(Of Boolean), seconds As Integer) As Boolean
        Dim until = Date.Now.AddSeconds(seconds)
        While Not done() AndAlso Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return done()
    End Function

    ''' <summary>A part that the program keeps private, such as the DataView tab's colorMap.</summary>
    Public Function Part(Of T)(owner As Object, name As String) As T
        ' A WithEvents field is kept as "_" & name.
        Dim all = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim field = If(owner.GetType().GetField(name, all), owner.GetType().GetField("_" & name, all))
        Return CType(field.GetValue(owner), T)
    End Function

    Public Function Json(name As String) As JObject
        Return JObject.Parse(File.ReadAllText(Path.Combine(Home, "JSON", name)))
    End Function
End Module
