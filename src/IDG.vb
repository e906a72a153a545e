''' <summary>
''' Interpolates a value at each query point by inverse distance weighting of nearby data points.
''' IDW filters the data points by value and radius, ranks them by distance through SortIndices,
''' keeps the closest numNeighbors and averages their values with weights of one over distance
''' raised to power.
''' </summary>
Public Class IDG
    Public Shared Function IDW(ByRef dPoints As List(Of Pointvalue), ByRef qPoints As List(Of PointF), ByVal power As Single, ByVal numNeighbors As Integer, ByVal radius As Single) As List(Of Single)
        Dim rasterValues As New List(Of Single)
        Dim counter As Integer = 0
        Dim qPoint As PointF
        For Each qPoint In qPoints
            counter += 1
            Dim distances As New List(Of Single), values As New List(Of Single)()
            For Each dPoint In dPoints
                ' Only data points with a positive value take part.
                If dPoint.Value > 0 Then
                    Dim dist As Single = CSng(Math.Sqrt((dPoint.X - qPoint.X) ^ 2 + (dPoint.Y - qPoint.Y) ^ 2))
                    If dist <= radius Then
                        distances.Add(dist)
                        values.Add(dPoint.Value)
                    End If
                End If
            Next
            ' With no qualifying point in range the result is 0, keeping one output entry per
            ' query point.
            If distances.Count = 0 Then
                rasterValues.Add(0)
            Else
                ' Sort indices based on distances
                Dim sortedIndices = SortIndices(distances)
                ' Get the top 'numNeighbors' distances and values based on sorted indices
                Dim topDistances = sortedIndices.Take(Math.Min(numNeighbors, distances.Count)).Select(Function(i) distances(i)).ToList()
                Dim topValues = sortedIndices.Take(Math.Min(numNeighbors, distances.Count)).Select(Function(i) values(i)).ToList()
                ' Index 0 is the nearest point; an exact hit takes its value directly, avoiding
                ' division by zero.
                If topDistances(0) = 0 Then
                    rasterValues.Add(topValues(0))
                Else
                    Dim weights As List(Of Double) = topDistances.Select(Function(d) 1.0 / Math.Pow(d, power)).ToList()
                    Dim weightedSum As Double = 0
                    For i As Integer = 0 To Math.Min(numNeighbors - 1, weights.Count - 1)
                        weightedSum += weights(i) * topValues(i)
                    Next
                    ' Example, power 2: distances 1 and 2, values 10 and 20, weights 1 and 0.25,
                    ' giving (10+5)/1.25 = 12.
                    Dim interpolatedValue As Double = weightedSum / weights.Sum()
                    rasterValues.Add(CSng(interpolatedValue))
                End If
            End If
        Next
        Return rasterValues
    End Function
    Private Shared Function SortIndices(Of T)(ByVal list As List(Of T)) As List(Of Integer)
        Dim indices = Enumerable.Range(0, list.Count).ToList()
        ' Orders the indices by ascending list value; List.Sort is unstable, so equal distances
        ' keep no fixed order.
        indices.Sort(Function(i, j) Comparer(Of T).Default.Compare(list(i), list(j)))
        Return indices
    End Function
End Class
