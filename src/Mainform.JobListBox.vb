' Loads a measurement job when the user picks a job file in the list. The selection handler
' records the chosen name and index, then loadJson2 reads the job parameters and the matching
' switch-box file into the shared DCwork, IPwork and SB objects. setBtnMeasureTab redraws the
' measure buttons after a load and after a failed one.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports ScottPlot
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports System.ComponentModel

Partial Public Class Mainform
    Inherits System.Windows.Forms.Form

    Private Sub JobListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles JobListBox.SelectedIndexChanged
        Try
            If JobListBox.SelectedItem IsNot Nothing Then
                previouslySelectedItem = JobListBox.SelectedItem
                ' Handle the selection change here if needed
                fnjson = JobListBox.SelectedItem.ToString
                lab_selectedJson.Text = fnjson
                selectedJoblistIndex = JobListBox.SelectedIndex
                ' Name, label and index are stored before loading, so they show the new selection
                ' even if loading throws; the Catch below shows why and redraws the buttons.
                loadJson2(fnjson)
            End If
        Catch ex As Exception
            ' Errors from loadJson2, such as a missing switch-box file, land here, with the job
            ' file name in front of the message.
            MessageBox.Show(fnjson & " : " & ex.Message)
            setBtnMeasureTab()
        End Try
    End Sub
    Private Sub loadJson2(fnjson As String)
        'deserialize the job file and its switch box file
        If fnjson.Contains("DC") And FileIO.FileSystem.FileExists(Dirstruct.JSONDir & fnjson) Then
            cP.DCworkloaded = True
            Using file As StreamReader = New StreamReader(Dirstruct.JSONDir & fnjson)
                Dim serializer As JsonSerializer = New JsonSerializer()
                'Not a proper way of initialization.
                Dim newTask As measureTask = New measureTask("DC")
                ' Deserializing into the runtime type of DCwork.mParam needs mParam to be
                ' non-Nothing. The dates and interval then come from the current settings, not
                ' from the file.
                newTask.mParam = serializer.Deserialize(file, DCwork.mParam.GetType)
                newTask.mParam.StartDate = DCwork.mParam.StartDate
                newTask.mParam.EndDate = DCwork.mParam.EndDate
                newTask.mParam.Interval = _basicsetting.interval
                DCwork.mParam = newTask.mParam
                file.Close()
            End Using
            rb_dc.Checked = True
            ' also load switch box 
            Dim fsbjson = fnjson.Replace("DCwork", "SBDC")
            Using fsbfile = New StreamReader(Dirstruct.JSONDir & fsbjson)
                Dim sbserializer As JsonSerializer = New JsonSerializer()
                'Not a proper way of initialization.
                SB = sbserializer.Deserialize(fsbfile, SB.GetType)
                Debug.WriteLine(String.Format(" {0} SB.nosb = {1} ", fsbjson, SB.noSB))
                fsbfile.Close()
            End Using
        End If
        If fnjson.Contains("IP") And FileIO.FileSystem.FileExists(Dirstruct.JSONDir & fnjson) Then
            cP.IPworkloaded = True
            Using file As StreamReader = New StreamReader(Dirstruct.JSONDir & fnjson)
                Dim serializer As JsonSerializer = New JsonSerializer()
                Dim newTask As measureTask = New measureTask("IP")
                newTask.mParam = serializer.Deserialize(file, IPwork.mParam.GetType)
                newTask.mParam.StartDate = IPwork.mParam.StartDate
                newTask.mParam.EndDate = IPwork.mParam.EndDate
                newTask.mParam.Interval = _basicsetting.interval
                IPwork.mParam = newTask.mParam
                file.Close()
            End Using
            rb_dcip.Checked = True
            ' Load  SwitchBox as it may be
            Dim fsbjson = fnjson.Replace("IPwork", "SBIP")
            Using fsbfile = New StreamReader(Dirstruct.JSONDir & fsbjson)
                Dim sbserializer As JsonSerializer = New JsonSerializer()
                'Not a proper way of initialization.
                SB = sbserializer.Deserialize(fsbfile, SB.GetType)
                fsbfile.Close()
            End Using
        End If
        ' Runs even when neither branch matched.
        setBtnMeasureTab()
    End Sub
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Finally makes sure the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
