Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' The default instance is the main form, since other classes reach the running form as
        ''' Mainform.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.cRho.Mainform
        End Sub
    End Class
End Namespace
