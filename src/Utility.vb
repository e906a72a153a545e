' Builds a tab that lists JSON measurement parameter files for a chosen system and data type, and
' plots the matching processed binary waveforms one transmitter block at a time in a scrollable
' grid of twelve plots. Choosing a system or the DC/DCIP option fills the file list. Choosing a
' file reads its parameters into P, derives the block size, converts raw data through
' mainform.DCraw2apr when the processed file is absent, loads the whole file into D and draws the
' current block. The minus and plus buttons step curIcmd between 1 and maxIcmd and redraw from D
' without reading the file again. The file also holds a small collection of WinForms timers that
' call a handler on each tick, and string helpers for three-digit numbers placed before a file
' extension.
Imports System.Text.RegularExpressions

Public Class TimeSeriesView

    Public WithEvents fileListBox As ListBox
    Private WithEvents pP As New Button, mM As New Button
    Public WithEvents rb_viewDC As New RadioButton
    Public WithEvents rb_viewDCIP As New RadioButton

    Private WithEvents scrollablePanel As Panel
    Private WithEvents adjustPanel As Panel
    Public WithEvents sysListBox As ComboBox
    ''' <summary>
    ''' May hold a bare file name from the list or a full path; readJson resolves it into
    ''' selectedJSONFileFull.
    ''' </summary>
    Public selectedJSONFile As String = ""
    Public selectedJSONFileFull As String = ""
    Public syslistLabel As Label
    Public tabPage As TabPage
    Dim _top, _left As Integer
    Private Aprj As New mainform.dcData
    Dim cols As Integer = 2
    Dim curIcmd As Integer = 0
    ''' <summary>
    ''' The whole processed file, nr60 * maxIcmd rows by nc columns, filled once per file by readD60
    ''' and sliced per block by plotWaveforms.
    ''' </summary>
    Dim D As Single(,)
    Dim dataDir As String
    Dim DCraw2apr As New delegateDCraw2apr(AddressOf mainform.DCraw2apr)
    Dim icmd As Integer
    Dim labCmd As New Label
    Dim maxIcmd As Integer = 0
    ''' <summary>
    ''' nr is samples per block, nr60 is rows per block once nr is divided by samples per power-line
    ''' cycle, and nc is the number of data columns in the processed file.
    ''' </summary>
    Dim nr, nr60, nc As Integer
    Dim P As New measureTask.ControlParameter
    Dim plotgapW, plotgapH, plotWidth, plotHeight As Integer
    Dim rows As Integer = 6
    Private rtbox_fileinfo As RichTextBox

    Dim Serializer As New Newtonsoft.Json.JsonSerializer
    Dim SR As System.IO.StreamReader

    Dim tickFontSize As Integer = 9
    Dim titleFontSize As Integer = 9

    ''' <summary>
    ''' Starts with one empty slot and is resized to rows * cols in the constructor, so
    ''' clearwaveform must tolerate Nothing entries before initializeWaveformPlot runs.
    ''' </summary>
    Dim formsPlot(0) As ScottPlot.WinForms.FormsPlot  ' Declare an array to hold the FormsPlot instances


    Public Sub New() ' Parameterless constructor
        tabPage = New TabPage("View T.S.")
        fileListBox = New ListBox()
        AddHandler fileListBox.MouseEnter, AddressOf filelistbox_MouseEnter
        sysListBox = New ComboBox()
        syslistLabel = New Label()
        scrollablePanel = New Panel()
        AddHandler scrollablePanel.MouseEnter, AddressOf scrollablePanel_MouseEnter
        rtbox_fileinfo = New RichTextBox
        tabPage.Controls.Add(scrollablePanel)
        tabPage.Controls.Add(mM)
        tabPage.Controls.Add(pP)
        tabPage.Controls.Add(labCmd)
        tabPage.Controls.Add(fileListBox)
        tabPage.Controls.Add(rtbox_fileinfo)
        tabPage.Controls.Add(sysListBox)
        tabPage.Controls.Add(syslistLabel)
        tabPage.Controls.Add(rb_viewDC)
        tabPage.Controls.Add(rb_viewDCIP)
        ' The panel size has to be set before setButtons and initializeWaveformPlot, because both
        ' lay out controls from scrollablePanel.Width and Height.
        setDrawArea()
        setButtons()
        For Each _sys In mainform._basicsetting.SystemList
            sysListBox.Items.Add(_sys)
        Next
        ' Setting the index raises SelectedValueChanged, so _SelectedSysChanged fills the file
        ' list here; clearwaveform returns at once because no plots exist yet.
        sysListBox.SelectedIndex = 0

        ReDim formsPlot(rows * cols - 1)

        initializeWaveformPlot()
    End Sub
    Public Delegate Sub delegate_filelist(_p As String)

    Public Delegate Sub delegateDCraw2apr(_p As String, _q As String)

    Private Sub scrollablePanel_MouseEnter(sender As Object, e As EventArgs)
        ' Set focus to the scrollPanel when the mouse enters
        scrollablePanel.Focus()
    End Sub
    Private Sub filelistbox_MouseEnter(sender As Object, e As EventArgs)
        ' Set focus to the file list when the mouse enters
        fileListBox.Focus()
    End Sub

    Public Sub initializeWaveformPlot()
        scrollablePanel.AutoScroll = True
        scrollablePanel.BackColor = Color.LightBlue

        ' With the 500 by 300 panel from setDrawArea, the Double operands of \ are rounded to
        ' whole numbers: width 450 \ 2 = 225, height 300 \ 3 = 100, gapW 25 \ 2 = 12 and gapH 30 \
        ' 6 = 5, giving a 450 by 600 scroll canvas.
        plotWidth = scrollablePanel.Width * 0.9 \ cols
        plotHeight = scrollablePanel.Height \ (rows / 1.9)
        plotgapW = scrollablePanel.Width * 0.05 \ cols
        plotgapH = scrollablePanel.Height * 0.1 \ rows

        Dim canvasWidth, canvasHeight As Integer
        canvasWidth = cols * plotWidth
        canvasHeight = rows * plotHeight
        scrollablePanel.AutoScrollMinSize = New Size(canvasWidth, canvasHeight)
        For i = 0 To rows - 1
            For j = 0 To cols - 1
                Dim index As Integer = i * cols + j
                formsPlot(index) = New ScottPlot.WinForms.FormsPlot()

                formsPlot(index).Size = New Size(plotWidth, plotHeight)
                ' Each plot is offset by 0.8 of a gap plus one gap per earlier cell, so column 0
                ' starts near x = 10 and column 1 near x = 247.
                formsPlot(index).Location = New Point(j * plotWidth + plotgapW * (j + 0.8), i * plotHeight + plotgapH * (i + 0.8))
                formsPlot(index).Plot.Axes.Bottom.TickLabelStyle.FontSize = tickFontSize
                formsPlot(index).Plot.Axes.Left.TickLabelStyle.FontSize = tickFontSize
                scrollablePanel.Controls.Add(formsPlot(index))
            Next
        Next

    End Sub

    Public Sub readJson()
        Try
            ' A name containing either separator is taken as a path as it stands; otherwise it is
            ' joined to the directory last passed to setFileListBox.
            If selectedJSONFile.Contains(System.IO.Path.DirectorySeparatorChar) Or selectedJSONFile.Contains(System.IO.Path.AltDirectorySeparatorChar) Then
                selectedJSONFileFull = selectedJSONFile
            Else
                selectedJSONFileFull = IO.Path.Combine(dataDir, selectedJSONFile)
            End If
            ' Every exception in this method is swallowed, so a file that fails to open or parse
            ' leaves P empty, not holding the previous file's parameters.
            P = New measureTask.ControlParameter
            SR = New IO.StreamReader(selectedJSONFileFull)
            Using SR
                Serializer = New Newtonsoft.Json.JsonSerializer
                P = CType(Serializer.Deserialize(SR, P.GetType), measureTask.ControlParameter)
                SR.Close()
            End Using
            rtbox_fileinfo.Clear()
            Dim i As Integer
            Dim str As String
            ' If dataDir has no "cRho" segment, IndexOf gives -1, Substring throws and the Catch
            ' clears the info box, although P keeps the parameters that were just read.
            i = dataDir.IndexOf("cRho", StringComparison.OrdinalIgnoreCase)
            str = " Time : " & P.FileNameBase & "  Data Dir : " & dataDir.Substring(i)
            rtbox_fileinfo.AppendText(str & vbNewLine)

            str = " " & PredefinedValues.arraytypename(P.Arraytype) & "  EL # : " & P.ElStart & " ~ " & P.ElEnd & " Spacing=" & P.Elspacing & " N=" & P.MaxN & " cycleLen=" & P.CycleLenval & " Stack=" & P.NoStack
            rtbox_fileinfo.AppendText(str)
        Catch ex As Exception
            rtbox_fileinfo.Clear()
        End Try
    End Sub
    Public Sub setFileListBox(_datadir As String)
        dataDir = _datadir
        ' Files are listed newest first by last write time; a missing directory throws to the
        ' caller, which empties the list.
        Dim files() As String = IO.Directory.GetFiles(dataDir, "*.json")
        files = files.OrderByDescending(Function(f) IO.File.GetLastWriteTime(f)).ToArray()

        ' When called off the UI thread, the method calls itself again on the UI thread with the
        ' same directory, so the listing is read a second time there.
        If fileListBox.InvokeRequired Then
            fileListBox.Invoke(New delegate_filelist(AddressOf setFileListBox), dataDir)
        Else
            fileListBox.Items.Clear()
            For Each _file As String In files
                fileListBox.Items.Add(IO.Path.GetFileName(_file))
            Next
        End If

    End Sub
    Public Sub SetSelectedJsonFile(_fnjson As String)
        Try
            If String.IsNullOrEmpty(_fnjson) Then Return

            selectedJSONFile = _fnjson
            readJson()

            ' Example: OnTime 1000 and OffTime 1000 with NoStack 1 at SampleRate 1200 give nr =
            ' 2000 * 4 * 1 * 1200 / 1000 = 9600 samples.
            nr = CInt((P.OnTime + P.OffTime) * 4 * P.NoStack * mainform._basicsetting.SampleRate / 1000)
            ' Continuing the example with powerLineFreq 60, a cycle holds 1200 / 60 = 20 samples,
            ' so nr60 = 9600 / 20 = 480 rows per block.
            nr60 = CInt(nr / (mainform._basicsetting.SampleRate / PredefinedValues.powerLineFreq))
            nc = mainform._basicsetting.nCols - 1
            Dim fn As String = IO.Path.Combine(dataDir, "Processed", P.FileNameBase & ".d60")
            ' Raw data is converted only when the processed file is missing. If the file still
            ' does not exist afterwards, FileInfo.Length throws and the Catch clears the plots.
            If Not IO.File.Exists(fn) Then
                If String.IsNullOrEmpty(selectedJSONFile) Then Return
                DCraw2apr(dataDir, selectedJSONFile)
            End If
            Dim fileinfo As New IO.FileInfo(fn)
            ' This local shadows the rows field and holds the file length in bytes, not a plot row
            ' count.
            Dim rows As Integer = fileinfo.Length
            ' Each value is a 4-byte Single, so with nc = 14 and nr60 = 480 an 80640-byte file
            ' gives 80640 / 4 / 14 / 480 = 3 blocks; CInt rounds, so a partial final block may
            ' count as a whole one.
            maxIcmd = CInt((rows) / 4 / nc / nr60)
            curIcmd = 1
            ' readD60 fills any cells past the end of the file with zero, so a rounded-up last
            ' block plots as zeros.
            D = readD60(fn, nr60 * maxIcmd, nc)

            plotWaveforms()
        Catch ex As Exception
            ' Nothing of an earlier file stays on view; the box tells why.
            curIcmd = 0
            maxIcmd = 0
            clearwaveform()
            setCmdLabel()
            rtbox_fileinfo.AppendText(vbNewLine & ex.Message)
        End Try

    End Sub
    Private Sub _SelectedDataFile(sender As Object, e As EventArgs) Handles fileListBox.SelectedValueChanged
        ' SelectedItem is Nothing after the list is cleared, and SetSelectedJsonFile returns early
        ' for that case.
        SetSelectedJsonFile(fileListBox.SelectedItem)
    End Sub

    Private Sub _SelectedSysChanged(sender As Object, e As EventArgs) Handles sysListBox.SelectedValueChanged,
        rb_viewDC.CheckedChanged, rb_viewDCIP.CheckedChanged
        Try
            rtbox_fileinfo.Clear()
            If rb_viewDC.Checked Then
                setFileListBox(IO.Path.Combine(mainform.Dirstruct.HomeDir, sysListBox.SelectedItem, "DataDC"))
                clearwaveform()
            ElseIf rb_viewDCIP.Checked Then
                setFileListBox(IO.Path.Combine(mainform.Dirstruct.HomeDir, sysListBox.SelectedItem, "DataIP"))
                clearwaveform()
            Else
                ' Setting Checked raises CheckedChanged, which re-enters this handler through the
                ' DC branch before the file list is set again here.
                rb_viewDC.Checked = True
                setFileListBox(IO.Path.Combine(mainform.Dirstruct.HomeDir, sysListBox.SelectedItem, "DataDC"))
            End If
        Catch ex As Exception
            ' A system without the data folder lists no files.
            fileListBox.Items.Clear()
        End Try
    End Sub
    Private Sub clearwaveform()
        For i = 0 To (rows * cols - 1)
            ' Stops at the first missing plot, which is the case during construction before
            ' initializeWaveformPlot has filled the array.
            If formsPlot(i) Is Nothing Then Return
            formsPlot(i).Plot.Clear()
            formsPlot(i).Refresh()
        Next

    End Sub

    Private Sub mM_Click(sender As Object, e As EventArgs) Handles mM.Click
        curIcmd -= 1
        ' Below block 1 the index is clamped and nothing is redrawn, so pressing minus on the
        ' first block leaves the plots unchanged.
        If curIcmd < 1 Then
            curIcmd = 1
        Else
            plotWaveforms()
        End If
    End Sub
    Private Sub plotwaveform(_x As Single(), _y As Single(), i As Integer)
        ' Scrolls the grid back to the top left on every plot draw.
        scrollablePanel.AutoScrollPosition = New Point(0, 0)
        formsPlot(i).Plot.Clear()
        Dim scatter = formsPlot(i).Plot.Add.Scatter(_x, _y)
        scatter.MarkerStyle = ScottPlot.MarkerStyle.None
        scatter.LineColor = ScottPlot.Color.FromSDColor(System.Drawing.Color.Black)

        Dim str As String = ""
        ' Plot 0 and plot 1 carry the transmitter voltage and current; each later plot i shows
        ' data column i - 2 and is labelled N = i - 1.
        If i > 1 Then
            str = String.Format(" N =  {0}", i - 1)
        ElseIf i = 0 Then
            str = " Tx V"
        ElseIf i = 1 Then
            str = " Tx I"
        End If
        Dim txtAnno = formsPlot(i).Plot.Add.Annotation(str, ScottPlot.Alignment.LowerLeft)
        txtAnno.LabelFontSize = titleFontSize
        txtAnno.LabelBackgroundColor = ScottPlot.Color.FromSDColor(System.Drawing.Color.Yellow).WithAlpha(0.2)

        formsPlot(i).Plot.Axes.AutoScale()
        ' Mouse pan and zoom are turned off on each plot.
        formsPlot(i).UserInputProcessor.IsEnabled = False
        formsPlot(i).Refresh()

    End Sub
    Private Sub plotWaveforms()
        setCmdLabel()
        ' With no file loaded, maxIcmd is 0, so only the label is updated.
        If curIcmd < 1 Or maxIcmd < 1 Then Return

        Dim istartRow, iendRow As Integer
        ' Blocks are 1-based: with nr60 = 480, block 2 covers rows 480 to 959 of D.
        istartRow = (curIcmd - 1) * nr60
        iendRow = (curIcmd) * nr60 - 1
        Dim i As Integer = 0

        ' The last two columns of D go to the first two plots with their sign flipped.
        For nc2 = nc - 2 To nc - 1
            Dim y2(nr60 - 1) As Single
            Dim dt As Single = 1 / PredefinedValues.powerLineFreq
            ' Row k of the block is placed at x = k / powerLineFreq, one power-line period per
            ' row.
            Dim x2 = Enumerable.Range(1, nr60).Select(Function(n) CSng(n * dt)).ToArray

            For r As Integer = istartRow To iendRow
                y2(r - istartRow) = -D(r, nc2)
            Next
            plotwaveform(x2, y2, i)
            i += 1
        Next

        ' The remaining columns 0 to nc - 3 fill plots 2 onward in column order, without a sign
        ' change.
        For nc1 = 0 To nc - 3
            Dim y(nr60 - 1) As Single
            Dim dt As Single = 1 / PredefinedValues.powerLineFreq
            Dim x = Enumerable.Range(1, nr60).Select(Function(n) CSng(n * dt)).ToArray
            For r As Integer = istartRow To iendRow
                y(r - istartRow) = D(r, nc1)
            Next
            plotwaveform(x, y, i)
            i += 1
        Next
    End Sub
    Private Sub pP_Click(sender As Object, e As EventArgs) Handles pP.Click
        curIcmd += 1
        ' Past the last block the index is clamped without a redraw; with no file loaded, maxIcmd
        ' is 0 and the index returns to 0.
        If curIcmd > maxIcmd Then
            curIcmd = maxIcmd
        Else
            plotWaveforms()
        End If
    End Sub

    ''' <summary>
    ''' Reads Singles row by row, one per column, so the file must be stored row-major with nc
    ''' values per row.
    ''' </summary>
    Private Function readD60(fn As String, rows As Integer, cols As Integer) As Single(,)
        Dim result(rows - 1, cols - 1) As Single
        Using fs As New IO.FileStream(fn, IO.FileMode.Open, IO.FileAccess.Read)
            Using readr As New IO.BinaryReader(fs)
                For r As Integer = 0 To rows - 1
                    For c As Integer = 0 To cols - 1
                        ' Reads stop at the end of the stream and the rest of the array is
                        ' zero-filled instead of throwing.
                        If fs.Position < fs.Length Then
                            result(r, c) = readr.ReadSingle()
                        Else
                            result(r, c) = 0
                        End If
                    Next
                Next
            End Using
        End Using
        Return result
    End Function

    Private Sub setButtons()
        Dim _top As Integer = 64
        Dim butH As Integer = 30

        ' The buttons sit to the right of the panel; the label is 150 wide, so minus starts at
        ' +160 and plus at +210 from this edge.
        Dim _butleft As Integer = 20 + scrollablePanel.Width
        Dim butW As Integer = 40
        With labCmd
            .Text = ""
            .Width = 150
            .Left = _butleft
            .Top = _top + 5
        End With
        setCmdLabel()
        With mM
            .Text = "-"
            .Width = butW
            .Left = _butleft + labCmd.Width + 10
            .Top = _top
            .Height = butH
        End With
        With pP
            .Text = "+"
            .Width = butW
            .Left = _butleft + butW + labCmd.Width + 20
            .Top = _top
            .Height = butH
        End With

    End Sub
    Private Sub setCmdLabel()
        labCmd.Text = "TX = " & curIcmd.ToString & " / " & maxIcmd.ToString
    End Sub
    Private Sub setDrawArea()
        With scrollablePanel
            .AutoScroll = True
            .Width = 500 ' Adjust as needed
            .Height = 300 ' Adjust as needed
            .Left = 10
            .Top = 10
        End With
        With rtbox_fileinfo
            .Width = scrollablePanel.Width
            .Left = scrollablePanel.Left
            .Top = scrollablePanel.Top + scrollablePanel.Height + 5
            .Height = 40
        End With

        Dim _ToplableOffset As Integer = 5
        With syslistLabel
            .Left = 20 + scrollablePanel.Width
            .Top = 15 - _ToplableOffset
            .Height = 20
            .Width = 150
            .Text = "Select System"
        End With

        With sysListBox
            .Left = 20 + scrollablePanel.Width + 130
            .Top = 10 - _ToplableOffset
            .Height = 20
            .Width = 120
        End With

        Dim vOff = 30
        With rb_viewDC
            .Left = syslistLabel.Left
            .Top = sysListBox.Top + vOff
            .Text = "DC"
        End With
        With rb_viewDCIP
            .Left = sysListBox.Left
            .Top = sysListBox.Top + vOff
            .Text = "DCIP"
        End With
        ' Setting Checked here raises CheckedChanged, so _SelectedSysChanged runs before any
        ' system is selected; Path.Combine then gets Nothing, throws, and the Catch leaves the
        ' file list empty.
        If Not (rb_viewDC.Checked Or rb_viewDCIP.Checked) Then
            rb_viewDC.Checked = True
        End If

        With fileListBox
            .Left = 20 + scrollablePanel.Width
            .Top = 99
            .Height = scrollablePanel.Height / 2 - 20
            .Width = 250
        End With
    End Sub

End Class
''' <summary>
''' Keeps every repeating WinForms timer it starts in one list, so they can be stopped individually
''' or all together.
''' </summary>
Public Class ScheduledJob
    Public Delegate Sub JobHandler(sender As Object, e As EventArgs)
    Private _timers As List(Of Windows.Forms.Timer) = New List(Of Windows.Forms.Timer)
    Public Delegate Sub ClearDelayedJobItem(obj As Object)
    'Add new timer and register a callback function
    Public Sub Add(interval_ As Long, tag_ As Object, handler_ As JobHandler)
        Dim _timer As New Windows.Forms.Timer()
        _timer.Interval = interval_
        _timer.Tag = tag_ '<<use as parameter object for passing to callback handler
        ' The timer raises Tick with itself as sender, so the handler reaches its parameter object
        ' through the sender's Tag; ticks repeat until Remove or Clear stops the timer.
        AddHandler _timer.Tick, AddressOf handler_.Invoke
        _timers.Add(_timer)
        _timer.Start()
    End Sub
    'Remove timer object declared outside callback
    Public Sub Remove(ByRef t_ As Windows.Forms.Timer)
        t_.Stop()
        t_.Tag = Nothing
        t_.Dispose()
        _timers.Remove(t_)
        t_ = Nothing
    End Sub
    'Stop and destroy all timer objects stored in collection
    Public Sub Clear()
        ' Every timer is stopped and disposed before the list is emptied, so none can tick
        ' afterwards.
        For Each t As Windows.Forms.Timer In _timers
            t.Stop()
            t.Tag = Nothing
            t.Dispose()
            t = Nothing
        Next
        _timers.Clear()
    End Sub
    'Timer count
    Public Function timerCount() As Integer
        Return _timers.Count
    End Function
    'Return timer parameter object
    Public Function tag(ByRef _t As Windows.Forms.Timer) As Object
        Return _t.Tag
    End Function
    'Return all timers
    Public Function getTimers() As List(Of Windows.Forms.Timer)
        ' Returns the internal list itself, so a caller that adds or removes items changes this
        ' object's collection.
        Return _timers
    End Function
End Class
Module Sub_Fun
    ''' <summary>
    ''' True when any three digits appear side by side anywhere in the input, e.g. "run123.json";
    ''' "12a3" gives False.
    ''' </summary>
    Function ContainsThreeConsecutiveNumbers(input As String) As Boolean
        Dim pattern As String = "\d{3}"
        Dim regex As Regex = New Regex(pattern)
        Dim match As Match = regex.Match(input)

        Return match.Success
    End Function
    Function GetNumberBeforeExtension(fileName As String) As Integer

        ' Find the position of the last dot
        Dim dotIndex As Integer = fileName.LastIndexOf(".")

        ' Extract the 3-digit number before the extension
        If dotIndex <> -1 Then
            ' Example: "data045.d60" has its last dot at 7, so the substring from 4 of length 3 is
            ' "045" and the result is 45; fewer than three characters before the dot or any
            ' non-digit makes this throw.
            Dim numberString As String = fileName.Substring(dotIndex - 3, 3)
            Dim number As Integer = Integer.Parse(numberString)
            Return number
        Else
            ' No extension found
            Return fileName
        End If
    End Function
    Function InsertNumberBeforeExtension(fileName As String, number As String) As String

        ' Find the position of the last dot
        Dim dotIndex As Integer = fileName.LastIndexOf(".")
        ' Insert the 3-digit number before the extension
        If dotIndex <> -1 Then
            ' The number is inserted as given, with no padding or length check: "run.json" with
            ' "007" gives "run007.json".
            Dim result As String = fileName.Substring(0, dotIndex) & number & fileName.Substring(dotIndex)
            Return result
        Else
            ' No extension found
            Return fileName
        End If

    End Function
End Module
