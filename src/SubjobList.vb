Option Compare Text

Imports System.IO
Imports Newtonsoft.Json

''' <summary>
''' Queue of scheduled jobs. Item1 is the per-type index, Item2 the job's JSON file name, Item3 a
''' copy of the task, and Item4 its switch box.
''' </summary>
Public Class SubJobList
    Public Work As New List(Of Tuple(Of Integer, String, measureTask, Mainform.switchBox)) ' String = filename

    Public NoDCWork As Integer = 0  'index of work and its data file known as coresponding index
    Public NoIPWork As Integer = 0  'index of work and its data file known as coresponding index
    Public lastIndexDC As Integer = 0
    Public lastIndexIP As Integer = 0

    ''' <summary>
    ''' Starting at minus one interval means the gap is counted only between jobs. For example, jobs
    ''' of 100 and 200 with interval 60 give -60 + 160 + 260 = 360.
    ''' </summary>
    Public EstTime As Integer = -PredefinedValues.IntervalBetweenSubJobs

    Sub Add(ByVal J As measureTask, ByVal S As Mainform.switchBox)

        'form file name
        Dim Process As String = ""
        Dim filejson As String = ""
        Dim filejsonsb As String = ""
        Dim index As Integer = 0

        If J.mParam.TaskType = "DC" Then
            J.CopyDirStructure(Mainform.Dirstruct.JSONDir, Mainform.Dirstruct.DCDataDir)
            NoDCWork += 1
            lastIndexDC += 1

            index = lastIndexDC
            ' Zero padding to three digits keeps the file-name sort in numeric order up to 999.
            ' The last indices are never decremented, so numbers are not reused.
            Process = lastIndexDC.ToString("000")
            filejson = PredefinedValues.DCJson
            ' String.Replace is case-sensitive. If the template lacks "DCwork" (or "IPwork"
            ' below), the switch-box file gets the job file's name and overwrites it.
            filejsonsb = filejson.Replace("DCwork", "SBDC")
            EstTime += J.mParam.EstTime + PredefinedValues.IntervalBetweenSubJobs

        ElseIf J.mParam.TaskType = "IP" Then
            J.CopyDirStructure(Mainform.Dirstruct.JSONDir, Mainform.Dirstruct.IPDataDir)
            NoIPWork += 1
            lastIndexIP += 1

            index = lastIndexIP
            Process = lastIndexIP.ToString("000")
            filejson = PredefinedValues.IPJson
            filejsonsb = filejson.Replace("IPwork", "SBIP")
            EstTime += J.mParam.EstTime + PredefinedValues.IntervalBetweenSubJobs


        End If

        'file name is not relevant content is known by tuple number index
        Dim g As String = Newtonsoft.Json.JsonConvert.SerializeObject(J.mParam, Newtonsoft.Json.Formatting.Indented)
        filejson = Sub_Fun.InsertNumberBeforeExtension(filejson, Process)
        ' JSONDir is joined by plain concatenation, so it must end with a separator. If this write
        ' throws, the counters and EstTime have already advanced but Work is unchanged.
        System.IO.File.WriteAllText(Mainform.Dirstruct.JSONDir + filejson, g)

        g = Newtonsoft.Json.JsonConvert.SerializeObject(S, Newtonsoft.Json.Formatting.Indented)
        filejsonsb = Sub_Fun.InsertNumberBeforeExtension(filejsonsb, Process)
        System.IO.File.WriteAllText(Mainform.Dirstruct.JSONDir + filejsonsb, g)

        'use a copy to avoid J being changed by other tasks

        Dim Jcopy As measureTask
        Jcopy = ReflectionDeepCopy.DeepCopy(J)

        Work.Add(Tuple.Create(index, filejson, Jcopy, S))
        Debug.WriteLine(String.Format(" subjob:Add: Est time {0}", EstTime))

        ' Work is ordered by file name, so list positions change after every add.
        Work.Sort(Function(t1, t2) t1.Item2.CompareTo(t2.Item2))

    End Sub

    Sub AddFromFile(ByVal index As Integer, ByVal fn As String, ByVal J As measureTask, ByVal S As Mainform.switchBox)

        EstTime += J.mParam.EstTime + PredefinedValues.IntervalBetweenSubJobs
        Debug.WriteLine(String.Format(" subjob:Add: Est time {0}", EstTime))

        Dim Jcopy As measureTask
        Jcopy = ReflectionDeepCopy.DeepCopy(J)

        Work.Add(Tuple.Create(index, fn, Jcopy, S))

        Work.Sort(Function(t1, t2) t1.Item2.CompareTo(t2.Item2))

    End Sub
    ''' <summary>
    ''' index is the position in the sorted Work list, not Item1. The file is deleted before the
    ''' index is used.
    ''' </summary>
    Sub Remove(ByVal str As String, ByVal index As Integer)
        Debug.WriteLine(String.Format("nDC works {0}  nIP works {1}", NoDCWork, NoIPWork))


        Debug.WriteLine(String.Format(" selected index = {0}", index))
        File.Delete(str)

        If Work(index).Item3.mParam.TaskType = "DC" Then
            EstTime -= Work(index).Item3.mParam.EstTime + PredefinedValues.IntervalBetweenSubJobs
        ElseIf Work(index).Item3.mParam.TaskType = "IP" Then
            EstTime -= (Work(index).Item3.mParam.EstTime * 2 + PredefinedValues.IntervalBetweenSubJobs) ' for this one, the estTime seem to be halved
        End If

        Work.RemoveAt(index)


        Debug.WriteLine(String.Format(" subjob:Add: Est time {0}", EstTime))

    End Sub

End Class

Public Module ReflectionDeepCopy

    ''' <summary>
    ''' Copies only public fields and writable public properties, one level deep. Reference members,
    ''' including arrays inside structure fields, remain shared with obj.
    ''' </summary>
    Public Function DeepCopy(Of T As New)(ByVal obj As T) As T

        ' Create a new instance of type T
        Dim copyObj As T = Activator.CreateInstance(Of T)()

        ' Copy properties from the original object to the new object
        For Each prop In GetType(T).GetProperties()
            If prop.CanWrite Then
                prop.SetValue(copyObj, prop.GetValue(obj))
            End If
        Next

        ' Copy fields from the original object to the new object
        For Each field In GetType(T).GetFields()
            field.SetValue(copyObj, field.GetValue(obj))
        Next

        ' Return the new object
        Return copyObj
    End Function

End Module
