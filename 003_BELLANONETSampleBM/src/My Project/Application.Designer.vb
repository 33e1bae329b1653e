Namespace My
    ''' <summary>
    ''' The application settings that Visual Basic's own start reads: Form1 is the startup form.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.BELLANO.NETSampleBM.Form1
        End Sub
    End Class
End Namespace
