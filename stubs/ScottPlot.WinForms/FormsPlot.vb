' Stand-in for ScottPlot.WinForms.FormsPlot (the package ScottPlot.WinForms is not served here).
' It holds a real ScottPlot.Plot and paints the image that ScottPlot renders at the control's size.
Namespace ScottPlot.WinForms
    Public Class FormsPlot
        Inherits UserControl

        Public ReadOnly Property Plot As New Global.ScottPlot.Plot()
        Public ReadOnly Property UserInputProcessor As New InputProcessor()

        Public Class InputProcessor
            Public Property IsEnabled As Boolean = True
        End Class

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Overrides Sub Refresh()
            Invalidate()
            MyBase.Refresh()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Width < 1 OrElse Height < 1 Then Return
            Dim png As Byte() = Plot.GetImageBytes(Width, Height, Global.ScottPlot.ImageFormat.Png)
            Using ms As New System.IO.MemoryStream(png), img As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
                e.Graphics.DrawImage(img, 0, 0, Width, Height)
            End Using
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            Invalidate()
        End Sub
    End Class
End Namespace
