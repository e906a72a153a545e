' Sets up the working folders, JSON settings, log files, folder watchers and apparent-resistivity
' output for the main form. SetPath builds every path from the executable location and calls
' loadJSON partway through, because the data folders sit under the System_id read from the basic
' settings. checkDir and setWatcher need those finished paths, and a watcher cannot be created on
' a missing folder. loadJSON and saveWork read and write the same JSON files in JSONDir.
' WriteAprFile turns the shared PredefinedValues arrays and a control parameter file into paired
' .apr/.apv text files plus a .aprj JSON copy.
Option Compare Text
Imports Newtonsoft.Json

Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

#Region "Variables"
    'Work directory and file names
    Public DCwatcher As System.IO.FileSystemWatcher,
        IPwatcher As System.IO.FileSystemWatcher,
        TESTElwatcher As System.IO.FileSystemWatcher,
        TESTADCwatcher As System.IO.FileSystemWatcher

    'Data files for the inversion will be:
    'Rhoa01 -> APR file for DIPRO (R file too)
#End Region

#Region "GUI"

    ''' <summary>
    ''' One handler serves all sixteen step buttons by parsing the control name. The three
    ''' characters after "Btn_" encode sign, amount and unit, and any suffix such as "_2" is
    ''' ignored. For example, Btn_m5m_2 gives "m5m", so incVal becomes -5 and the three labels show
    ''' it. Btn_p1s gives "p1s", so incVal becomes 1 and changeCell applies it at once.
    ''' </summary>
    Private Sub Btn_incdec_Click(sender As Object, e As EventArgs) Handles _
        Btn_m5m.Click, Btn_m1m.Click, Btn_p1m.Click, Btn_p5m.Click,
        Btn_m5s.Click, Btn_m1s.Click, Btn_p1s.Click, Btn_p5s.Click,
        Btn_m5m_2.Click, Btn_m1m_2.Click, Btn_p1m_2.Click, Btn_p5m_2.Click, Btn_p5m_3.Click, Btn_p1m_3.Click, Btn_m1m_3.Click, Btn_m5m_3.Click

        Dim sendingButton As Button = CType(sender, Button)
        Dim BtnName = sendingButton.Name
        ' This relies on every handled name keeping the "Btn_" prefix and a three-character code;
        ' a shorter name would make Substring throw.
        Dim incdec As String = BtnName.Substring(4, 3)
        ' The digit is still a string here and is converted on assignment to incVal.
        incVal = incdec.Substring(1, 1)
        ' Under Option Compare Text this test and the "s" test below are case-insensitive.
        If incdec.Substring(0, 1) = "m" Then
            incVal *= -1
        End If
        If incdec.Substring(2, 1) = "s" Then 'sec : small amount
            changeCell()
        Else
            Me.Lab_incValm.Text = incVal
            Me.Lab_incValm_2.Text = incVal
            Me.Lab_incValm_3.Text = incVal
        End If
    End Sub

    ''' <summary>
    ''' Creates each folder that SetPath composed, so it must run after SetPath. CreateDirectory
    ''' also creates missing parents, which lets each Processed folder be created inside its data
    ''' folder. Any failure shows the exception and ExeDir, and the remaining folders are skipped.
    ''' </summary>
    Private Sub checkDir()
        Try
            If Not System.IO.Directory.Exists(Dirstruct.ExeDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.ExeDir)
            End If
            If Not System.IO.Directory.Exists(Dirstruct.JSONDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.JSONDir)
            End If
            If Not System.IO.Directory.Exists(Dirstruct.LogDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.LogDir)
            End If

            If Not System.IO.Directory.Exists(Dirstruct.DCDataDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.DCDataDir)
                ' The Processed folder lives inside the data folder, so it is created together
                ' with it. The separate check below covers a data folder that already exists
                ' without one.
                System.IO.Directory.CreateDirectory(Dirstruct.DCProcessedDir)
            End If
            If Not System.IO.Directory.Exists(Dirstruct.DCProcessedDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.DCProcessedDir)
            End If

            If Not System.IO.Directory.Exists(Dirstruct.IPDataDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.IPDataDir)
            End If
            If Not System.IO.Directory.Exists(Dirstruct.IPProcessedDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.IPProcessedDir)
            End If
            If Not System.IO.Directory.Exists(Dirstruct.TestElDataDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.TestElDataDir)
            End If

            If Not System.IO.Directory.Exists(Dirstruct.TestElProcessedDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.TestElProcessedDir)
            End If
            If Not System.IO.Directory.Exists(Dirstruct.TestADCDataDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.TestADCDataDir)
            End If
            If Not System.IO.Directory.Exists(Dirstruct.TestADCProcessedDir) Then
                System.IO.Directory.CreateDirectory(Dirstruct.TestADCProcessedDir)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
            MessageBox.Show(Dirstruct.ExeDir)

        End Try
    End Sub

    ''' <summary>
    ''' Each of the four files is optional, and a missing file leaves the matching object at its
    ''' current value. The target type comes from GetType on the existing object, so SB, both mParam
    ''' objects and _basicsetting must already be non-null before this runs.
    ''' </summary>
    Private Sub loadJSON()
        If FileIO.FileSystem.FileExists(Dirstruct.JSONDir & PredefinedValues.sbJson) Then
            ' The flag is set before deserializing, so it is already True if the file turns out to
            ' be unreadable.
            cP.SBloaded = True
            Dim file As System.IO.StreamReader
            Dim deserializer As JsonSerializer
            file = New System.IO.StreamReader(Dirstruct.JSONDir & PredefinedValues.sbJson)
            Using file
                deserializer = New JsonSerializer
                SB = CType(deserializer.Deserialize(file, SB.GetType), switchBox)
                file.Close()
            End Using

        End If
        'Control parameter when  DC MeasureParameter is submitted
        If FileIO.FileSystem.FileExists(Dirstruct.JSONDir & PredefinedValues.DCJson) Then
            cP.DCworkloaded = True
            Dim file As System.IO.StreamReader
            Dim deserializer As JsonSerializer
            file = New System.IO.StreamReader(Dirstruct.JSONDir & PredefinedValues.DCJson)
            Using file
                deserializer = New JsonSerializer
                DCwork.mParam = CType(deserializer.Deserialize(file, DCwork.mParam.GetType), measureTask.MeasureParameter)
                file.Close()
            End Using
        End If
        If FileIO.FileSystem.FileExists(Dirstruct.JSONDir & PredefinedValues.IPJson) Then
            cP.IPworkloaded = True
            Dim file As System.IO.StreamReader
            Dim deserializer As JsonSerializer
            file = New System.IO.StreamReader(Dirstruct.JSONDir & PredefinedValues.IPJson)
            Using file
                deserializer = New JsonSerializer
                IPwork.mParam = CType(deserializer.Deserialize(file, IPwork.mParam.GetType), measureTask.MeasureParameter)
                file.Close()
            End Using
        End If
        If FileIO.FileSystem.FileExists(Dirstruct.JSONDir & PredefinedValues.Basicjson) Then
            Dim file As System.IO.StreamReader
            Dim deserializer As JsonSerializer
            file = New System.IO.StreamReader(Dirstruct.JSONDir & PredefinedValues.Basicjson)
            Using file
                deserializer = New JsonSerializer
                _basicsetting = CType(deserializer.Deserialize(file, _basicsetting.GetType), BasicSetting)
                file.Close()
            End Using
            ' Copies the loaded timing values into the shared PredefinedValues and fills empty
            ' site and line names with defaults, so WriteAprFile always has header text.
            With _basicsetting
                PredefinedValues.interval = .interval
                PredefinedValues.timeSpan = .timeSpan
                ' timeGap is stored scaled by 1000, for example 2 becomes 2000.
                PredefinedValues.timeGap = .timeGap * 1000
                PredefinedValues.SpawnBefore = .SpawnBefore
                If .SiteName.Length = 0 Then
                    .SiteName = "TEST"
                End If
                If .LineName.Length = 0 Then
                    .LineName = "Line01"
                End If
                ' With the 2023 gain setting the column count is 23, in use and as saved by
                ' saveWork.
                PredefinedValues.nCol = .nCols
                ' Gain setting 2023 overrides whatever polarity and column count the file held.
                If .GainSetting = 2023 Then
                    .CurrentSensingPolarity = 0
                    .nCols = 23
                    PredefinedValues.nCol = .nCols
                End If
                ' This runs after the DC parameter file is read, so the basic-setting interval
                ' wins over the one stored in the DC file.
                DCwork.mParam.Interval = PredefinedValues.interval
            End With
        End If

    End Sub

#Region "Log"
    'recording output
    Private Sub recordLogfile(str As String)
        ' Writes through the LogFile field. If that file does not exist yet, a name is derived
        ' from AppStartTime to the minute, the new file starts with its own path, and the form log
        ' reports the creation. Every exception is swallowed, so a logging failure has no visible
        ' effect.
        Dim sw As System.IO.StreamWriter
        Try
            If System.IO.File.Exists(LogFile) Then
                sw = System.IO.File.AppendText(LogFile)
                sw.WriteLine(str)
                sw.Close()
            Else
                Dim logName As String = "Log_" & AppStartTime.ToString("yyyyMMdd_HHmm") & ".txt"
                LogFile = Dirstruct.LogDir & logName

                sw = System.IO.File.CreateText(LogFile)
                sw.WriteLine(LogFile)
                sw.WriteLine(str)
                sw.Close()
                appendRtbText(Me.LogBox, $" Log file created : {LogFile} ")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Receives NewLogMsg events and derives the same AppStartTime-based name as recordLogfile on
    ''' every call, without touching LogFile. A newly created file therefore starts directly with
    ''' the message and has no path header line. Errors are swallowed here too.
    ''' </summary>
    Public Sub NewLogMsg_Handler(str As String) Handles Me.NewLogMsg
        Dim logName As String = "Log_" & AppStartTime.ToString("yyyyMMdd_HHmm") & ".txt"
        Dim fn As String = Dirstruct.LogDir & logName
        Dim fe As Boolean = System.IO.File.Exists(fn)
        Dim sw As System.IO.StreamWriter
        Try
            If Not fe Then

                sw = System.IO.File.CreateText(fn)
                sw.WriteLine(str)
                sw.Close()
                appendRtbText(Me.LogBox, $" Log file created : {fn} ")
            Else
                sw = System.IO.File.AppendText(fn)
                sw.WriteLine(str)
                sw.Close()
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Shows each non-empty line of a process's redirected output in a message box. The null Data
    ''' that marks the end of the stream is skipped.
    ''' </summary>
    Private Sub OutputHandler(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)
        If Not String.IsNullOrEmpty(e.Data) Then
            MessageBox.Show(e.Data)
        End If
    End Sub

    ''' <summary>
    ''' Writes the persisted state in a fixed order: both measurement parameter sets, then both
    ''' control parameter sets, then the basic settings, then the switch box through saveSB. Nothing
    ''' catches exceptions here, so a failed write stops the later files from being saved.
    ''' WriteAllText replaces any existing file.
    ''' </summary>
    Private Sub saveWork()
        'mParam/cParam for basic and DC measure parameter and control parameter
        'SB is the switch box parameters to set the complicated connection for the resistivity measurement
        DCwork.CopyDirStructure(Dirstruct.JSONDir, Dirstruct.DCDataDir)
        Dim json As String
        json = JsonConvert.SerializeObject(DCwork.mParam, Formatting.Indented)
        System.IO.File.WriteAllText(Dirstruct.JSONDir & PredefinedValues.DCJson, json)

        IPwork.CopyDirStructure(Dirstruct.JSONDir, Dirstruct.IPDataDir)
        json = JsonConvert.SerializeObject(IPwork.mParam, Formatting.Indented)
        System.IO.File.WriteAllText(Dirstruct.JSONDir & PredefinedValues.IPJson, json)

        ' The control parameters are reset before they are serialized, so the saved control files
        ' always hold the reset state rather than the live one.
        DCwork.ResetControlParameter()
        json = JsonConvert.SerializeObject(DCwork.cParam, Formatting.Indented)
        System.IO.File.WriteAllText(Dirstruct.JSONDir & PredefinedValues.DCControlJson, json)

        IPwork.ResetControlParameter()
        json = JsonConvert.SerializeObject(IPwork.cParam, Formatting.Indented)
        System.IO.File.WriteAllText(Dirstruct.JSONDir & PredefinedValues.IPControlJson, json)

        json = JsonConvert.SerializeObject(_basicsetting, Formatting.Indented)
        System.IO.File.WriteAllText(Dirstruct.JSONDir & PredefinedValues.Basicjson, json)

        saveSB()
    End Sub

    ''' <summary>
    ''' Sets g01, current_offset and the four-entry vcon array from the GainSetting year. Each vcon
    ''' entry is a multiple or fraction of g01, stored as Single. Any other GainSetting value leaves
    ''' the previous PredefinedValues unchanged.
    ''' </summary>
    Private Sub setGain()
        With _basicsetting
            Select Case .GainSetting
                Case 2022
                    PredefinedValues.g01 = 1.430511645139652E-06
                    PredefinedValues.current_offset = 0.0
                    PredefinedValues.vcon = New Single() {PredefinedValues.g01 / 11.0, PredefinedValues.g01, PredefinedValues.g01 * 10.0, PredefinedValues.g01 / (39 / 2)}
                Case 2023
                    PredefinedValues.g01 = 1.430511645139652E-06
                    PredefinedValues.current_offset = 0.006
                    PredefinedValues.vcon = New Single() {PredefinedValues.g01 / 11.0, PredefinedValues.g01, PredefinedValues.g01 * 100.0, PredefinedValues.g01 / 2}
                Case 2024
                    PredefinedValues.g01 = 1.430511474609375E-06
                    PredefinedValues.current_offset = 0.006
                    PredefinedValues.vcon = New Single() {PredefinedValues.g01, PredefinedValues.g01, PredefinedValues.g01 * 50.0, PredefinedValues.g01 * 2}
            End Select

        End With
    End Sub

    'organize the watcher
    Private Sub setWatcher()
        ' All four watchers share rawfileChanged, so that handler has to tell the folders apart by
        ' the event path. Only size changes raise Changed. Subfolders are excluded, so output
        ' written to the Processed folder nested inside each data folder does not fire the
        ' watcher. The constructor throws if the folder is missing, so checkDir must run first.
        DCwatcher = New System.IO.FileSystemWatcher(Dirstruct.DCDataDir)
        DCwatcher.NotifyFilter = System.IO.NotifyFilters.Size
        AddHandler DCwatcher.Changed, AddressOf rawfileChanged
        DCwatcher.Filter = "*.*"
        DCwatcher.IncludeSubdirectories = False
        DCwatcher.EnableRaisingEvents = True
        TESTElwatcher = New System.IO.FileSystemWatcher(Dirstruct.TestElDataDir)
        TESTElwatcher.NotifyFilter = System.IO.NotifyFilters.Size
        AddHandler TESTElwatcher.Changed, AddressOf rawfileChanged
        TESTElwatcher.Filter = "*.*"
        TESTElwatcher.IncludeSubdirectories = False
        TESTElwatcher.EnableRaisingEvents = True
        TESTADCwatcher = New System.IO.FileSystemWatcher(Dirstruct.TestADCDataDir)
        TESTADCwatcher.NotifyFilter = System.IO.NotifyFilters.Size
        AddHandler TESTADCwatcher.Changed, AddressOf rawfileChanged
        TESTADCwatcher.Filter = "*.*"
        TESTADCwatcher.IncludeSubdirectories = False
        TESTADCwatcher.EnableRaisingEvents = True

        IPwatcher = New System.IO.FileSystemWatcher(Dirstruct.IPDataDir)
        IPwatcher.NotifyFilter = System.IO.NotifyFilters.Size
        AddHandler IPwatcher.Changed, AddressOf rawfileChanged
        IPwatcher.Filter = "*.*"
        IPwatcher.IncludeSubdirectories = False
        IPwatcher.EnableRaisingEvents = True

    End Sub

    Private Sub updateUI()
        'Check the directories and file at UI
        CM.setFileListBox(Dirstruct.DCDataDir)
    End Sub

#Region "For Apparent resistivity file"

    ''' <summary>
    ''' Composes every folder path in place. The new DirStructure starts with bare folder names, and
    ''' each one is prefixed with HomeDir, or with its data folder, and given a trailing separator.
    ''' This runs on a fresh DirStructure each time, so repeated calls do not prefix twice.
    ''' </summary>
    Public Sub SetPath()
        PredefinedValues.dirdeli = System.IO.Path.DirectorySeparatorChar
        Dirstruct = New DirStructure(PredefinedValues.dirdeli)
        Dirstruct.osVer = Environment.OSVersion.ToString
        Dim selDataDirName As String
        ' Environment.OSVersion reports "Unix" on Linux and "Microsoft Windows" on Windows. On any
        ' other platform HomeDir keeps its constructed value.
        If Dirstruct.osVer.StartsWith("Unix") Then
            'Suppose .NET CORE - Linux
            Dirstruct.HomeDir = System.Windows.Forms.Application.ExecutablePath.Substring(0, System.Windows.Forms.Application.ExecutablePath.LastIndexOf(PredefinedValues.ExeDir))
            Dirstruct.RsyncSrcHome = Dirstruct.HomeDir
        ElseIf Dirstruct.osVer.StartsWith("Microsoft") Then
            'Suppose VB/Windows - Windows
            If System.Windows.Forms.Application.ExecutablePath.Contains("gdam") Then
                ' For example, C:\work\gdam\bin\app.exe becomes C:\work\ followed by TopDirName
                ' and a separator. LastIndexOf picks the last occurrence when the marker appears
                ' more than once.
                Dirstruct.HomeDir = System.Windows.Forms.Application.ExecutablePath.Substring(0, System.Windows.Forms.Application.ExecutablePath.LastIndexOf("gdam")) & PredefinedValues.TopDirName & PredefinedValues.dirdeli
            ElseIf System.Windows.Forms.Application.ExecutablePath.Contains(PredefinedValues.TopDirName) Then
                Dirstruct.HomeDir = System.Windows.Forms.Application.ExecutablePath.Substring(0, System.Windows.Forms.Application.ExecutablePath.LastIndexOf(PredefinedValues.ExeDir))
            End If
            ' Replaces backslashes with forward slashes and drops the drive colon, so C:\work\X\
            ' becomes C/work/X/ before it is joined under /cygdrive.
            Dim homeInCygwin As String = Dirstruct.HomeDir.Replace(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar).Replace(":", "")
            Dirstruct.RsyncSrcHome = System.IO.Path.Combine("/cygdrive", homeInCygwin)
        End If
        ' Common directories to hold measured data and control parameters
        Dirstruct.ExeDir = Dirstruct.HomeDir & Dirstruct.ExeDir & PredefinedValues.dirdeli
        Dirstruct.JSONDir = Dirstruct.HomeDir & Dirstruct.JSONDir & PredefinedValues.dirdeli
        Dirstruct.LogDir = Dirstruct.HomeDir & Dirstruct.LogDir & PredefinedValues.dirdeli

        ' Working directories
        loadJSON()

        ' loadJSON must already have run, because System_id comes from the basic settings and
        ' selects the per-system data root.
        selDataDirName = Dirstruct.HomeDir & PredefinedValues.dirdeli & _basicsetting.System_id & PredefinedValues.dirdeli
        Dirstruct.DCDataDir = selDataDirName & Dirstruct.DCDataDir & PredefinedValues.dirdeli
        Dirstruct.IPDataDir = selDataDirName & Dirstruct.IPDataDir & PredefinedValues.dirdeli
        Dirstruct.TestElDataDir = selDataDirName & Dirstruct.TestElDataDir & PredefinedValues.dirdeli
        Dirstruct.TestADCDataDir = selDataDirName & Dirstruct.TestADCDataDir & PredefinedValues.dirdeli
        ' Each Processed folder is nested inside its data folder, so the data paths must be
        ' finished before these lines.
        Dirstruct.DCProcessedDir = Dirstruct.DCDataDir & Dirstruct.DCProcessedDir & PredefinedValues.dirdeli
        Dirstruct.IPProcessedDir = Dirstruct.IPDataDir & Dirstruct.IPProcessedDir & PredefinedValues.dirdeli
        Dirstruct.TestElProcessedDir = Dirstruct.TestElDataDir & Dirstruct.TestElProcessedDir & PredefinedValues.dirdeli
        Dirstruct.TestADCProcessedDir = Dirstruct.TestADCDataDir & Dirstruct.TestADCProcessedDir & PredefinedValues.dirdeli
    End Sub

    ''' <summary>
    ''' Returns the same minute with seconds and milliseconds zeroed, for example 10:23:45.678
    ''' becomes 10:23:00.000. The new Date is built from its parts, so the original Kind is not
    ''' kept.
    ''' </summary>
    Public Function SetSecZero(D As Date)
        D = New Date(D.Year, D.Month, D.Day, D.Hour, D.Minute, 0, 0)
        Return D
    End Function
    ''' <summary>
    ''' Writes output for the current control file in curJson. An empty name makes WriteAprFile
    ''' return without writing.
    ''' </summary>
    Public Sub writeApr()
        WriteAprFile(curJson)
    End Sub

    ''' <summary>
    ''' Loads a ControlParameter from the given JSON file and writes its outputs under that file's
    ''' folder, using the shared PredefinedValues arrays and the site and line names from the basic
    ''' settings.
    ''' </summary>
    Public Sub WriteAprFile(fnjson As String)
        Dim ctrlParam As New measureTask.ControlParameter
        Dim reader As System.IO.StreamReader
        Dim serializer As New JsonSerializer
        If fnjson.Equals("") Then Return

        reader = New System.IO.StreamReader(fnjson)
        Using reader
            ctrlParam = CType(serializer.Deserialize(reader, ctrlParam.GetType), measureTask.ControlParameter)
            reader.Close()
        End Using
        WriteAprFile(System.IO.Path.GetDirectoryName(fnjson), PredefinedValues.Rhoa01, PredefinedValues.R01, ctrlParam, PredefinedValues.Ra01, PredefinedValues.Mg, PredefinedValues.Mg_A, PredefinedValues.Mg_S, PredefinedValues.Mg_L, PredefinedValues.Mg_C, _basicsetting.SiteName, _basicsetting.LineName)
    End Sub

    ''' <summary>
    ''' Writes apparent resistivity to .apr and the matching R01 values to .apv in
    ''' dataDir\Processed, with identical headers. It also builds a dcData copy that is serialized
    ''' to .aprj. The file names are chosen from TaskType at entry; any other value leaves them
    ''' empty.
    ''' </summary>
    Public Sub WriteAprFile(dataDir As String _
                          , ByRef Rhoa01(,) As Single, ByRef R01(,) As Single, ByRef P As measureTask.ControlParameter _
                          , Ra01 As List(Of Pointvalue) _
                          , ByRef Mg(,,) As Single _
                          , ByRef Mg_A As List(Of Pointvalue), ByRef Mg_S As List(Of Pointvalue), ByRef Mg_L As List(Of Pointvalue), ByRef Mg_C As List(Of Pointvalue) _
                          , Area As String, Line As String)
        Dim fn As String = ""
        Dim fnv As String
        Dim fnm As String = ""
        Dim fnj As String = ""
        fnv = ""
        If P.TaskType = "DC" Then
            fn = System.IO.Path.Combine(dataDir, "Processed", P.FileNameBase) & ".apr"
            fnv = System.IO.Path.Combine(dataDir, "Processed", P.FileNameBase) & ".apv"
            fnj = System.IO.Path.Combine(dataDir, "Processed", P.FileNameBase) & ".aprj"
        ElseIf P.TaskType = "IP" Then
            fn = System.IO.Path.Combine(dataDir, "Processed", P.FileNameBase) & ".apr"
            fnm = System.IO.Path.Combine(dataDir, "Processed", P.FileNameBase) & ".apm"
            fnv = System.IO.Path.Combine(dataDir, "Processed", P.FileNameBase) & ".apv"
            fnj = System.IO.Path.Combine(dataDir, "Processed", P.FileNameBase) & ".aprj"
        End If
        Dim arrayType = PredefinedValues.arraytypeNoDipro(P.Arraytype)
        ' Counts electrodes in the used range. For example, ElStart 1, ElEnd 32 and ElInc 1 give
        ' 32. ElInc must be non-zero, because integer division by zero throws before the Try.
        Dim dp = (P.ElEnd - P.ElStart) \ P.ElInc + 1
        ' With ElStart 1 and Elspacing 5, sta0 is 0 and sta_inc is 5. For Arraytype 1, sta0 is
        ' shifted one step to 5 below.
        Dim sta0 As Integer = (P.ElStart - 1) * P.Elspacing
        Dim sta_inc As Integer = P.Elspacing * P.ElInc
        ' A zero increment, from zero spacing or a zero step, is forced to 1 so the footer never
        ' reports a zero station step.
        If sta_inc = 0 Then sta_inc = 1
        Dim sw As System.IO.StreamWriter, sw2 As System.IO.StreamWriter
        Dim dd As New dcData
        Dim str0 As String
        dd.Rhoa11 = Nothing
        dd.R11 = Nothing
        If P.TaskType = "DC" Then
            dd.Mg = Nothing
        Else
            'Anyway, when "IP" file is wriiten, the chargeability and recovery data should be copied too
            P.TaskType = "IP"
            ' The copies give dd its own arrays and lists, so later changes to the shared Mg data
            ' do not alter what is serialized. The Mg lists must be non-null, since this runs
            ' outside the Try.
            ReDim dd.Mg(Mg.GetUpperBound(0), Mg.GetUpperBound(1), Mg.GetUpperBound(2))
            Array.Copy(Mg, dd.Mg, Mg.Length)
            dd.Mg_A = Mg_A.ToList
            dd.Mg_S = Mg_S.ToList
            dd.Mg_L = Mg_L.ToList
            dd.Mg_C = Mg_C.ToList
        End If
        If P.Arraytype = 1 Then
            sta0 += sta_inc
        End If
        Try
            ' The old outputs are deleted first. The .aprj file is not deleted because
            ' WriteAllText overwrites it.
            System.IO.File.Delete(fn) : System.IO.File.Delete(fnv)
            sw = System.IO.File.CreateText(fn)
            sw2 = System.IO.File.CreateText(fnv)
            str0 = "V4"
            sw.WriteLine(str0) : sw2.WriteLine(str0)
            dd.head01 = str0
            str0 = "1"
            sw.WriteLine(str0) : sw2.WriteLine(str0)
            dd.head02 = str0
            sw.WriteLine(arrayType.ToString) : sw2.WriteLine(arrayType.ToString)
            dd.arrayType = arrayType
            sw.WriteLine(Area) : sw2.WriteLine(Area)
            dd.area = Area
            sw.WriteLine(Line) : sw2.WriteLine(Line)
            dd.line = Line
            Dim MaxN = P.MaxN
            ' minN equals the number of values in the first row. For example, with dp 32 and a
            ' dataNoN1m entry of 3, it is 29.
            Dim minN = dp - PredefinedValues.dataNoN1m(P.Arraytype)
            str0 = $"{MaxN}    {minN}     0"

            sw.WriteLine(str0) : sw2.WriteLine(str0)
            dd.head03 = str0
            dd.head03_1 = MaxN
            dd.head03_2 = minN
            ReDim dd.Rhoa01(Rhoa01.GetUpperBound(0), Rhoa01.GetUpperBound(1))
            ReDim dd.R01(R01.GetUpperBound(0), R01.GetUpperBound(1))
            dd.Ra01 = New List(Of Pointvalue)(Ra01)
            Array.Copy(Rhoa01, dd.Rhoa01, Rhoa01.Length)
            Array.Copy(R01, dd.R01, R01.Length)
            findMinMax(Rhoa01, dd.Rhoamin, dd.Rhoamax)
            ' Row n holds dp minus dataNoN1m minus n values, so the triangle shrinks by one per
            ' level. Rhoa01 and R01 must have at least MaxN rows and as many columns as the first
            ' row. With 29 values, the breaks after kk 9 and 19 give lines of 10, 10 and 9. The
            ' last value never gets an extra break, so no empty line appears.
            For n = 0 To P.MaxN - 1
                For kk = 0 To dp - PredefinedValues.dataNoN1m(P.Arraytype) - 1 - n
                    sw.Write(Rhoa01(n, kk).ToString("F1") & "  ")
                    sw2.Write(R01(n, kk).ToString("F1") & "  ")
                    If kk Mod 10 = 9 And Not kk = dp - PredefinedValues.dataNoN1m(P.Arraytype) - 1 - n Then
                        sw.Write(vbCrLf) : sw2.Write(vbCrLf)
                    End If
                Next
                sw.Write(vbCrLf) : sw2.Write(vbCrLf)
            Next
            str0 = $"{sta0}    {sta_inc} "
            sw.WriteLine(str0) : sw2.WriteLine(str0)
            dd.sta0 = sta0
            dd.stainc = sta_inc
            dd.ft01 = str0
            str0 = "Line Direction"
            sw.WriteLine(str0) : sw2.WriteLine(str0)
            dd.ft02 = str0
            ' Only the .apr file gets this electrode-spacing line; the .apv footer goes straight
            ' on to the description lines.
            sw.WriteLine(sta_inc.ToString)
            dd.elspacing = sta_inc
            dd.ft03 = sta_inc.ToString
            str0 = "Apprent resistivity file for DIPRO"
            sw.WriteLine(str0) : sw2.WriteLine(str0)
            dd.ft04 = str0
            str0 = "Created by cRho system"
            sw.WriteLine(str0) : sw2.WriteLine(str0)
            dd.ft05 = str0

            sw.Close() : sw2.Close()
            ' The JSON is written only after both text files close successfully, so an error above
            ' leaves no new .aprj.
            str0 = Newtonsoft.Json.JsonConvert.SerializeObject(dd, Formatting.Indented)
            System.IO.File.WriteAllText(fnj, str0)
        Catch ex As Exception
            appendRtbText(CommLogBox, "WriteAprFile : " + ex.ToString)
            Try
                ' Opens the .apr exclusively to test whether it is still held. If the open fails,
                ' for a lock or any other reason, both writers are closed. If it succeeds, the
                ' writers are left as they are.
                Using fs As IO.FileStream = New IO.FileStream(fn, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
                    ' do nothing, just checking for locks
                End Using

            Catch
                ' The lock is this method's own writers, left open by the error
                sw?.Close() : sw2?.Close()
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Its signature matches FileSystemWatcher.Error and it writes only the exception message to
    ''' the console.
    ''' </summary>
    Private Shared Sub onError(ByVal sender As Object, ByVal e As IO.ErrorEventArgs)
        Console.WriteLine(e.GetException().Message)
    End Sub

#Region "File creation"
    'Find the minimum and maximum values of the apparent resistivity data
    Public Shared Sub findMinMax(A(,) As Single, ByRef minV As Single, ByRef maxV As Single)
        ' minV starts high and only positive values can lower it, so zero or negative readings
        ' never become the minimum. maxV starts at 0, so an array with no positive values returns
        ' 1.0E+11 and 0. For example, {0, 12.5, 3.2} gives minV 3.2 and maxV 12.5.
        maxV = 0.0 : minV = 1.0E+11
        For i = 0 To A.GetUpperBound(0)
            For k = 0 To A.GetUpperBound(1)
                If A(i, k) < minV And A(i, k) > 0.0 Then minV = A(i, k)
                If A(i, k) > maxV Then maxV = A(i, k)
            Next
        Next

    End Sub
#End Region

#End Region

#End Region

End Class
