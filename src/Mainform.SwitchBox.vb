' Manages the switch-box grid dgv_SB, the shared SB arrays and the schedule defaults of the main
' form. changeCell edits the current cell by incVal or toggles it, then calls adjustEls. adjustEls
' rebuilds SB from the grid, numbers the electrodes and copies the active group's electrode range
' into the DC, IP and SP parameters; it then refreshes the measure tab and saves SB as JSON. The
' box-count buttons change Btn_noSB's text, and its TextChanged handler adds or removes grid rows
' through Reset_dgvsb, which also ends in adjustEls. Grid columns are found only through the
' indexes held in cP, and the add, remove and resize loops treat the grid's last row as not being
' a box.
Option Compare Text

Imports System.IO
Imports Newtonsoft.Json

Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the time from SetSecZero(Date.Now) up to the next whole ten minutes and uses it as the
    ''' start of both the DC and IP schedules, ending one day later. Example: minute 23 gives m1 =
    ''' Ceiling(2.3)*10 = 30, so 7 minutes are added; minute 55 gives 60 and the start rolls into
    ''' the next hour; minute 20 adds nothing.
    ''' </summary>
    Private Sub setScheduleTab()
        SetTaskCB()
        Dim d As Date
        d = SetSecZero(Date.Now)
        Dim m0 As Integer = d.Minute              ' 00分からのずれ、
        Dim m1 As Integer = Math.Ceiling(m0 / 10) * 10
        d = d.AddMinutes(m1 - m0)
        DCwork.mParam.StartDate = d
        IPwork.mParam.StartDate = d
        DCwork.mParam.EndDate = d.AddDays(1)
        IPwork.mParam.EndDate = d.AddDays(1)

        ' Only the DC parameters feed the buttons; the IP dates were given the same values above.
        btn_enddate01.Text = DCwork.mParam.EndDate.ToString(PredefinedValues.DateFormat)
        btn_startdate01.Text = DCwork.mParam.StartDate.ToString(PredefinedValues.DateFormat)
        btn_esttime01.Text = DCwork.mParam.EstTime.ToString
        ' Interval is shown in minutes below 60, in whole hours below 1440 and in whole days
        ' otherwise, e.g. 45 gives "45 M", 120 gives "2 H" and 2880 gives "2 D".
        Dim iV As Integer = DCwork.mParam.Interval
        If iV < 60 Then
            btn_interval01.Text = iV.ToString("00") & " M"
        ElseIf iV < 1440 Then
            btn_interval01.Text = (iV / 60).ToString("0") & " H"
        Else
            btn_interval01.Text = (iV / 60 / 24).ToString("0") & " D"
        End If
    End Sub

    ''' <summary>
    ''' The IP task switch decides which of the two task radio buttons is checked.
    ''' </summary>
    Private Sub SetTaskCB()
        If IPwork.mParam.OnOff Then
            rb_dcip.Checked = True
        Else
            rb_dc.Checked = True
        End If
    End Sub

    ' create electrode No from R1--R4,and set groupID
    Private Sub adjustEls()
        ' Column indexes come from cP, so every cell access below follows whatever layout cP
        ' holds.
        Dim iGr As Integer = cP.cGroup
        Dim iNr As Integer = cP.cnoR
        Dim iE1 As Integer = cP.cE1
        Dim iE2 As Integer = cP.cE2
        Dim iE3 As Integer = cP.cE3
        Dim iE4 As Integer = cP.cE4
        Dim iR1 As Integer = cP.cR1
        Dim iR2 As Integer = cP.cR2
        Dim iR3 As Integer = cP.cR3
        Dim iR4 As Integer = cP.cR4
        Dim iF1 As Integer = cP.cflip1
        Dim iF2 As Integer = cP.cflip2

        ' Sentinels for the min/max search below; if no box belongs to DCwork.mParam.SBGroup,
        ' ElStart stays 10000 and ElEnd stays 0.
        SB.elStart = 10000
        SB.elEnd = 0

        ' ReDim without Preserve clears all SB arrays, so after this call SB holds only what the
        ' first cP.noSB grid rows contain and every later slot is 0.
        ReDim SB.relayNo(PredefinedValues.maxSB - 1, 3)
        ReDim SB.electrodeNo(PredefinedValues.maxSB - 1, 3)
        ReDim SB.flip(PredefinedValues.maxSB - 1, 1)
        ReDim SB.nRelaysBox(PredefinedValues.maxSB - 1)
        ReDim SB.GroupID(PredefinedValues.maxSB - 1)

        Dim nR As Integer, ndif As Integer
        ' nR is the next free electrode number; electrodes are numbered consecutively across the
        ' boxes in row order, skipping unused pairs.
        nR = 1

        For i = 0 To cP.noSB - 1
            ' read SBdata from Form.dgv_SB
            SB.relayNo(i, 0) = dgv_SB.Rows(i).Cells(iR1).Value
            SB.relayNo(i, 1) = dgv_SB.Rows(i).Cells(iR2).Value
            SB.relayNo(i, 2) = dgv_SB.Rows(i).Cells(iR3).Value
            SB.relayNo(i, 3) = dgv_SB.Rows(i).Cells(iR4).Value
            SB.flip(i, 0) = dgv_SB.Rows(i).Cells(iF1).Value
            SB.flip(i, 1) = dgv_SB.Rows(i).Cells(iF2).Value
            SB.GroupID(i) = dgv_SB.Rows(i).Cells(iGr).Value
            SB.nRelaysBox(i) = dgv_SB.Rows(i).Cells(iNr).Value

            ' A pair counts as used only when its first relay value is positive, and the unuse
            ' button makes it negative. A used pair gets |R1-R2|+1 electrodes whichever way round
            ' it runs. Example: R1=1, R2=24 gives E1=1, E2=24 and nR=25, and a following R3=25,
            ' R4=48 gives E3=25, E4=48.
            If SB.relayNo(i, 0) > 0 Then
                ndif = Math.Abs(SB.relayNo(i, 0) - SB.relayNo(i, 1))
                SB.electrodeNo(i, 0) = nR
                SB.electrodeNo(i, 1) = nR + ndif
                nR = nR + ndif + 1
                ' Only boxes of the active group widen the measured electrode range, though boxes
                ' of every group advance the numbering.
                If SB.GroupID(i) = DCwork.mParam.SBGroup Then
                    SB.elStart = Math.Min(SB.elStart, SB.electrodeNo(i, 0))
                    SB.elStart = Math.Min(SB.elStart, SB.electrodeNo(i, 1))
                    SB.elEnd = Math.Max(SB.elEnd, SB.electrodeNo(i, 0))
                    SB.elEnd = Math.Max(SB.elEnd, SB.electrodeNo(i, 1))
                End If
            Else
                ' An unused pair gets electrodes 0 and does not advance nR.
                SB.electrodeNo(i, 0) = 0
                SB.electrodeNo(i, 1) = 0
            End If

            If SB.relayNo(i, 2) > 0 Then
                ndif = Math.Abs(SB.relayNo(i, 2) - SB.relayNo(i, 3))
                SB.electrodeNo(i, 2) = nR
                SB.electrodeNo(i, 3) = nR + ndif
                nR = nR + ndif + 1
                If SB.GroupID(i) = DCwork.mParam.SBGroup Then
                    SB.elStart = Math.Min(SB.elStart, SB.electrodeNo(i, 2))
                    SB.elStart = Math.Min(SB.elStart, SB.electrodeNo(i, 3))
                    SB.elEnd = Math.Max(SB.elEnd, SB.electrodeNo(i, 2))
                    SB.elEnd = Math.Max(SB.elEnd, SB.electrodeNo(i, 3))
                End If
            Else
                SB.electrodeNo(i, 2) = 0
                SB.electrodeNo(i, 3) = 0
            End If

            ' The computed electrode numbers are written back so the E columns show the numbers
            ' just derived from the relays.
            dgv_SB.Rows(i).Cells(iE1).Value = SB.electrodeNo(i, 0)
            dgv_SB.Rows(i).Cells(iE2).Value = SB.electrodeNo(i, 1)
            dgv_SB.Rows(i).Cells(iE3).Value = SB.electrodeNo(i, 2)
            dgv_SB.Rows(i).Cells(iE4).Value = SB.electrodeNo(i, 3)

            ' Copied on each pass; the values left after the last box are the ones the parameters
            ' keep.
            DCwork.mParam.ElStart = SB.elStart
            DCwork.mParam.ElEnd = SB.elEnd
            IPwork.mParam.ElStart = SB.elStart
            IPwork.mParam.ElEnd = SB.elEnd
            SPwork.mParam.ElStart = SB.elStart
            SPwork.mParam.ElEnd = SB.elEnd
        Next

        Debug.WriteLine(String.Format(" adjEl : {0} {1}", DCwork.mParam.ElStart, DCwork.mParam.ElEnd))
        ' The measure-tab buttons are refreshed before the JSON save, from the range just stored
        ' in DCwork.
        setBtnMeasureTab()

        Debug.WriteLine(String.Format(" adjEl : {0} {1}", DCwork.mParam.ElStart, DCwork.mParam.ElEnd))
        saveSB()

        Debug.WriteLine(String.Format(" adjEl : {0} {1}", DCwork.mParam.ElStart, DCwork.mParam.ElEnd))
        ' Distinct group IDs over all maxSB slots; slots past cP.noSB are 0, so 0 is in SBgroup
        ' whenever cP.noSB is below maxSB.
        Dim set1 As New HashSet(Of Integer)(SB.GroupID)
        SBgroup = set1.ToArray
    End Sub

    ''' <summary>
    ''' Setting the button text fires Btn_noSB_TextChanged, which rebuilds the grid rows; the count
    ''' is held between 1 and maxSB.
    ''' </summary>
    Private Sub Btn_decSB_Click(sender As Object, e As EventArgs) Handles Btn_decSB.Click
        cP.noSB -= 1
        If cP.noSB < 1 Then cP.noSB = 1
        Btn_noSB.Text = cP.noSB
    End Sub

    Private Sub Btn_incSB_Click(sender As Object, e As EventArgs) Handles Btn_incSB.Click
        cP.noSB += 1
        If cP.noSB > PredefinedValues.maxSB Then cP.noSB = PredefinedValues.maxSB
        Btn_noSB.Text = cP.noSB
    End Sub

    ''' <summary>
    ''' Each click steps the count by one and wraps from maxSB back to 1.
    ''' </summary>
    Private Sub Btn_noSB_Click(sender As Object, e As EventArgs) Handles Btn_noSB.Click
        Dim iSB = Convert.ToInt32(Btn_noSB.Text)
        iSB += 1
        If iSB > PredefinedValues.maxSB Then iSB = 1
        cP.noSB = iSB
        Btn_noSB.Text = iSB.ToString
    End Sub

    ''' <summary>
    ''' Skipped while the grid has no rows, so the first build is left to SetupDataGridView.
    ''' </summary>
    Private Sub Btn_noSB_TextChanged(sender As Object, e As EventArgs) Handles Btn_noSB.TextChanged
        If dgv_SB.RowCount > 0 Then Reset_dgvsb()
    End Sub

    ''' <summary>
    ''' Applies an edit to the current grid cell. Relay cells move by incVal inside their allowed
    ''' range, flip cells toggle and swap their pair, size cells toggle between 24 and 48 and reset
    ''' every box, and group cells step up or down. Every path ends in adjustEls, so electrodes,
    ''' ranges and the JSON file are refreshed even when no cell changed.
    ''' </summary>
    Private Sub changeCell()
        Dim iGr As Integer = cP.cGroup
        Dim iNr As Integer = cP.cnoR
        Dim iR1 As Integer = cP.cR1
        Dim iR2 As Integer = cP.cR2
        Dim iR3 As Integer = cP.cR3
        Dim iR4 As Integer = cP.cR4
        Dim iF1 As Integer = cP.cflip1
        Dim iF2 As Integer = cP.cflip2
        Try
            Dim C As Point = dgv_SB.CurrentCellAddress
            Dim msg As String = "X=" & C.X.ToString & "//Y=" & C.Y.ToString
            Dim clickCol = C.X
            ' elS is the number of relays in all earlier boxes, the offset of this box's relay
            ' numbers.
            Dim elS As Integer = 0
            For i = 0 To C.Y - 1
                elS += SB.nRelaysBox(i)
            Next

            Dim [iN] As Integer = dgv_SB.Rows(C.Y).Cells(iNr).Value
            ' The first pair's relays are kept within 1+elS..checkV+elS and the second pair's
            ' within 1+checkV+elS..iN+elS. Example: a 48-relay box after one 48-relay box gives
            ' elS=48 and checkV=24, so 49..72 and 73..96.
            Dim checkV As Integer = [iN] / 2

            If clickCol = iR1 Or clickCol = iR2 Or clickCol = iR3 Or clickCol = iR4 Then
                Dim currentV As Integer = dgv_SB.Rows(C.Y).Cells(C.X).Value
                Dim newV As Integer = currentV + incVal
                msg = "currentVal = " & currentV.ToString
                msg = msg & "  newVal = " & newV.ToString
                msg = msg & " Els = " & elS.ToString

                ' A result of zero or below leaves the cell alone; with incVal 0 this also keeps a
                ' negative (unused) value unchanged.
                If newV > 0 Then
                    ' With flip 1 the pair's first relay is the lower end and cannot pass the
                    ' second; with any other flip value the order is reversed, so each clamp pair
                    ' below swaps direction with the flip.
                    If clickCol = iR1 Then
                        If dgv_SB.Rows(C.Y).Cells(iF1).Value = 1 Then
                            If newV < 1 + elS Then newV = 1 + elS
                            If newV > dgv_SB.Rows(C.Y).Cells(iR2).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR2).Value
                        Else
                            If newV > checkV + elS Then newV = checkV + elS
                            If newV < dgv_SB.Rows(C.Y).Cells(iR2).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR2).Value
                        End If
                    ElseIf clickCol = iR2 Then
                        If dgv_SB.Rows(C.Y).Cells(iF1).Value = 1 Then
                            If newV > checkV + elS Then newV = checkV + elS
                            If newV < dgv_SB.Rows(C.Y).Cells(iR1).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR1).Value
                        Else
                            If newV < 1 + elS Then newV = 1 + elS
                            If newV > dgv_SB.Rows(C.Y).Cells(iR1).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR1).Value
                        End If
                    ElseIf clickCol = iR3 Then
                        If dgv_SB.Rows(C.Y).Cells(iF2).Value = 1 Then
                            If newV < 1 + checkV + elS Then newV = 1 + checkV + elS
                            If newV > dgv_SB.Rows(C.Y).Cells(iR4).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR4).Value
                        Else
                            If newV > [iN] + elS Then newV = [iN] + elS
                            If newV < dgv_SB.Rows(C.Y).Cells(iR4).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR4).Value
                        End If
                    ElseIf clickCol = iR4 Then
                        If dgv_SB.Rows(C.Y).Cells(iF2).Value = 1 Then
                            If newV > [iN] + elS Then newV = [iN] + elS
                            If newV < dgv_SB.Rows(C.Y).Cells(iR3).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR3).Value
                        Else
                            If newV < 1 + checkV + elS Then newV = 1 + checkV + elS
                            If newV > dgv_SB.Rows(C.Y).Cells(iR3).Value Then newV = dgv_SB.Rows(C.Y).Cells(iR3).Value
                        End If
                    End If
                    dgv_SB.Rows(C.Y).Cells(C.X).Value = newV
                End If

            ElseIf clickCol = iF1 Or clickCol = iF2 Then
                ' click on "flip" and set flip
                If dgv_SB.CurrentCell.Value = -1 Then
                    dgv_SB.CurrentCell.Value = 1
                Else
                    ' Any value other than -1 becomes -1.
                    dgv_SB.CurrentCell.Value = -1
                End If
                ' Swapping the two relay values makes the pair run the other way, matching the new
                ' flip value, while its relay range stays the same.
                Dim w, x, r1, r2 As Integer
                If clickCol = iF1 Then
                    r1 = iR1
                    r2 = iR2
                Else
                    r1 = iR3
                    r2 = iR4
                End If
                w = dgv_SB.Rows(C.Y).Cells(r1).Value
                x = dgv_SB.Rows(C.Y).Cells(r2).Value
                dgv_SB.Rows(C.Y).Cells(r1).Value = x
                dgv_SB.Rows(C.Y).Cells(r2).Value = w
            ElseIf clickCol = iNr Then
                ' Box size toggles between 24 and 48; any other value becomes 24.
                Dim newV As Integer = dgv_SB.Rows(C.Y).Cells(iNr).Value
                If newV = 24 Then
                    dgv_SB.Rows(C.Y).Cells(iNr).Value = 48
                Else
                    dgv_SB.Rows(C.Y).Cells(iNr).Value = 24
                End If
                ' SB.nRelaysBox is refreshed from the grid first because Reset_dgvsb_sbsizechanged
                ' builds its defaults from it.
                For i = 0 To dgv_SB.RowCount - 1
                    SB.nRelaysBox(i) = dgv_SB.Rows(i).Cells(iNr).Value
                Next
                ' Every box is reset, since a size change shifts the relay offsets of all later
                ' boxes.
                Reset_dgvsb_sbsizechanged()

            ElseIf clickCol = iGr Then
                ' Group steps by one in the direction of incVal's sign, kept within 0..maxGroup-1;
                ' an incVal of 0 steps down.
                Dim newV As Integer = dgv_SB.Rows(C.Y).Cells(iGr).Value
                If incVal > 0 Then
                    newV += 1
                    newV = Math.Min(newV, PredefinedValues.maxGroup - 1)
                Else
                    newV -= 1
                    newV = Math.Max(newV, 0)
                End If

                dgv_SB.Rows(C.Y).Cells(iGr).Value = newV
            End If
            adjustEls()

        Catch ex As Exception
            ' Any failure, such as a cell value that cannot convert to Integer, is shown as a
            ' message, and adjustEls is then skipped.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ' 数を変更して行数が div ゼロ 化している場合は除去する　追加だけならelsedは不要
    Private Sub Reset_dgvsb()
        ' Brings the grid to cP.noSB box rows, either adding rows from the first missing box up to
        ' cP.noSB-1 or removing rows from the end down to index cP.noSB. Nothing is added or
        ' removed before FormOpened is set.
        Dim sbNo As Integer = cP.noSB
        Dim loP As Integer, upP As Integer
        ' iNo > 0,　行数が増加、
        If sbNo > 0 And sbNo >= dgv_SB.RowCount And FormOpened Then
            ' RowCount-1 is the number of boxes already present and so the index of the first box
            ' to add. Example: with 2 box rows RowCount is 3, and cP.noSB=4 adds boxes 2 and 3.
            loP = dgv_SB.RowCount - 1
            upP = sbNo - 1
            For i As Integer = loP To upP
                ' Once a box with no stored relays is found, this box, all later boxes and all
                ' later calls get default rows. A stored box with an unused first pair keeps its
                ' rows, though its first electrode is 0.
                If cP.SBloaded And SB.nRelaysBox(i) = 0 Then cP.SBloaded = False
                ' Thirteen values, one per grid column, in the column order set by
                ' SetupDataGridView.
                Dim row(12) As String
                If cP.SBloaded Then   'StartUp
                    row = {i, SB.GroupID(i), SB.nRelaysBox(i), SB.electrodeNo(i, 0), SB.electrodeNo(i, 1),
                        SB.relayNo(i, 0), SB.relayNo(i, 1), SB.flip(i, 0),
                        SB.electrodeNo(i, 2), SB.electrodeNo(i, 3), SB.relayNo(i, 2), SB.relayNo(i, 3), SB.flip(i, 1)}
                Else  ' nrelaybox -0
                    ' The defaults number on after the relays of the earlier boxes. Example: i=1
                    ' after a 48-relay box gives E1/R1=49, E2/R2=72, E3/R3=73, E4/R4=96, with
                    ' both flips 1.
                    SB.nRelaysBox(i) = 48
                    Dim j As Integer = SB.nRelaysBox(i)
                    Dim k As Double = j / 2
                    Dim l As Double = j / 2 + 1
                    ' Sum of the sizes of boxes 0..i-1; box i was set to 48 just above, but
                    ' Take(i) leaves it out.
                    Dim m As Integer = SB.nRelaysBox.Take(i).Sum()
                    ' define row value
                    row =
                        {i, SB.GroupID(i), j, 1 + m, k + m, 1 + m, k + m, 1, l + m, j + m, l + m, j + m, 1}
                End If
                dgv_SB.Rows.Add(row)
            Next
        ElseIf sbNo > 0 And sbNo < dgv_SB.RowCount And FormOpened Then
            ' Removes from the last box row down to index cP.noSB, leaving cP.noSB boxes; the
            ' grid's last row is not touched.
            For x = dgv_SB.RowCount - 2 To sbNo Step -1
                dgv_SB.Rows.Remove(dgv_SB.Rows(x))
            Next
        End If

        ' adjustEls then reads the rows back into SB, replacing the stored arrays.
        SB.noSB = cP.noSB
        adjustEls()
    End Sub


    ' same no of SB but change  nRelayBox -> modify all 
    Private Sub Reset_dgvsb_sbsizechanged()
        ' Rewrites every box row with defaults from SB.nRelaysBox, keeping only the group.
        ' Electrodes and relays number on after the earlier boxes, and both flips return to 1.
        ' Example: sizes 24 then 48 give E1/E2/E3/E4 of 1/12/13/24 and 25/48/49/72.
        Dim preElec As Integer = 0
        Dim preElec1 As Integer
        For i As Integer = 0 To dgv_SB.RowCount - 2
            Dim j As Integer = SB.nRelaysBox(i)
            Dim k As Double = j / 2
            Dim l As Double = j / 2 + 1
            preElec1 = preElec
            dgv_SB.Rows(i).SetValues(
                i, SB.GroupID(i), j, 1 + preElec1, k + preElec1, 1 + preElec1, k + preElec1, 1,
                l + preElec1, j + preElec1, l + preElec1, j + preElec1, 1)
            ' preElec accumulates the sizes of the rows written so far.
            preElec += j
        Next
    End Sub

    Private Sub saveSB()
        ' The whole SB object is written as indented JSON, overwriting the previous file. The path
        ' is plain concatenation, so JSONDir has to end with a separator.
        Dim saveStr As String = JsonConvert.SerializeObject(SB, Formatting.Indented)
        File.WriteAllText(Dirstruct.JSONDir & PredefinedValues.sbJson, saveStr)
    End Sub

    ''' <summary>
    ''' Builds the 13 grid columns, then takes the box count from a loaded SB or sizes fresh SB
    ''' arrays to maxSB slots, and fills the rows through Reset_dgvsb. The arrays need maxSB slots
    ''' before Reset_dgvsb, which indexes them by box number.
    ''' </summary>
    Private Sub SetupDataGridView()
        Dim headerNames() = {" SB#", "Group", "noR", " E1", "E2", " R1", " R2", " flip",
                           " E3", " E4", " R3", "R4", "flip"}
        dgv_SB.ColumnCount = headerNames.Length
        With dgv_SB.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            .Font = New Drawing.Font(dgv_SB.Font, FontStyle.Bold)
        End With
        ' Sorting is off so a row's position stays equal to its box number.
        For Each col As DataGridViewColumn In dgv_SB.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        With Me.dgv_SB
            For i As Integer = 0 To dgv_SB.ColumnCount - 1
                .Columns(i).Name = headerNames(i)
                .Columns(i).Width = 50
                .Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
            .Width = 730
        End With
        ' A loaded SB decides the box count; otherwise cP.noSB is kept and SB starts empty.
        If cP.SBloaded Then
            cP.noSB = SB.noSB
        Else
            SB.noSB = cP.noSB
            ReDim SB.relayNo(PredefinedValues.maxSB - 1, 3)
            ReDim SB.electrodeNo(PredefinedValues.maxSB - 1, 3)
            ReDim SB.flip(PredefinedValues.maxSB - 1, 1)
            ReDim SB.nRelaysBox(PredefinedValues.maxSB - 1)
            ReDim SB.GroupID(PredefinedValues.maxSB - 1)
        End If
        Reset_dgvsb()
    End Sub    ' setupDGV

    ''' <summary>
    ''' Shared by the use and unuse buttons. The sign of the selected pair's relay values marks it
    ''' as used (positive) or unused (negative), which adjustEls reads.
    ''' </summary>
    Private Sub use(sender As Object, e As EventArgs) Handles Btn_use.Click, Btn_unuse.Click
        Dim iR1 As Integer = cP.cR1
        Dim iR2 As Integer = cP.cR2
        Dim iR3 As Integer = cP.cR3
        Dim iR4 As Integer = cP.cR4
        Dim cEl As Point
        cEl = dgv_SB.CurrentCellAddress
        Dim clickCol As Integer = cEl.X
        Dim btn As Button = sender
        Dim btName As String = btn.Name
        Dim udFlag As Integer
        ' The button name picks the sign: Btn_use gives 1 and Btn_unuse gives -1.
        If btName.Contains("_use") Then udFlag = 1 Else If btName.Contains("_unuse") Then udFlag = -1
        Dim r1 As Integer = dgv_SB.Rows(cEl.Y).Cells(iR1).Value
        Dim r2 As Integer = dgv_SB.Rows(cEl.Y).Cells(iR2).Value
        Dim r3 As Integer = dgv_SB.Rows(cEl.Y).Cells(iR3).Value
        Dim r4 As Integer = dgv_SB.Rows(cEl.Y).Cells(iR4).Value
        If clickCol = iR1 Or clickCol = iR2 Then
            ' Unusing one pair first makes the other pair positive, so this button never leaves
            ' both pairs of a box unused.
            If udFlag = -1 Then
                dgv_SB.Rows(cEl.Y).Cells(iR3).Value = Math.Abs(r3)
                dgv_SB.Rows(cEl.Y).Cells(iR4).Value = Math.Abs(r4)
            End If
            dgv_SB.Rows(cEl.Y).Cells(iR1).Value = udFlag * Math.Abs(r1)
            dgv_SB.Rows(cEl.Y).Cells(iR2).Value = udFlag * Math.Abs(r2)
        ElseIf clickCol = iR3 Or clickCol = iR4 Then
            If udFlag = -1 Then
                dgv_SB.Rows(cEl.Y).Cells(iR1).Value = Math.Abs(r1)
                dgv_SB.Rows(cEl.Y).Cells(iR2).Value = Math.Abs(r2)
            End If
            dgv_SB.Rows(cEl.Y).Cells(iR3).Value = udFlag * Math.Abs(r3)
            dgv_SB.Rows(cEl.Y).Cells(iR4).Value = udFlag * Math.Abs(r4)
        Else
            ' Only a relay cell is used or unused; on a flip, size or group cell nothing changes.
            Exit Sub
        End If
        ' With incVal 0, changeCell alters no relay value except to pull a positive one back into
        ' range, and its adjustEls renumbers the electrodes with the new signs.
        incVal = 0
        changeCell()   ' <- adjustEls - setBtnMeasureTab + saveSB
    End Sub


#Region "UI Support"
    ''' <summary>
    ''' Appends a line to a RichTextBox from any thread. Off the UI thread the call re-runs itself
    ''' through Invoke, so trimming, appending and NewLogMsg happen once, on the control's thread.
    ''' </summary>
    Public Sub appendRtbText(ByRef _RTB As Object, ByVal str As String)
        Dim RTB As RichTextBox = _RTB
        If RTB.InvokeRequired Then
            RTB.Invoke(New dele_Rtb(AddressOf appendRtbText), RTB, str)
        Else
            ' When the line count exceeds MaxLines, the text before line Length-MaxLines is
            ' deleted so the last MaxLines lines stay. Example: 105 lines with MaxLines 100
            ' removes the first 5.
            If RTB.Lines.Count > PredefinedValues.MaxLines Then
                RTB.Select(0, RTB.GetFirstCharIndexFromLine(RTB.Lines.Length - PredefinedValues.MaxLines))
                RTB.SelectedText = ""
            End If

            RTB.AppendText(str & vbCrLf)
            RTB.ScrollToCaret()
            RaiseEvent NewLogMsg(str)
        End If
    End Sub

    Public Sub printRhoa(_C1 As Integer, _N As Integer, _Ra01 As Single, _R01 As Single, _Ra11 As Single, _R11 As Single,
                         _V As Single, _Cur As Single)

        ' N is shown one-based and the current is multiplied by 1000 before printing. N0, N1 and
        ' N3 give 0, 1 and 3 decimals with the current culture's group separators. Example: _Cur
        ' 0.25 prints @I 250.
        appendRtbText(LogBox, "@C " & _C1.ToString & " @N" & (_N + 1).ToString("N0") & " @Ra " & _Ra01.ToString("N1") &
        " @R " & _R01.ToString("N3") &
        " @V " & _V.ToString("N0") & " @I " & (_Cur * 1000).ToString("N0"))
    End Sub

#End Region

    ''' <summary>
    ''' Returns the date part of D with hour H and minute M, and with seconds and milliseconds zero.
    ''' The return type is Object since none is declared, and an out-of-range H or M makes the Date
    ''' constructor throw.
    ''' </summary>
    Public Function SetHM(ByVal D As Date, ByVal H As Integer, ByVal M As Integer)
        D = New Date(D.Year, D.Month, D.Day, H, M, 0, 0)
        Return D
    End Function

End Class
