' Builds a data-view tab page and draws two sections on a scrollable picture box: interpolated
' apparent resistivity on top and an inversion model below, each with its own colour bar. Picking
' a system and the DC or DCIP mode lists that folder's JSON files. Picking a file runs readJson,
' which derives the .aprj and .invj paths, then readAprj, which loads both and sets colour limits
' through findnearestindex; the picture box is then invalidated. The Paint handler grids scattered
' values with IDG.IDW, keeps the cells that fall inside each section's outline and colours them
' with MapRainbowColor. Colour limits live in colorAdj and the shared PredefinedValues indices,
' and Inversion runs octave-cli on a background task, then reloads the files.
Option Compare Text
Imports System.IO

''' <summary>
''' The class owns the controls it creates and lays them out itself at fixed pixel positions. The
''' constructor builds the page and its controls, and the page is exposed through tabPage. Most
''' event wiring comes from WithEvents fields with Handles clauses, so those handlers are attached
''' as soon as their fields are assigned, before the constructor body runs.
''' </summary>
Public Class colorMap
    '
    ' Class for color map for apparent resistivity values for Mainforms DataTab
    ' Not yet ...
    '   DC/IP inversion results 
    '   Full waveform results
    '   Mse Cost
    '   Other DataTypes
    ' cRho Ver.4.2.0 2024.01.29.
    '
    Private WithEvents btn_appRMinDec, btn_appRMinInc, btn_appRMaxDec, btn_appRMaxInc, btn_linlogAppR As New Button
    ''' <summary>
    ''' Each adjust button is told apart by the Name that setadjButtons gives it, not by its field,
    ''' because they all share adjustPanelHandler.
    ''' </summary>
    Private WithEvents btn_linlogModel As New Button
    Private WithEvents btn_IPMinDec, btn_IPMinInc, btn_IPMaxDec, btn_IPMaxInc, btn_linlogIP As New Button
    Private WithEvents btn_linlogIPModel As New Button
    ''' <summary>
    ''' SelectedValueChanged on this list loads the chosen file through SetSelectedJsonFile; the
    ''' items are bare file names relative to dataDir.
    ''' </summary>
    Public WithEvents fileListBox_ As ListBox
    Public WithEvents pictureBox As PictureBox
    ''' <summary>
    ''' Both buttons sit directly on tabPage, so they form one group and switching between them
    ''' raises CheckedChanged on both, each time running _SelectedSysChanged and rebuilding the file
    ''' list.
    ''' </summary>
    Public WithEvents rb_viewDC, rb_viewDCIP As New RadioButton
    Public WithEvents cb_viewInvOut As New CheckBox
    ''' <summary>
    ''' The class writes the current colour limits into these boxes for display and does not parse
    ''' them back; the limits themselves come from PredefinedValues.rhoRange.
    ''' </summary>
    Public tb_rhomin, tb_rhomax, tb_ipmin, tb_ipmax As New TextBox
    Public random As Random
    ''' <summary>
    ''' Set by readJson from the JSON file's FileNameBase; the Full variants always point into
    ''' dataDir\Processed, and readJson clears all four to empty before each read.
    ''' </summary>
    Public selectedAprjFile, selectedAprjFileFull, selectedInvjFile, selectedInvjFileFull As String
    ''' <summary>
    ''' Holds either a bare file name, taken as relative to dataDir, or a path containing a
    ''' directory separator. While it is empty the Paint handler and CalAppRho return at once.
    ''' </summary>
    Public selectedJSONFile As String = ""
    Public selectedJSONFileFull As String = ""
    Private WithEvents ReCalApp, Inversion, RegenButton, pP, mM As New Button
    Private WithEvents scrollPanel As Panel
    Private WithEvents adjustPanel As Panel
    ''' <summary>
    ''' Replaced wholesale by readAprj; nEl becomes head03_2 + 3 and maxN becomes head03_1, and
    ''' those two sizes drive the grid extents, outline tests and axis ticks.
    ''' </summary>
    Private Aprj As New Mainform.dcData
    Private adjBtnList As List(Of Control)
    ''' <summary>
    ''' Holds the minimum, maximum and scale string for each section; drawcbar and the cell loops in
    ''' drawDCData read them, and only adjustPanelHandler and findnearestindex change them.
    ''' </summary>
    Private colorAdj As New colorAdjust
    Private dataDir As String
    ''' <summary>
    ''' Both delegates are bound to Mainform's shared methods here; runInversion calls appendRtbText
    ''' from worker threads.
    ''' </summary>
    Private DCraw2apr As delegateDCraw2apr = AddressOf Mainform.DCraw2apr
    Private appendRtbText As delegateappendRtbText = AddressOf Mainform.appendRtbText
    ''' <summary>
    ''' Each tuple pairs grid points, in electrode-spacing units, with the interpolated values at
    ''' the same index; drawDCData walks both lists together with one counter.
    ''' </summary>
    Private gRa, gMod As Tuple(Of List(Of PointF), List(Of Single))
    ''' <summary>
    ''' While True, each paint rebuilds gRa. readAprj sets it True after loading a file, and the
    ''' zoom, scroll and regen handlers set it False, because zooming and scrolling only change the
    ''' pixel mapping and not the grid points.
    ''' </summary>
    Private gridAgain As Boolean = True
    ''' <summary>
    ''' The model counterpart of gridAgain: True makes the next paint rebuild gMod, and readAprj
    ''' sets it True whenever it loads an .invj file.
    ''' </summary>
    Private gridAgainM As Boolean = True
    ''' <summary>
    ''' Cell size in pixels: the base is baseUnit times the grid step, 20 * 0.25 = 5, and the scaled
    ''' size is the base times zoomV, for example 5 * 1.4 = 7.
    ''' </summary>
    Private gridHeight, gridWidth, gridWidthBase, gridHeightBase As Integer
    Private baseUnit As Integer
    Private icmd As Integer
    Private Invj As New Mainform.invData
    Private lab_appR, lab_Model As New Label
    Private lab_ipVal, lab_ipModel As New Label
    Private lab_scale, lab_min, lab_max As New Label
    ''' <summary>
    ''' maxN bounds the depth of both section outlines; it starts at 10 and readAprj replaces it
    ''' with head03_1.
    ''' </summary>
    Private maxN As Integer
    ''' <summary>
    ''' nEl0 is the minimum electrode count used for the picture width; nEl stays 0 until a file is
    ''' loaded, so the first layout uses nEl0.
    ''' </summary>
    Private nEl0, nEl As Integer
    ''' <summary>
    ''' Measurement parameters read from the selected JSON file; FileNameBase names the derived
    ''' files and Arraytype chooses which pseudosection dots drawAxis draws.
    ''' </summary>
    Private P As New measureTask.ControlParameter()
    Private prevJson As String = ""
    Private rtbox_fileinfo, rtbox_inversion As RichTextBox
    Private Serializer As New Newtonsoft.Json.JsonSerializer()
    ''' <summary>
    ''' One reader field is shared by readJson and readAprj; each read assigns a fresh StreamReader
    ''' and disposes it with Using before the next read.
    ''' </summary>
    Private SR As StreamReader
    Private tickLen, elLen As Integer
    ''' <summary>
    ''' These positions are set at the start of every paint in drawDCData and then read by drawAxis
    ''' and drawcbar, so those two may only run after it sets them.
    ''' </summary>
    Private x0, x1, y00, y01, y02 As Integer
    ''' <summary>
    ''' zoomLevel moves in steps of 2 between 0 and 10, giving zoomV = 1 + zoomLevel / 10, so from
    ''' 1.0 to 2.0.
    ''' </summary>
    Private zoomLevel As Integer
    ''' <summary>
    ''' Unzoomed picture size from setDrawParam; resizePictureBox multiplies it by zoomV.
    ''' </summary>
    Private pictureBoxWidth, pictureBoxHeight As Integer
    Private zoomV As Single
    Public WithEvents sysListBox As ComboBox
    Public syslistLabel As Label
    ''' <summary>
    ''' The controls are placed on this page, directly or through scrollPanel and adjustPanel.
    ''' </summary>
    Public tabPage As TabPage
    ''' <summary>
    ''' Order matters here: adjBtnList must exist before setadjButtons names and places it,
    ''' setDrawParam must give the picture height before setDrawArea sizes the panel, setButtons
    ''' uses the panel width, and the system list is filled last because selecting it lists files
    ''' into controls that must already exist.
    ''' </summary>
    Public Sub New()
        tabPage = New TabPage("DataView")
        fileListBox_ = New ListBox
        AddHandler fileListBox_.MouseEnter, AddressOf filelistbox__MouseEnter
        sysListBox = New ComboBox
        syslistLabel = New Label
        pictureBox = New PictureBox
        scrollPanel = New Panel
        AddHandler scrollPanel.MouseEnter, AddressOf scrollablePanel_MouseEnter
        adjustPanel = New Panel
        rtbox_fileinfo = New RichTextBox
        rtbox_inversion = New RichTextBox
        scrollPanel.Controls.Add(pictureBox)
        tabPage.Controls.Add(scrollPanel)
        tabPage.Controls.Add(adjustPanel)
        tabPage.Controls.Add(mM)
        tabPage.Controls.Add(pP)
        tabPage.Controls.Add(ReCalApp)
        tabPage.Controls.Add(Inversion)
        tabPage.Controls.Add(fileListBox_)
        tabPage.Controls.Add(rtbox_inversion)
        tabPage.Controls.Add(rtbox_fileinfo)
        tabPage.Controls.Add(sysListBox)
        tabPage.Controls.Add(syslistLabel)
        tabPage.Controls.Add(rb_viewDC)
        tabPage.Controls.Add(rb_viewDCIP)
        tabPage.Controls.Add(cb_viewInvOut)
        ' Add to adjPanel
        adjBtnList = New List(Of Control) From {btn_linlogAppR, btn_linlogModel, btn_linlogIP, btn_linlogIPModel, btn_appRMinDec, btn_appRMinInc, btn_appRMaxDec, btn_appRMaxInc, btn_IPMinDec, btn_IPMinInc, btn_IPMaxDec, btn_IPMaxInc}
        ' The list order here matches the name, label and location arrays in setadjButtons, which
        ' are indexed in parallel, so a button added or moved here must be added or moved there
        ' too.
        For Each aB In adjBtnList
            adjustPanel.Controls.Add(aB)
            AddHandler aB.Click, AddressOf adjustPanelHandler
        Next
        adjustPanel.Controls.Add(tb_rhomin)
        adjustPanel.Controls.Add(tb_rhomax)
        adjustPanel.Controls.Add(tb_ipmin)
        adjustPanel.Controls.Add(tb_ipmax)
        adjustPanel.Controls.Add(lab_appR)
        adjustPanel.Controls.Add(lab_Model)
        adjustPanel.Controls.Add(lab_ipVal)
        adjustPanel.Controls.Add(lab_ipModel)
        adjustPanel.Controls.Add(lab_scale)
        adjustPanel.Controls.Add(lab_min)
        adjustPanel.Controls.Add(lab_max)
        ' Defaults until a file is loaded: a depth limit of 10 and a picture width for 24
        ' electrodes.
        maxN = 10
        nEl0 = 24
        zoomLevel = 0
        zoomV = 1.0

        ' baseUnit is the pixel length of one electrode spacing at zoom 1 and the margin around
        ' the sections; most sizes below are multiples of it.
        tickLen = 5
        baseUnit = 20
        gridWidthBase = 5
        gridHeightBase = 5
        ' setadjButtons fills the text boxes from rhoRange at the current iaprmin and iaprmax, so
        ' those shared indices must already be valid when the constructor runs.
        setadjButtons() '' min Max Rho & IP buttons
        ' setDrawParam runs before setDrawArea, because setDrawArea sizes the scroll panel from
        ' pictureBoxHeight; with nEl still 0 it gives 40 + 20 * 23 + 80 = 580 by 280 pixels.
        setDrawParam()
        setDrawArea()
        ' setButtons places the buttons to the right of the scroll panel, so it needs the width
        ' that setDrawArea has just set.
        setButtons()
        For Each sys In Mainform._basicsetting.SystemList
            sysListBox.Items.Add(sys)
        Next
        ' Selecting the first system fills the file list through _SelectedSysChanged; SystemList
        ' needs at least one entry, or setting SelectedIndex to 0 throws.
        sysListBox.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Rebuilds the apparent-resistivity file for the current selection through Mainform.DCraw2apr
    ''' before rereading, so readAprj loads what that call produced; then it resizes the drawing
    ''' area and repaints.
    ''' </summary>
    Public Sub CalAppRho()
        If String.IsNullOrEmpty(selectedJSONFile) Then
            Return
        End If
        ' dataDir and the selected name are passed as they are; when the name is already a path,
        ' readJson keeps it and does not join it to dataDir.
        Call DCraw2apr.Invoke(dataDir, selectedJSONFile)
        Call readJson()
        Call readAprj()
        Call resetDrawArea()
        prevJson = selectedJSONFile
        icmd = Aprj.head03_2
        pictureBox.Invalidate()
    End Sub
    ''' <summary>
    ''' For each limit, takes the rhoRange index whose value is closest to Aprj.Rhoamin or Rhoamax
    ''' by absolute difference; the strict &lt; keeps the earlier index on a tie. For example, with
    ''' rhoRange {1, 10, 100} and Rhoamin 7 the minimum index is 1, and with Rhoamax 300 the maximum
    ''' index is 2. The model limits are set to the same indices.
    ''' </summary>
    Public Sub findnearestindex()
        PredefinedValues.iaprmin = -1
        PredefinedValues.iaprmax = -1
        ' A difference at or above this start value never wins, which would leave an index at -1.
        Dim minDiff As Integer = 100000000
        Dim maxDiff As Integer = 100000000
        ' find suitable intial value for index values
        Try
            For i = 0 To PredefinedValues.rhoRange.Length - 1
                ' CInt rounds half to even and throws OverflowException for values beyond the
                ' Integer range; the Catch below then falls back to the fixed indices 0 and 10.
                Dim mindiff1 As Integer = Math.Abs(PredefinedValues.rhoRange(i) - CInt(Aprj.Rhoamin))
                Dim maxDiff1 As Integer = Math.Abs(PredefinedValues.rhoRange(i) - CInt(Aprj.Rhoamax))
                If mindiff1 < minDiff Then
                    minDiff = mindiff1
                    PredefinedValues.iaprmin = i
                    PredefinedValues.imodmin = i
                End If
                If maxDiff1 < maxDiff Then
                    maxDiff = maxDiff1
                    PredefinedValues.iaprmax = i
                    PredefinedValues.imodmax = i
                End If
            Next
        Catch ex As Exception
            ' Fallback indices after any failure in the search; the exception text replaces the
            ' file information.
            PredefinedValues.iaprmax = 10
            PredefinedValues.iaprmin = 0
            PredefinedValues.imodmax = 10
            PredefinedValues.imodmin = 0
            rtbox_fileinfo.Clear()
            rtbox_fileinfo.AppendText(ex.ToString)
        End Try
        ' Equal limits leave the colour scale no range, so the maximum takes the next entry up,
        ' or the minimum the next one down at the top of the range.
        If PredefinedValues.iaprmin = PredefinedValues.iaprmax Then
            ' For example, with both limits at index 5 and an upper bound above 5, the maximum
            ' moves to 6; with both at the upper bound, the minimum moves down by one instead.
            If PredefinedValues.iaprmax < PredefinedValues.rhoRange.GetUpperBound(0) Then PredefinedValues.iaprmax += 1 Else PredefinedValues.iaprmin -= 1
            PredefinedValues.imodmin = PredefinedValues.iaprmin
            PredefinedValues.imodmax = PredefinedValues.iaprmax
        End If

        ' colorAdj takes the values at the chosen indices, so the colour bars and cells use the
        ' rounded table steps, not the exact data extremes.
        colorAdj.apprMin = PredefinedValues.rhoRange(PredefinedValues.iaprmin)
        colorAdj.apprMax = PredefinedValues.rhoRange(PredefinedValues.iaprmax)

        colorAdj.modrMin = PredefinedValues.rhoRange(PredefinedValues.imodmin)
        colorAdj.modrMax = PredefinedValues.rhoRange(PredefinedValues.imodmax)
        ' The method can run off the UI thread, so the text boxes are written through Invoke when
        ' needed.
        If tb_rhomax.InvokeRequired Then
            tb_rhomin.Invoke(Sub()
                                 tb_rhomin.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmin).ToString
                                 tb_rhomax.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmax).ToString
                             End Sub)
        Else
            tb_rhomin.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmin).ToString
            tb_rhomax.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmax).ToString
        End If
    End Sub
    ''' <summary>
    ''' Interpolates the inversion model onto a regular grid. Each InvModel row gives its horizontal
    ''' position in column 0, its depth in column 2 and its value in column 4; the positions are
    ''' divided by the electrode spacing so they share the axis units with gridRa and checkInsideM.
    ''' </summary>
    Public Function gridMod(ByVal _gp As GridParam) As Tuple(Of List(Of PointF), List(Of Single))
        Dim inputMod As New List(Of Pointvalue)
        ' GetUpperBound(0) is the last row index, so every row of the two-dimensional model array
        ' is used.
        For jk = 0 To Invj.InvModel.GetUpperBound(0)
            inputMod.Add(New Pointvalue() With {.X = Invj.InvModel(jk, 0) / Aprj.elspacing,
                         .Y = Invj.InvModel(jk, 2) / Aprj.elspacing, .Value = Invj.InvModel(jk, 4)})
        Next
        '
        Dim stepV As Single = _gp.stepV
        ' The radius, neighbour count and power are passed straight to IDG.IDW; drawDCData
        ' supplies radius 3, 4 neighbours and power 2 for the model.
        Dim radius As Single = _gp.radius
        Dim noNeighbors As Integer = _gp.noNeighbors
        Dim power As Single = _gp.power
        ' Ra grid points ? 
        Dim gridPs As New List(Of PointF)
        ' The grid spans from the first electrode to two spacings past head03_2 across, and down
        ' to half of head03_1 in depth.
        For i = 1 To Aprj.head03_2 + 2 Step stepV
            ' With a step of 0.25 and head03_1 = 10, the depth runs 0, 0.25 … 5, that is 21 rows.
            For j As Single = 0 To Aprj.head03_1 / 2.0 Step stepV
                gridPs.Add(New PointF With {.X = i, .Y = j})
            Next
        Next
        ' gI holds one value per entry of gridPs in the same order, which the paint loop relies on
        ' when it indexes Item2 alongside Item1.
        Dim gI As List(Of Single) = IDG.IDW(inputMod, gridPs, power, noNeighbors, radius)
        '
        Return New Tuple(Of List(Of PointF), List(Of Single))(gridPs, gI)
    End Function
    ''' <summary>
    ''' Interpolates the apparent-resistivity points Ra01 onto a regular grid in electrode-spacing
    ''' units, ready for the cell loop in drawDCData.
    ''' </summary>
    Public Function gridRa(ByVal _gp As GridParam) As Tuple(Of List(Of PointF), List(Of Single))
        ' The grid is built from a new list holding the elements of Ra01.
        Dim inputRa As New List(Of Pointvalue)(Aprj.Ra01)
        Dim stepV As Single = _gp.stepV
        Dim radius As Single = _gp.radius
        Dim noNeighbors As Integer = _gp.noNeighbors
        Dim power As Single = _gp.power
        ' Ra grid points ? 
        Dim gridPs As New List(Of PointF)
        ' The grid runs one spacing further across than gridMod, up to head03_2 + 3, which
        ' readAprj also uses as nEl.
        For i = 1 To Aprj.head03_2 + 3 Step stepV
            ' The depth starts at 0.5, so with head03_1 = 10 it runs 0.5, 0.75 … 5.75, that is 22
            ' rows; checkInsideP later keeps only depths between 0.75 and (maxN + 1) / 2.
            For j As Single = 0.5 To (Aprj.head03_1 + 1.5) / 2.0 Step stepV
                gridPs.Add(New PointF With {.X = i, .Y = j})
            Next
        Next
        ' drawDCData supplies radius 1.5, 3 neighbours and power 2 for this section.
        Dim gI As List(Of Single) = IDG.IDW(inputRa, gridPs, power, noNeighbors, radius)
        Return New Tuple(Of List(Of PointF), List(Of Single))(gridPs, gI)
    End Function
    ''' <summary>
    ''' Loads the .aprj and .invj files whose paths readJson has set, so readJson must run first. A
    ''' missing .aprj leaves the earlier Aprj, nEl and maxN in place, but the Paint handler checks
    ''' the same path and skips that section.
    ''' </summary>
    Public Sub readAprj()
        If (File.Exists(selectedAprjFileFull)) Then
            SR = New StreamReader(selectedAprjFileFull)
            Using SR
                Aprj = Serializer.Deserialize(SR, Aprj.GetType)
                ' nEl and maxN must be updated together with Aprj, because the grid extents and
                ' the outline tests read them at the next paint.
                nEl = Aprj.head03_2 + 3
                maxN = Aprj.head03_1
                gridAgain = True
                SR.Close()
            End Using
            '
            If Aprj.Rhoamin = 0 Then
                ' A zero Rhoamin counts as unset, and the limits are then found from the Rhoa01
                ' values.
                Call Mainform.findMinMax(Aprj.Rhoa01, Aprj.Rhoamin, Aprj.Rhoamax)
            End If
            ' The colour indices are reset for every loaded .aprj, so limits adjusted by hand do
            ' not carry over to the next file.
            findnearestindex()
        Else
            rtbox_fileinfo.Clear()
            rtbox_fileinfo.AppendText("No corresponding aprj file. Select Other json")
        End If
        ' An older Invj stays in memory when no .invj exists, but drawDCData checks the file path
        ' before drawing the model.
        If File.Exists(selectedInvjFileFull) Then
            SR = New StreamReader(selectedInvjFileFull)
            Using SR
                Invj = Serializer.Deserialize(SR, Invj.GetType)
                gridAgainM = True
                SR.Close()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Reads the measurement parameters and derives the aprj and invj names from FileNameBase,
    ''' always under dataDir\Processed. Any error is swallowed; on a failed read the names are
    ''' empty, so no section of an earlier file is drawn for this one.
    ''' </summary>
    Public Sub readJson()
        ' Every failure, including a missing or malformed JSON file, lands in the empty Catch,
        ' leaving the names cleared and the information box as it was.
        Try
            selectedAprjFile = "" : selectedAprjFileFull = ""
            selectedInvjFile = "" : selectedInvjFileFull = ""
            ' A name that contains either separator character is taken as a path; any other name
            ' is joined to dataDir.
            If selectedJSONFile.Contains(Path.DirectorySeparatorChar) Or selectedJSONFile.Contains(Path.AltDirectorySeparatorChar) Then
                selectedJSONFileFull = selectedJSONFile
            Else
                selectedJSONFileFull = Path.Combine(dataDir, selectedJSONFile)
            End If
            SR = New StreamReader(selectedJSONFileFull)
            Using SR
                ' A fresh serializer is made for each JSON read and stays in the field, so
                ' readAprj then uses this one.
                Serializer = New Newtonsoft.Json.JsonSerializer()
                P = Serializer.Deserialize(SR, P.GetType)
                ' All three derived names come from FileNameBase alone.
                selectedAprjFile = P.FileNameBase & ".aprj"
                selectedAprjFileFull = Path.Combine(dataDir, "Processed", P.FileNameBase & ".aprj")
                selectedInvjFile = P.FileNameBase & ".invj"
                selectedInvjFileFull = Path.Combine(dataDir, "Processed", P.FileNameBase & ".invj")
                Debug.WriteLine("readJson(): selected Aprj file : " & selectedAprjFileFull)
                Debug.WriteLine("readJson(): selected invj file : " & selectedInvjFileFull)

                SR.Close()
            End Using
            rtbox_fileinfo.Clear()
            ' IndexOf returns -1 when dataDir does not contain the marker, and Substring(-1) then
            ' throws into the empty Catch, so only the cleared box remains.
            Dim ii As Integer = dataDir.IndexOf("cRho", StringComparison.OrdinalIgnoreCase)
            Dim s As String = " Time : " & P.FileNameBase & "  Data Dir : " & dataDir.Substring(ii)
            rtbox_fileinfo.AppendText(s & vbCrLf)
            ' Arraytype indexes arraytypename directly, so an out-of-range value throws into the
            ' Catch after the first line has already been appended.
            s = " " & PredefinedValues.arraytypename(P.Arraytype) & "  EL # : " & P.ElStart & " ~ " & P.ElEnd & " Spacing=" & P.Elspacing & " N=" & P.MaxN & " cycleLen=" & P.CycleLenval & " Stack=" & P.NoStack
            rtbox_fileinfo.AppendText(s)
        Catch ex As Exception
        End Try
    End Sub
    '
    Private Sub _runInversion(ByVal sender As Object, ByVal e As EventArgs) Handles Inversion.Click
        ' The Enabled check stops a second click from starting another run while runInversion has
        ' the button disabled.
        If CType(sender, Button).Enabled Then
            runInversion()
        End If
    End Sub
    ''' <summary>
    ''' Shows the inversion log box, then does the whole run on a thread-pool task so the UI stays
    ''' responsive; the button is disabled for the run and restored when Octave exits or fails to
    ''' start.
    ''' </summary>
    Public Sub runInversion()
        rtbox_inversion.Visible = True
        rtbox_inversion.BringToFront()
        ' The task body touches controls only through Invoke or through appendRtbText.
        Task.Run(Sub()
                     '
                     Dim s As String = " Aprj = " & selectedAprjFile
                     Console.WriteLine(s)
                     Call appendRtbText.Invoke(rtbox_inversion, s)
                     '
                     If (String.IsNullOrEmpty(selectedAprjFile) Or String.IsNullOrEmpty(dataDir)) Then
                         Console.WriteLine(" Null " & selectedAprjFile)
                         Return
                     End If
                     ' Inside the task this is normally a worker thread, so the Invoke branch is
                     ' the one taken; the other branch covers a call that is already on the UI
                     ' thread.
                     If Inversion.InvokeRequired Then
                         Inversion.Invoke(Sub()
                                              Inversion.Text = "Inv ..."
                                              Inversion.Enabled = False
                                          End Sub)
                     Else
                         Inversion.Text = "Inv ..."
                         Inversion.Enabled = False
                     End If

                     Dim myProcess As New Process()
                     Dim os = Environment.OSVersion
                     ' The script folder is two levels above dataDir: with dataDir =
                     ' HomeDir\System\DataDC, f is HomeDir\elris.
                     Dim f As String = Path.Combine(dataDir, "..", "..", "elris")
                     Dim m As String = Path.Combine(f, "invert.m")
                     Dim d As String = Path.Combine(dataDir, "Processed")
                     Console.WriteLine(f)
                     Console.WriteLine(d)
                     ' On Windows, octave-cli is found through the search path; elsewhere the
                     ' fixed path is used.
                     If (os.Platform = PlatformID.Win32NT) Then
                         myProcess.StartInfo.FileName = "octave-cli"
                     Else
                         myProcess.StartInfo.FileName = "/usr/bin/octave-cli"
                     End If
                     Console.WriteLine(myProcess.StartInfo.FileName)

                     ' shellExe is fixed to False, so both output streams are redirected and read
                     ' as UTF-8 without a console window.
                     Dim shellExe As Boolean = False
                     myProcess.StartInfo.RedirectStandardOutput = Not shellExe
                     myProcess.StartInfo.RedirectStandardError = Not shellExe
                     myProcess.StartInfo.UseShellExecute = shellExe
                     myProcess.StartInfo.CreateNoWindow = Not shellExe
                     If Not shellExe Then
                         myProcess.StartInfo.StandardOutputEncoding = System.Text.Encoding.UTF8
                         myProcess.StartInfo.StandardErrorEncoding = System.Text.Encoding.UTF8
                     End If
                     ' These handlers run on thread-pool threads, one line per call; the empty and
                     ' null lines that mark the end of a stream are dropped.
                     Dim o As DataReceivedEventHandler = Sub(sender As Object, e As DataReceivedEventArgs)
                                                             If Not String.IsNullOrEmpty(e.Data) Then
                                                                 Console.WriteLine(" Data : " & e.Data)
                                                                 Call appendRtbText.Invoke(rtbox_inversion, e.Data)
                                                             End If
                                                         End Sub
                     Dim er As DataReceivedEventHandler = Sub(sender As Object, e As DataReceivedEventArgs)
                                                              If Not String.IsNullOrEmpty(e.Data) Then
                                                                  Console.WriteLine(" Error : " & e.Data)

                                                                  Call appendRtbText.Invoke(rtbox_inversion, e.Data)
                                                              End If
                                                          End Sub
                     AddHandler myProcess.OutputDataReceived, o
                     AddHandler myProcess.ErrorDataReceived, er
                     ' The -p option puts the script folder on Octave's search path; after the
                     ' script path, the folder, the Processed directory and the bare .aprj name
                     ' reach the script as its arguments, all quoted so paths with spaces survive.
                     myProcess.StartInfo.Arguments = " -p """ & f & """ """ & m & """ """ & f & """ """ & d & """ """ & selectedAprjFile & """"
                     Try
                         myProcess.Start()
                     Catch ex As Exception
                         ' Octave could not be started: the log shows why, and the button is
                         ' usable again.
                         Call appendRtbText.Invoke(rtbox_inversion, ex.Message)
                         Inversion.Invoke(Sub()
                                              Inversion.Text = "Inversion"
                                              Inversion.Enabled = True
                                          End Sub)
                         Return
                     End Try
                     If Not shellExe Then
                         ' Both streams are read asynchronously, so neither pipe can fill and
                         ' stall Octave; these calls must follow Start.
                         myProcess.BeginOutputReadLine() '' Async read
                         myProcess.BeginErrorReadLine()
                     End If
                     ' The parameterless WaitForExit also waits for the redirected streams to
                     ' reach their end, so every output line has been appended before the button
                     ' is restored.
                     myProcess.WaitForExit()
                     If Inversion.InvokeRequired Then
                         Inversion.Invoke(Sub()
                                              Inversion.Text = "Inversion"
                                              Inversion.Enabled = True
                                              rtbox_inversion.Visible = False
                                          End Sub)
                     Else
                         Inversion.Text = "Inversion"
                         Inversion.Enabled = True
                         rtbox_inversion.Visible = False
                     End If
                     ' Reloading picks up the invj written by the inversion; it touches the
                     ' controls, so it runs on their thread.
                     Inversion.Invoke(Sub() redrawData())
                     ' ExitCode is read before Close, which releases the process information it
                     ' comes from.
                     Dim r As Integer = myProcess.ExitCode
                     myProcess.Close()
                     myProcess.Dispose()
                 End Sub)
        '
    End Sub
    ''' <summary>
    ''' A synchronous variant that blocks the calling thread until Octave exits, writing its
    ''' standard output line by line into rtbox_fileinfo and reloading the data afterwards.
    ''' </summary>
    Public Sub __runInversion()
        Inversion.Text = "Inv ..."
        Inversion.Enabled = False
        Dim myProcess As New Process()
        Dim os = Environment.OSVersion
        Dim f As String = Path.Combine(dataDir, "..", "..", "elris")
        Dim m As String = Path.Combine(f, "invert.m")
        Dim d As String = Path.Combine(dataDir, "Processed")
        ' The paths above are built before this check; String.IsNullOrEmpty guards the selected
        ' name and dataDir.
        If (String.IsNullOrEmpty(selectedAprjFile) Or String.IsNullOrEmpty(dataDir)) Then
            Return
        End If
        If (os.Platform = PlatformID.Win32NT) Then
            myProcess.StartInfo.FileName = "octave-cli"
        Else
            myProcess.StartInfo.FileName = "/usr/bin/octave-cli"
        End If
        ' Only standard output is read here, so standard error is not redirected; an unread pipe
        ' would fill and block Octave.
        myProcess.StartInfo.RedirectStandardOutput = True
        myProcess.StartInfo.RedirectStandardError = False
        myProcess.StartInfo.UseShellExecute = False
        myProcess.StartInfo.CreateNoWindow = True
        myProcess.StartInfo.StandardOutputEncoding = System.Text.Encoding.UTF8
        myProcess.StartInfo.Arguments = " -p """ & f & """ """ & m & """ """ & f & """ """ & d & """ """ & selectedAprjFile & """"
        myProcess.Start()
        ' ReadLine blocks until Octave writes a line or closes its output, so the loop ends only
        ' when the process closes standard output.
        Dim so As StreamReader = myProcess.StandardOutput
        Dim r As Integer
        While Not so.EndOfStream
            Dim line As String = so.ReadLine()
            Call Mainform.appendRtbText(rtbox_fileinfo, line)
        End While
        myProcess.WaitForExit()
        Inversion.Text = "Inversion"
        Inversion.Enabled = True
        Call redrawData()
        r = myProcess.ExitCode
        myProcess.Close()
        myProcess.Dispose()
    End Sub
    '
    Private Sub _SelectedDataFile(ByVal sender As Object, ByVal e As EventArgs) Handles fileListBox_.SelectedValueChanged
        ' SelectedItem is Nothing when the selection is cleared, and SetSelectedJsonFile then
        ' returns without loading.
        SetSelectedJsonFile(fileListBox_.SelectedItem)
    End Sub
    ''' <summary>
    ''' The data folder is HomeDir\&lt;system&gt;\DataDC or DataIP. When neither mode is checked, DC
    ''' is checked first; that raises CheckedChanged and re-enters this handler, so the DC list is
    ''' built twice.
    ''' </summary>
    Private Sub _SelectedSysChanged(sender As Object, e As EventArgs) Handles sysListBox.SelectedValueChanged, rb_viewDCIP.CheckedChanged, rb_viewDC.CheckedChanged
        Try
            rtbox_fileinfo.Clear()
            If rb_viewDC.Checked Then
                setFileListBox(Path.Combine(Mainform.Dirstruct.HomeDir, sysListBox.SelectedItem, "DataDC"))
            ElseIf rb_viewDCIP.Checked Then
                setFileListBox(Path.Combine(Mainform.Dirstruct.HomeDir, sysListBox.SelectedItem, "DataIP"))
            Else
                ' Any exception, for example a missing folder or no selected system, leaves the
                ' file list empty through the Catch.
                rb_viewDC.Checked = True
                setFileListBox(Path.Combine(Mainform.Dirstruct.HomeDir, sysListBox.SelectedItem, "DataDC"))
            End If
        Catch ex As Exception
            ' A system without the data folder lists no files.
            fileListBox_.Items.Clear()
        End Try
    End Sub
    '
    Public Sub setFileListBox(ByVal _datadir As String)
        ' dataDir is assigned before the directory is read, so a failed listing still changes the
        ' folder that later reads use.
        dataDir = _datadir
        Dim tsort() As String = Directory.GetFiles(dataDir, "*.json")
        ' Newest first by last write time, so the latest measurement is at the top of the list.
        tsort = tsort.OrderByDescending(Function(f) File.GetLastWriteTime(f)).ToArray
        ' Off the UI thread the method calls itself again through Invoke, and that call reads and
        ' sorts the folder again on the UI thread.
        If fileListBox_.InvokeRequired Then
            Call fileListBox_.Invoke(New delegate_filelist(AddressOf setFileListBox), dataDir)
        Else
            fileListBox_.Items.Clear()
            For Each f In tsort
                fileListBox_.Items.Add(Path.GetFileName(f))
            Next
        End If
    End Sub
    ''' <summary>
    ''' An empty name is ignored. The order matters: readJson sets the paths that readAprj opens,
    ''' and readAprj sets nEl, which resetDrawArea uses for the picture width.
    ''' </summary>
    Public Sub SetSelectedJsonFile(ByVal _fnjson As String)
        If String.IsNullOrEmpty(_fnjson) Then
            Return
        End If
        selectedJSONFile = _fnjson
        Call readJson()
        Call readAprj()
        Call resetDrawArea()
        pictureBox.Invalidate()
    End Sub
    ''' <summary>
    ''' Wired to the ReCalApp button.
    ''' </summary>
    Private Sub _CalAppRho(ByVal sender As Object, ByVal e As EventArgs) Handles ReCalApp.Click
        Call CalAppRho()
    End Sub
    ''' <summary>
    ''' Lays out the fixed left column (scroll panel, file information box, hidden log box) and the
    ''' right column, which starts 20 pixels past the scroll panel. It runs at construction and
    ''' again from resetDrawArea after each file load.
    ''' </summary>
    Private Sub setDrawArea()
        With scrollPanel
            .AutoScroll = True
            ' The panel is 25 spacings wide, 500 pixels, and scrolls when the picture box is
            ' larger; its height is the picture height plus 20, so 300 by default.
            .Width = baseUnit * 25
            .Height = pictureBoxHeight + baseUnit + 0
            .Left = 10
            .Top = 10
        End With
        ' The information box sits 5 pixels below the scroll panel, at 10 + 300 + 5 = 315 by
        ' default.
        With rtbox_fileinfo
            .Width = scrollPanel.Width
            .Left = scrollPanel.Left
            .Top = scrollPanel.Top + scrollPanel.Height + 5
            .Height = 40
        End With
        ' The log box covers the scroll panel and stays hidden until an inversion runs or View Inv
        ' Log is checked.
        With rtbox_inversion
            .Width = scrollPanel.Width
            .Left = scrollPanel.Left
            .Top = scrollPanel.Top + 5
            .Height = scrollPanel.Height - 10
            .Visible = False
        End With
        ' 
        With pictureBox
            .Width = pictureBoxWidth
            .Height = pictureBoxHeight
            .BackColor = Color.White
            .BorderStyle = BorderStyle.Fixed3D
            .SizeMode = PictureBoxSizeMode.AutoSize
        End With
        ' To Tab control
        Dim dx As Integer = 5
        ' The right column starts at 20 + 500 = 520 pixels; the combo box sits 130 pixels further
        ' right, next to its label.
        With syslistLabel
            .Left = 20 + scrollPanel.Width
            .Top = 15 - dx
            .Height = 20
            .Width = 150
            .Text = "Select System"
        End With
        With sysListBox
            .Left = 20 + scrollPanel.Width + 130
            .Top = 10 - dx
            .Height = 20
            .Width = 120
        End With
        Dim dcipyoffset As Integer = 30
        With rb_viewDC
            .Left = syslistLabel.Left
            .Top = sysListBox.Top + dcipyoffset
            .Text = "DC"
            .Width = 50
        End With
        With rb_viewDCIP
            .Left = rb_viewDC.Left + rb_viewDC.Width + 10
            .Top = sysListBox.Top + dcipyoffset
            .Text = "DCIP"
            .Width = 70
        End With
        With cb_viewInvOut
            .Left = rb_viewDCIP.Left + rb_viewDCIP.Width + 10
            .Top = sysListBox.Top + dcipyoffset
            .Text = "View Inv Log"
            .Width = 110
            .ForeColor = System.Drawing.Color.BlueViolet
            .Checked = False
        End With
        ' At construction this runs before sysListBox has items, so the handler it triggers finds
        ' no selected system; its Catch leaves the file list empty until the constructor selects
        ' the first system.
        If Not (rb_viewDC.Checked Or rb_viewDCIP.Checked) Then
            rb_viewDC.Checked = True
        End If
        ' The list is placed at fixed pixel offsets below the mode buttons and the zoom row that
        ' setButtons puts at y = 64.
        With fileListBox_
            .Left = 20 + scrollPanel.Width
            .Width = 250
            .Top = 99
            .Height = 116
        End With
        ' The adjust panel starts just below the file list, at 99 + 116 + 2 = 217, and is 300 / 3
        ' + 35 = 135 pixels high by default.
        With adjustPanel
            .Width = 250
            .Left = 20 + scrollPanel.Width
            .Height = scrollPanel.Height / 3 + 35
            .Top = fileListBox_.Top + fileListBox_.Height + 2
            .BackColor = Color.White
        End With
    End Sub
    ''' <summary>
    ''' Lays out the adjust panel as a small table: column labels at y = 5, then a scale row at y =
    ''' 30, a minimum row at y = 61 and a maximum row at y = 92, with the resistivity columns
    ''' starting at x = 35 and the IP columns at x = 145.
    ''' </summary>
    Private Sub setadjButtons()
        Dim btnNames() As String = {"btn_linlogAppR", "btn_linlogModel", "btn_linlogIP", "btn_linlogIPModel", "btn_appRMinDec", "btn_appRMinInc", "btn_appRMaxDec", "btn_appRMaxInc", "btn_IPMinDec", "btn_IPMinInc", "btn_IPMaxDec", "btn_IPMaxInc"}
        Dim btnLabels() As String = {"Log", "Log", "Log", "Log", "<<", ">>", "<<", ">>", "<<", ">>", "<<", ">>"}
        lab_appR.Text = "Rhoa"
        lab_Model.Text = "Mod"
        lab_ipVal.Text = "M"
        lab_ipModel.Text = "Mod"
        lab_scale.Text = "Scale"
        lab_min.Text = "Min"
        lab_max.Text = "Max"
        '
        Dim y0, b2, b1, dx As Integer
        b1 = 70
        b2 = 34
        y0 = 30
        dx = 1
        '
        Dim bSize() As Size = {New Size(b2, y0), New Size(b2, y0), New Size(b2, y0), New Size(b2, y0), New Size(b2, y0),
                    New Size(b2, y0), New Size(b2, y0), New Size(b2, y0), New Size(b2, y0), New Size(b2, y0),
                    New Size(b2, y0), New Size(b2, y0)}
        ' This local x0 hides the field of the same name, which stays for the drawing code.
        Dim x0 As Integer = 35
        Dim x1 As Integer = x0 + 110
        Dim y1 As Integer = 30
        ' The entries follow the adjBtnList order: four scale buttons on the top row, then for
        ' each column "<<" and ">>" on the minimum and maximum rows, with the text box between
        ' them at x0 + b2 + dx.
        Dim lLoc() As Point = {New Point(x0, y1), New Point(x0 + b2 + dx, y1),
                    New Point(x1, y1), New Point(x1 + b2 + dx, y1),
                    New Point(x0, y1 + 30 + dx), New Point(x0 + (2 * b2) + (2 * dx), y1 + 30 + dx),
                    New Point(x0, y1 + (2 * (y0 + dx))), New Point(x0 + (2 * b2) + (2 * dx), y1 + (2 * (y0 + dx))),
                    New Point(x1, y1 + 30 + dx), New Point(x1 + (2 * b2) + (2 * dx), y1 + 30 + dx),
                    New Point(x1, y1 + (2 * (y0 + dx))), New Point(x1 + (2 * b2) + (2 * dx), y1 + (2 * (y0 + dx)))}
        ' The text boxes sit 3 pixels lower than their row so they line up with the 30-pixel
        ' buttons beside them.
        tb_rhomin.Location = New Point(x0 + b2 + dx, y1 + 30 + dx + 3)
        tb_rhomax.Location = New Point(x0 + b2 + dx, y1 + (2 * (30 + dx)) + 3)
        tb_rhomin.Width = b2
        tb_rhomax.Width = b2
        tb_rhomin.TextAlign = HorizontalAlignment.Center
        tb_rhomax.TextAlign = HorizontalAlignment.Center
        tb_rhomin.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmin).ToString
        tb_rhomax.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmax).ToString
        tb_ipmin.Location = New Point(x1 + b2 + dx, y1 + 30 + dx + 3)
        tb_ipmax.Location = New Point(x1 + b2 + dx, y1 + (2 * (30 + dx)) + 3)
        tb_ipmin.Width = b2
        tb_ipmax.Width = b2
        tb_ipmin.TextAlign = HorizontalAlignment.Center
        tb_ipmax.TextAlign = HorizontalAlignment.Center
        tb_ipmin.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmin).ToString
        tb_ipmax.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmax).ToString
        lab_appR.BackColor = Color.Beige
        lab_appR.Location = New Point(x0, 5)
        lab_Model.BackColor = Color.Beige
        lab_Model.Location = New Point(x0 + b2 + dx, 5)
        lab_ipVal.BackColor = Color.Beige
        lab_ipVal.Location = New Point(x1, 5)
        lab_ipModel.BackColor = Color.Beige
        lab_ipModel.Location = New Point(x1 + b2 + dx, 5)
        lab_scale.Location = New Point(0 * (2 * dx), y1 + dx)
        lab_scale.BackColor = Color.Beige
        lab_min.Location = New Point(0 * (2 * dx), y1 + 30 + dx + dx)
        lab_min.BackColor = Color.Beige
        lab_max.Location = New Point(0 * (2 * dx), y1 + (2 * (30 + dx)) + dx)
        lab_max.BackColor = Color.Beige
        lab_appR.Size = New Size(b2, 20)
        lab_Model.Size = New Size(b2, 20)
        lab_ipVal.Size = New Size(b2, 20)
        lab_ipModel.Size = New Size(b2, 20)
        lab_scale.Size = New Size(b2, 20)
        lab_min.Size = New Size(b2, 20)
        lab_max.Size = New Size(b2, 20)
        lab_appR.TextAlign = ContentAlignment.MiddleCenter
        lab_Model.TextAlign = ContentAlignment.MiddleCenter
        lab_ipVal.TextAlign = ContentAlignment.MiddleCenter
        lab_ipModel.TextAlign = ContentAlignment.MiddleCenter
        lab_scale.TextAlign = ContentAlignment.MiddleCenter
        lab_min.TextAlign = ContentAlignment.MiddleCenter
        lab_max.TextAlign = ContentAlignment.MiddleCenter
        ' Labels, text boxes and buttons all use a font one point smaller than the default label
        ' font, so the text fits the 34-pixel cells.
        Dim myFont As New Drawing.Font(lab_appR.Font.FontFamily, lab_appR.Font.Size - 1, lab_appR.Font.Style)
        lab_appR.Font = myFont
        lab_Model.Font = myFont
        lab_ipVal.Font = myFont
        lab_ipModel.Font = myFont
        lab_scale.Font = myFont
        lab_min.Font = myFont
        lab_max.Font = myFont
        tb_rhomax.Font = myFont
        tb_rhomin.Font = myFont
        tb_ipmax.Font = myFont
        tb_ipmin.Font = myFont
        ' The arrays are indexed by position in adjBtnList, so each list entry gets the name,
        ' label, location and size at the same index.
        For No As Integer = 0 To adjBtnList.Count - 1
            adjBtnList(No).Name = btnNames(No)
            adjBtnList(No).Text = btnLabels(No)
            adjBtnList(No).Font = New System.Drawing.Font(adjBtnList(No).Font.FontFamily, adjBtnList(No).Font.Size - 1, adjBtnList(No).Font.Style)
            adjBtnList(No).Location = lLoc(No)
            adjBtnList(No).Size = bSize(No)
        Next
    End Sub
    ''' <summary>
    ''' Places the zoom, recalculate and inversion buttons in one row at y = 64, starting at the
    ''' right column: "-" at 520, "+" at 560, ReCal at 600 and Inversion at 690 by default.
    ''' </summary>
    Private Sub setButtons()
        Dim y0, b2, b1, dx As Integer
        y0 = 64
        b2 = 30
        b1 = 20 + scrollPanel.Width
        dx = 40
        Dim bw As Integer = 90
        With mM
            .Text = "-"
            .Width = dx
            .Left = b1
            .Top = y0
            .Height = b2
        End With
        With pP
            .Text = "+"
            .Width = dx
            .Left = b1 + dx
            .Top = y0
            .Height = b2
        End With
        With ReCalApp
            .Text = "ReCal App Rho"
            .Left = b1 + dx * 2
            .Top = y0
            .Width = bw
            .Height = b2
        End With
        With Inversion
            .Text = "Inversion"
            .Left = b1 + dx * 2 + bw
            .Top = y0
            .Width = bw - 10
            .Height = b2
        End With
    End Sub
    ''' <summary>
    ''' Computes the unzoomed picture size: two spacings of left margin, nEl - 1 spacings of
    ''' electrodes and four spacings on the right for the colour bars. With nEl = 32 and zoomV = 1
    ''' the width is 40 + 20 * 31 + 80 = 740.
    ''' </summary>
    Private Sub setDrawParam()
        elLen = baseUnit * zoomV
        pictureBoxWidth = baseUnit * 2 + Convert.ToInt32(elLen * (nEl - 1)) + baseUnit * 4
        ' Fewer than 24 electrodes still get the width for nEl0, so short lines do not shrink the
        ' view.
        If nEl < 24 Then
            pictureBoxWidth = baseUnit * 2 + Convert.ToInt32(elLen * (nEl0 - 1)) + baseUnit * 4
        End If
        ' The height is fixed at 14 spacings, 280 pixels, which holds both sections.
        pictureBoxHeight = baseUnit * 14 + (baseUnit * 0)
    End Sub
    ''' <summary>
    ''' setDrawArea has to follow setDrawParam, since the panel height comes from the new picture
    ''' height.
    ''' </summary>
    Private Sub resetDrawArea()
        Call setDrawParam()
        Call setDrawArea()
    End Sub
    ''' <summary>
    ''' Scales the stored base size by zoomV and repaints, without rebuilding the layout around it;
    ''' for example, 580 * 1.2 = 696 pixels wide.
    ''' </summary>
    Private Sub resizePictureBox()
        elLen = baseUnit * zoomV
        With pictureBox
            ' Convert.ToInt32 rounds to the nearest integer, with ties going to even.
            .Width = Convert.ToInt32(pictureBoxWidth * zoomV)
            .Height = Convert.ToInt32(pictureBoxHeight * zoomV)
        End With
        pictureBox.Invalidate()
    End Sub
    '
    Public Sub redrawData(ByVal jsonfile As String, ByVal _icmd As Integer)
        ' Loads the named file without resetting the drawing area, so the picture keeps its
        ' current size even when the electrode count changes.
        selectedJSONFile = jsonfile
        Call readJson()
        Call readAprj()
        icmd = _icmd
        pictureBox.Invalidate()
    End Sub
    '
    Public Sub redrawData()
        ' Reloads the current selection, so an .invj written meanwhile by an inversion is picked
        ' up on the next paint.
        Call readJson()
        Call readAprj()
        pictureBox.Invalidate()
    End Sub
    ''' <summary>
    ''' Tests whether a model grid point (x across, y down, in spacing units) lies inside a
    ''' trapezoid: y at or below 0, above the lines y = 2.5(x - 1) on the left and y = -2.5(x - nEl
    ''' + 2) on the right, and no deeper than maxN / 2 - 0.25. With nEl = 24 and maxN = 10, the
    ''' point (12, 3) is inside, and at x = 1 only y = 0 is.
    ''' </summary>
    Private Function checkInsideM(ByVal _x As Single, ByVal _y As Single) As Boolean
        Dim y0 As Double = _y - 2.5 * (_x - 1)
        Dim y1 As Double = _y + 2.5 * (_x - nEl + 2)
        Dim y2 As Double = _y - 0.0
        Dim y3 As Double = _y - maxN * 0.5 + 0.25
        Dim f As Boolean = True
        ' All four conditions must hold; a point exactly on an edge counts as inside.
        f = f And (y0 <= 0) And (y1 <= 0) And (y2 >= 0) And (y3 <= 0)
        Return f
    End Function
    ''' <summary>
    ''' Tests whether an apparent-resistivity grid point lies inside the pseudosection triangle:
    ''' under 45-degree edges y &lt;= x and y &lt;= nEl - 1.25 - x, and between depths 0.75 and
    ''' (maxN + 1) / 2. With nEl = 24 and maxN = 10, the point (3, 3) is inside and (2, 3) is not.
    ''' </summary>
    Private Function checkInsideP(ByVal _x As Single, ByVal _y As Single) As Boolean
        Dim y0 As Single = _y - _x
        Dim y1 As Double = _y + _x - nEl + 1.25
        Dim y2 As Double = _y - 0.75
        Dim y3 As Double = _y - (maxN + 1) * 0.5
        Dim f As Boolean = True
        ' Points on the boundary lines count as inside.
        f = f And (y0 <= 0) And (y1 <= 0) And (y2 >= 0) And (y3 <= 0)
        Return f
    End Function
    ''' <summary>
    ''' Draws over the coloured cells: an electrode axis with numbered ticks above each section, a
    ''' grey grid under the model axis, both colour bars, and for dipole-dipole and
    ''' perpendicular-offset arrays one dot per measurement position.
    ''' </summary>
    Private Sub drawAxis(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim gr As Graphics = e.Graphics

        Dim darkpen As New Pen(Color.Black, 1)
        Dim graypen As New Pen(Color.Gray, 0.75)
        Dim dFont As New Drawing.Font("Arialnarrow", 7)
        Dim dBrush As New SolidBrush(Color.Black)
        gr.DrawLine(darkpen, x0, y00, x1, y00)
        gr.DrawLine(darkpen, x0, y01, x1, y01)
        Dim y0a, y1a, y01a, y1a1 As Integer
        ' Integer division is not used here: tickLen / 2 is 2.5, and assigning it to an Integer
        ' rounds it to even, so the ticks span from y - 2 to y + 2.
        y0a = y00 - tickLen / 2
        y1a = y00 + tickLen / 2
        y01a = y01 - tickLen / 2
        y1a1 = y01 + tickLen / 2
        ' Electrode ie sits at baseUnit + (ie - 1) * elLen, the same mapping the cells use through
        ' x0.
        For ie As Integer = 1 To nEl
            Dim x As Integer = baseUnit + (ie - 1) * (elLen)
            gr.DrawLine(darkpen, x, y0a, x, y1a)
            gr.DrawString(ie.ToString, dFont, dBrush, x - 5, y0a - 15)
            gr.DrawLine(darkpen, x, y01a, x, y1a1)
            gr.DrawString(ie.ToString, dFont, dBrush, x - 5, y01a - 15)

            ' Apr, mod
            For i = 1 To 5
                ' Five grey lines, one spacing apart, run under the model axis across the whole
                ' section width.
                Dim y2 As Integer = y01 + (elLen * i)
                gr.DrawLine(graypen, x0, y2, x1, y2)
            Next
            For ia = 1 To nEl
                Dim x2 As Integer = x0 + (ia - 1) * (elLen)
                gr.DrawLine(graypen, x2, y01, x2, y01 + (elLen * 5))
            Next
        Next
        ' Bar 0 belongs to the apparent section at y00 and bar 1 to the model section at y01.
        Call drawcbar(gr, dFont, dBrush, 0)
        Call drawcbar(gr, dFont, dBrush, 1)
        ' Only array types 0 and 2 draw measurement dots; the other cases draw none.
        Select Case P.Arraytype
            Case 0, 2 '' DipoleDipole, Perpendicular Offset
                Dim n As Integer = 10
                For ix = 1 To n
                    For kx = 1 To nEl - 2 - ix
                        ' For dipole spacing ix and start kx, the midpoint is (2kx + 2 + ix) / 2
                        ' and the level is 1 + (ix - 1) / 2. For ix = 1 and kx = 1 this gives 2.5
                        ' and 1, which the next lines place at x = 20 + 30 = 50 and y = 20 + 20 =
                        ' 40.
                        Dim delValue As Single = (kx + 1 + (kx + 1 + ix)) / 2.0 '' read firstly
                        Dim Nvalue As Single = 1 + (ix - 1) * 0.5
                        ' The dots are placed from baseUnit, not from the zoomed y01, so they
                        ' belong to the apparent section, and each is drawn as a 2-pixel circle at
                        ' that corner.
                        Dim x As Integer = baseUnit + Int(Math.Round((delValue - 1) * (elLen)))
                        Dim y As Integer = baseUnit + Int(Math.Round((Nvalue) * (elLen)))
                        gr.DrawEllipse(darkpen, x, y, 2, 2)
                    Next
                Next
            Case 1 '' gradient
            Case 3 ''WennerAlpha
            Case 4 '' WennerBeta

        End Select
    End Sub
    ''' <summary>
    ''' Draws a vertical colour bar 15 pixels wide and five spacings tall, 20 pixels to the right of
    ''' the section, with minimum at the bottom and maximum at the top, plus five value labels. Lin
    ''' spaces both colours and labels evenly; any other scale string spaces them by log10.
    ''' </summary>
    Private Sub drawcbar(ByRef gr As Graphics, ByVal dFont As Drawing.Font, ByVal dBrush As Brush, ByVal iloc As Integer)
        Dim x0, l1, y0, dum As Integer
        Dim graypen As New Pen(Color.Gray, 0.75)
        ' x1 comes from the last paint, so this must run after drawDCData has set it.
        x0 = x1 + 20
        l1 = 15
        Dim p, q As Single
        Dim s As String
        If iloc = 0 Then
            y0 = y00
            p = colorAdj.apprMin
            q = colorAdj.apprMax
            s = colorAdj.apprScale
        Else
            y0 = y01
            p = colorAdj.modrMin
            q = colorAdj.modrMax
            s = colorAdj.modrScale
        End If
        ' min < max
        dum = elLen * 5
        ' Five labels: the two limits and three values between them.
        Dim nnn As Integer = 5
        Dim delp, del As Single
        Dim vColors As New List(Of Integer)
        ' For example, a linear bar from 0 to 100 is labelled 0, 25, 50, 75 and 100.
        If s.Equals("Lin") Then
            delp = (q - p) / dum
            del = (q - p) / (nnn - 1)
            vColors.Add(CInt(p))
            For i = 1 To nnn - 2
                vColors.Add(CInt(p + i * del))
            Next
            vColors.Add(CInt(q))
        Else
            ' For example, a log bar from 10 to 1000 steps 0.5 in log10 per label, giving 10, 32,
            ' 100, 316 and 1000 after CInt.
            delp = (System.Math.Log10(q) - System.Math.Log10(p)) / dum
            del = (System.Math.Log10(q) - System.Math.Log10(p)) / (nnn - 1)
            vColors.Add(CInt(p))
            For i = 1 To nnn - 2
                vColors.Add(CInt(10.0 ^ (System.Math.Log10(p) + i * del)))
            Next
            vColors.Add(CInt(q))
        End If
        ' The loop below fills the outline one pixel row at a time, from the bottom up.
        gr.DrawRectangle(graypen, x0, y0, l1, dum)
        Dim zi, zf, xp, yp As Integer
        zi = x0
        zf = y0 + dum
        xp = x0 + l1
        yp = y0 + dum
        Dim pVal As Single
        Dim col1 As Drawing.Color
        Dim ColorPen2 As Pen
        ' Row i gets the value i - 1 steps above p, so the bottom row is the minimum, and the
        ' colour mapping makes it blue and the top red.
        For i = 1 To dum
            If s.Equals("Lin") Then
                pVal = p + (i - 1) * delp
            Else
                pVal = 10.0 ^ (System.Math.Log10(p) + (i - 1) * delp)
            End If
            ' The maximum is passed as the red end and the minimum as the blue end, the same order
            ' the section cells use.
            col1 = MapRainbowColor(pVal, q, p, s)
            ColorPen2 = New System.Drawing.Pen(col1, 1)
            gr.DrawLine(ColorPen2, zi, zf - i, xp, yp - i)
        Next
        Dim tickL, tickR, ydum As Integer
        ' Labels start 5 pixels right of the bar; tickR puts each label's top 5 pixels above its
        ' value's row, so the text sits roughly centred on it.
        tickL = x0 + l1 + 5
        tickR = zf - 5
        For Each col In vColors
            If s.Equals("Lin") Then
                ' A label's height above the bottom is its offset from p divided by the per-pixel
                ' step delp, so it lines up with the matching colour row.
                ydum = Int(tickR - ((col - p) / delp))
            Else
                ydum = Int(tickR - ((System.Math.Log10(col) - System.Math.Log10(p)) / delp))
            End If
            gr.DrawString(col.ToString, dFont, dBrush, CType(tickL, Single), CType(ydum, Single))
        Next
    End Sub
    ''' <summary>
    ''' An earlier bar layout: the colour rows step linearly from p to q whatever the scale, and
    ''' labels start at p and step by a quarter of the range, rounded up by one when it is not a
    ''' multiple of 5. For p = 1 and q = 100 the step is Int(99 / 4) = 24, raised to 25, giving 1,
    ''' 26, 51 and 76, and then 100 is added because p is 1.
    ''' </summary>
    Private Sub drawcbar_old(ByRef gr As Graphics, ByVal dFont As Drawing.Font, ByVal dBrush As Brush, ByVal iloc As Integer)
        Dim x0, l1, y0, dif, dum As Integer
        Dim graypen As New Pen(Color.Gray, 0.75)
        x0 = x1 + 20
        l1 = 15
        Dim p, q As Single
        Dim s As String
        If iloc = 0 Then
            y0 = y00
            p = colorAdj.apprMin
            q = colorAdj.apprMax
            s = colorAdj.apprScale
        Else
            y0 = y01
            p = colorAdj.modrMin
            q = colorAdj.modrMax
            s = colorAdj.modrScale
        End If
        ' min < max
        dum = elLen * 5
        Dim d1 As Single
        d1 = (q - p) / dum
        Dim v1 As Single = p
        Dim cstep As Single
        ' Int truncates toward negative infinity before the step check.
        cstep = System.Convert.ToSingle(Int((q - p) / 4))
        If cstep Mod 5 <> 0 Then
            cstep += 1
        End If
        gr.DrawRectangle(graypen, x0, y0, l1, dum)
        Dim zi, zf, xp, yp As Integer
        zi = x0
        zf = y0 + dum
        xp = x0 + l1
        yp = y0 + dum
        Dim tickL, tickR As Integer

        Dim col1 As Drawing.Color
        Dim ColorPen2 As Pen
        For i = 1 To dum
            col1 = MapRainbowColor(v1, q, p, s)
            ColorPen2 = New System.Drawing.Pen(col1, 1)
            gr.DrawLine(ColorPen2, zi, zf - i, xp, yp - i)
            v1 = v1 + d1
        Next
        tickL = x0 + l1 + 5
        tickR = zf - 5

        ' CType rounds the limits to the nearest integer, with ties going to even, before they
        ' become loop bounds.
        Dim vi As Integer = CType(p, Integer)
        Dim vf As Integer = CType(q, Integer)
        Dim vstep As Integer = CType(cstep, Integer)
        For vcolor = vi To vf Step vstep
            dif = Int(tickR - (vcolor - p) / d1)
            gr.DrawString(vcolor.ToString, dFont, dBrush, CType(tickL, Single), CType(dif, Single))
        Next
        ' The top label is added only when the minimum is exactly 1.
        If p = 1 Then
            dif = Int(tickR - (q - p) / d1)
            gr.DrawString(q.ToString, dFont, dBrush, CType(tickL, Single), CType(dif, Single))
        End If
    End Sub
    ''' <summary>
    ''' The Paint handler: it sets the shared drawing positions, rebuilds the grids when their flags
    ''' ask for it, fills the grid cells inside each outline, then draws the axes on top. Every
    ''' exception is caught and only written to the debug output, so a failed paint leaves the
    ''' picture partly drawn.
    ''' </summary>
    Private Sub drawDCData(ByVal sender As Object, ByVal e As PaintEventArgs) Handles pictureBox.Paint
        If String.IsNullOrEmpty(selectedJSONFile) Then
            Return
        End If
        Try
            Dim gr As Graphics = e.Graphics
            ' The two sections use the same 0.25 step and power 2; the model gets a wider search
            ' radius and one more neighbour.
            Dim gP1 As New GridParam With {.stepV = 0.25, .radius = 1.5, .noNeighbors = 3, .power = 2.0}
            Dim gp2 As New GridParam With {.stepV = 0.25, .radius = 3, .noNeighbors = 4, .power = 2.0}

            ' y00 stays at baseUnit while y01 moves with zoomV, so at zoom 1 the model axis is at
            ' 160 and at zoom 2 at 320.
            x0 = baseUnit
            x1 = x0 + ((nEl - 1) * elLen)
            y00 = baseUnit
            y01 = 8 * baseUnit * zoomV
            y02 = y01 + (baseUnit * zoomV * 5.5)
            gridWidthBase = CInt(baseUnit * gP1.stepV)
            gridHeightBase = CInt(baseUnit * gp2.stepV)
            ' Shifting each point back by half a step, 0.125, makes its cell's top-left corner sit
            ' half a cell up and left, so the cell is centred on its grid point.
            Dim stepV As Single = gP1.stepV / 2.0
            '
            gridWidth = Convert.ToInt32(gridWidthBase * zoomV)
            gridHeight = Convert.ToInt32(gridHeightBase * zoomV)
            If (File.Exists(selectedAprjFileFull)) Then
                '' Draw App. Data
                If (gridAgain) Then
                    ' The grid is rebuilt here only when gridAgain is True; otherwise the cached
                    ' gRa from an earlier paint is reused.
                    gRa = gridRa(gP1)
                End If
                Dim i As Integer = 0
                ' i walks Item2 together with Item1, since both lists come from IDG.IDW in the
                ' same order.
                For Each p As PointF In gRa.Item1
                    Dim pX As Single = p.X - stepV
                    Dim pY As Single = p.Y - stepV
                    Dim cval As Single = gRa.Item2(i)

                    ' Non-positive values are skipped, which also keeps Log10 in the log colour
                    ' mapping away from zero and negative values.
                    If (checkInsideP(pX, pY) And cval > 0) Then
                        ' Grid units times the zoomed elLen give pixel offsets from the section
                        ' origin.
                        Dim cX As Integer = x0 + Convert.ToInt32(pX * elLen)
                        Dim cY As Integer = y00 + Convert.ToInt32(pY * elLen)
                        ' The maximum is passed as the red end and the minimum as the blue end, so
                        ' high resistivity is red and low is blue.
                        Dim col1 As Drawing.Color = MapRainbowColor(cval, colorAdj.apprMax, colorAdj.apprMin, colorAdj.apprScale)
                        Dim ColorPen As New System.Drawing.Pen(col1, 1)
                        gr.DrawRectangle(ColorPen, cX, cY, gridWidth, gridHeight)
                        Dim rect As New Rectangle(cX, cY, gridWidth, gridHeight)
                        Dim Br As New Drawing.SolidBrush(col1)
                        gr.FillRectangle(Br, rect)
                        ColorPen.Dispose() : Br.Dispose()
                    End If
                    i += 1
                Next
            End If
            If (File.Exists(selectedInvjFileFull)) Then
                '' Draw Mod. Data
                If (gridAgainM) Then
                    gMod = gridMod(gp2)
                End If
                Dim i As Integer = 0
                For Each p As PointF In gMod.Item1
                    Dim pX As Single = p.X - stepV
                    Dim pY As Single = p.Y - stepV
                    Dim cval As Single = gMod.Item2(i)
                    '
                    If (checkInsideM(pX, pY) And cval > 0) Then
                        ' Model cells are placed from y01, the top of the lower section, with the
                        ' same x mapping as the apparent cells.
                        Dim cX As Integer = x0 + Convert.ToInt32(pX * elLen)
                        Dim cY As Integer = y01 + Convert.ToInt32(pY * elLen)
                        Dim col1 As Drawing.Color = MapRainbowColor(cval, colorAdj.modrMax, colorAdj.modrMin, colorAdj.modrScale)
                        Dim ColorPen As New System.Drawing.Pen(col1, 1)
                        gr.DrawRectangle(ColorPen, cX, cY, gridWidth, gridHeight)
                        Dim rect As New Rectangle(cX, cY, gridWidth, gridHeight)
                        Dim Br As New Drawing.SolidBrush(col1)
                        gr.FillRectangle(Br, rect)
                        ColorPen.Dispose() : Br.Dispose()
                    End If
                    i += 1
                Next
            End If

            ' The axes are drawn last, so ticks, grid lines and colour bars lie on top of the
            ' cells.
            Call drawAxis(sender, e)
        Catch ex As Exception
            Debug.WriteLine("Exception : DrawDCData : Class_CM.vb : L857")
        End Try
    End Sub
    ''' <summary>
    ''' Each channel gets a value from 0 to 255; random must be assigned before this is called,
    ''' because the class does not create it.
    ''' </summary>
    Private Function GenerateRandomColor() As Color
        Dim red As Integer = random.Next(256)
        Dim green As Integer = random.Next(256)
        Dim blue As Integer = random.Next(256)
        Return Color.FromArgb(red, green, blue)
    End Function

    ''' <summary>
    ''' Builds an opaque colour with red fixed at 255, green from x and blue from y, both wrapped to
    ''' 0–255 by Mod; a negative argument keeps a negative remainder, and Color.FromArgb then
    ''' throws.
    ''' </summary>
    Private Function getColor(ByVal x As Integer, ByVal y As Integer) As Drawing.Color
        Dim color As Drawing.Color = Drawing.Color.FromArgb(255, x Mod 256, y Mod 256)
        Return color
    End Function
    ''' <summary>
    ''' Maps value to a colour between blue_value and red_value, clamping it to that range first.
    ''' The position is scaled to 0–1023: with red_value as the maximum, the maximum maps to 0 and
    ''' the minimum to 1023.
    ''' </summary>
    Private Function MapRainbowColor(ByVal value As Single, ByVal red_value As Single, ByVal blue_value As Single, ByVal linlog As String) As Color
        ' This function generates colors from a rainbow color 
        ' gradient based on the value parameter. The acceptable range
        ' for value is based on the arguments to red_value and blue_value.
        ' Values at or below red_value will be assigned a shade of red
        ' while values at or above blue_value will be assigned a shade 
        ' of blue. Values in between will be assigned the various colors
        ' of the rainbow based on their relative position to both red_value
        ' and blue_value. If the order of red_value and blue_value are
        ' reversed, the rainbow gradient will be correspondingly reversed
        ' with smaller values being the colors of the rainbow and larger
        ' values being tinted with red (if larger than red_value) or blue
        ' (if larger than blue_value). Values that are increasingly larger
        ' than red_value (in the case that blue_value is larger than red_value)
        ' will become increasingly tinted with red while values that are increasingly
        ' smaller than red_value will become increasingly tinted with Blue.
        If value > red_value Then value = red_value
        ' The two clamps are applied in this order, so when blue_value is above red_value every
        ' value ends up equal to blue_value.
        If value < blue_value Then value = blue_value

        Dim value_256 As Integer
        ' linlog is compared with String.Equals, which is ordinal and case-sensitive whatever
        ' Option Compare says, so only exactly "Lin" takes the linear branch and any other string
        ' takes the log branch.
        If linlog.Equals("Lin") Then
            ' For example, with red_value 100, blue_value 0 and value 75, this gives Int(1023 *
            ' -25 / -100) = 255.
            value_256 = (Int(1023 * (value - red_value) / (blue_value - red_value)))
        Else
            ' The log branch needs all three numbers to be positive; the paint loops pass only
            ' values above zero, and the limits come from rhoRange.
            value_256 = (Int(1023 * (System.Math.Log10(value) - System.Math.Log10(red_value)) / (System.Math.Log10(blue_value) - System.Math.Log10(red_value))))

        End If
        ' Below 512, red stays 255 and green rises by one for every two steps, from red to orange;
        ' 255 from the example gives (255, 127, 0).
        If value_256 < 204 Then
            Return Color.FromArgb(255, Int(value_256 / 2), 0)
        ElseIf value_256 < 512 Then
            Return Color.FromArgb(255, Int(value_256 / 2), 0)
        ElseIf value_256 < 768 Then
            ' From 512 to 767, green stays 255 and red falls, from yellow to green; for example,
            ' 600 gives (167, 255, 0).
            value_256 = value_256 - 512
            Return Color.FromArgb(255 - value_256, 255, 0)
        Else
            ' From 768 to 1023, green falls as blue rises, so 1023 is pure blue (0, 0, 255).
            value_256 = value_256 - 768
            Return Color.FromArgb(0, 255 - value_256, value_256)
        End If
    End Function
    ''' <summary>
    ''' Giving the panel focus lets the mouse wheel scroll it as soon as the pointer enters.
    ''' </summary>
    Private Sub scrollablePanel_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        scrollPanel.Focus()
    End Sub
    Private Sub filelistbox__MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        fileListBox_.Focus()
    End Sub
    ''' <summary>
    ''' Handles every adjust button, chosen by Name. The scale buttons switch between "Log" and
    ''' "Lin", and the button text then shows the scale now in use. The "&lt;&lt;" and "&gt;&gt;"
    ''' buttons move the apparent-resistivity limit index one step, keep it inside rhoRange and
    ''' below or above the other limit, and copy it to the model limit. The text boxes are refreshed
    ''' and the picture repainted after every click.
    ''' </summary>
    Private Sub adjustPanelHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim tb As Button = CType(sender, Button)
        Dim nn As String = tb.Name
        Select Case nn
            Case "btn_linlogAppR"
                If tb.Text.Equals("Log") Then
                    tb.Text = "Lin"
                    colorAdj.apprScale = "Lin"
                Else
                    tb.Text = "Log"
                    colorAdj.apprScale = "Log"
                End If
            Case "btn_linlogModel"
                If tb.Text.Equals("Log") Then
                    tb.Text = "Lin"
                    colorAdj.modrScale = "Lin"
                Else
                    tb.Text = "Log"
                    colorAdj.modrScale = "Log"
                End If
            ' The minimum index stops at 0.
            Case "btn_appRMinDec"
                ' "<<"
                PredefinedValues.iaprmin -= 1
                If PredefinedValues.iaprmin <= 0 Then
                    PredefinedValues.iaprmin = 0
                End If
                PredefinedValues.imodmin = PredefinedValues.iaprmin
                colorAdj.apprMin = PredefinedValues.rhoRange(PredefinedValues.iaprmin)
                colorAdj.modrMin = PredefinedValues.rhoRange(PredefinedValues.imodmin)
            Case "btn_appRMinInc"
                ' ">>"
                PredefinedValues.iaprmin += 1
                ' A step that would make the minimum meet the maximum is taken back, so the
                ' minimum stays below it.
                If PredefinedValues.iaprmin = PredefinedValues.iaprmax Then
                    PredefinedValues.iaprmin -= 1
                End If
                PredefinedValues.imodmin = PredefinedValues.iaprmin
                colorAdj.apprMin = PredefinedValues.rhoRange(PredefinedValues.iaprmin)
                colorAdj.modrMin = PredefinedValues.rhoRange(PredefinedValues.imodmin)
            Case "btn_appRMaxDec"
                ' "<<"
                PredefinedValues.iaprmax -= 1
                ' A step that would make the maximum meet the minimum is taken back, so the
                ' maximum stays above it.
                If PredefinedValues.iaprmax = PredefinedValues.iaprmin Then
                    PredefinedValues.iaprmax += 1
                End If
                PredefinedValues.imodmax = PredefinedValues.iaprmax
                colorAdj.apprMax = PredefinedValues.rhoRange(PredefinedValues.iaprmax)
                colorAdj.modrMax = PredefinedValues.rhoRange(PredefinedValues.imodmax)
            Case "btn_appRMaxInc"
                ' ">>"
                PredefinedValues.iaprmax += 1
                ' The maximum index stops at the last entry of rhoRange.
                If PredefinedValues.iaprmax > PredefinedValues.rhoRange.GetUpperBound(0) Then
                    PredefinedValues.iaprmax = PredefinedValues.rhoRange.GetUpperBound(0)
                End If
                PredefinedValues.imodmax = PredefinedValues.iaprmax
                colorAdj.apprMax = PredefinedValues.rhoRange(PredefinedValues.iaprmax)
                colorAdj.modrMax = PredefinedValues.rhoRange(PredefinedValues.imodmax)
            Case "btn_linlogIP"
                MessageBox.Show(" insert code : Class_CM.vb L1562")
            Case "btn_linlogIPModel"
                MessageBox.Show(" insert code : Class_CM.vb L1562")
            Case "btn_IPMinDec"
                MessageBox.Show(" insert code : Class_CM.vb L1562")
            Case "btn_IPMinInc"
                MessageBox.Show(" insert code : Class_CM.vb L1562")
            Case "btn_IPMaxDec"
                MessageBox.Show(" insert code : Class_CM.vb L1562")
            Case "btn_IPMaxInc"
                MessageBox.Show(" insert code : Class_CM.vb L1562")
        End Select
        ' The text boxes always show the apparent limits, whichever button was pressed.
        tb_rhomin.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmin).ToString
        tb_rhomax.Text = PredefinedValues.rhoRange(PredefinedValues.iaprmax).ToString

        pictureBox.Invalidate()
    End Sub
    ''' <summary>
    ''' Zooms out by 0.2 down to 1.0; from zoomLevel 4 one click gives zoomV 1.2.
    ''' </summary>
    Private Sub mM_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mM.Click
        zoomLevel -= 2
        If zoomLevel < 0 Then zoomLevel = 0
        zoomV = 1.0 + (zoomLevel / 10.0)
        ' Grid points are in electrode-spacing units, so zooming only changes the pixel mapping
        ' and the cached grid can be reused.
        gridAgain = False
        resizePictureBox()
    End Sub
    ''' <summary>
    ''' Zooms in by 0.2 up to 2.0, the limit of zoomLevel 10.
    ''' </summary>
    Private Sub pP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pP.Click
        zoomLevel += 2
        If zoomLevel > 10 Then zoomLevel = 10
        zoomV = 1.0 + (zoomLevel / 10.0)
        gridAgain = False
        resizePictureBox()
    End Sub
    ''' <summary>
    ''' Repaints with the cached grids, as the scroll and zoom handlers do.
    ''' </summary>
    Private Sub RegenButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RegenButton.Click
        gridAgain = False
        pictureBox.Invalidate()
    End Sub
    ''' <summary>
    ''' Scrolling moves only the view, so the cached grid is kept and just repainted.
    ''' </summary>
    Private Sub scrollPanel_Scroll(ByVal sender As Object, ByVal e As ScrollEventArgs) Handles scrollPanel.Scroll
        gridAgain = False
        pictureBox.Invalidate()
    End Sub
    ''' <summary>
    ''' Shows or hides the log box that covers the drawing, bringing it in front of the scroll
    ''' panel.
    ''' </summary>
    Private Sub _ViewInvOut(ByVal sender As Object, ByVal e As EventArgs) Handles cb_viewInvOut.CheckedChanged
        If cb_viewInvOut.Checked Then
            rtbox_inversion.BringToFront()
            rtbox_inversion.Visible = True
        Else
            rtbox_inversion.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Matches Mainform.DCraw2apr; CalAppRho calls it with dataDir and the selected JSON name.
    ''' </summary>
    Public Delegate Sub delegateDCraw2apr(ByVal _p As String, ByVal _q As String)
    ''' <summary>
    ''' setFileListBox uses this signature to invoke itself on the UI thread.
    ''' </summary>
    Public Delegate Sub delegate_filelist(ByVal _p As String)
    ''' <summary>
    ''' Matches Mainform.appendRtbText; runInversion passes rtbox_inversion and one line of Octave
    ''' output on each call.
    ''' </summary>
    Public Delegate Sub delegateappendRtbText(ByRef _p As Object, ByVal _q As String)
End Class
