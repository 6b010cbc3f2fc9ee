Namespace My
    ' Starts the program: the compiler's My template supplies Main, which runs this application.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.dorneRo.My.MyProject.Forms.frmMain
        End Sub
    End Class
End Namespace
