Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.term_VB.My.MyProject.Forms.Form1
        End Sub
    End Class
End Namespace
