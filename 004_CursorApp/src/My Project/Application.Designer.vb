Namespace My
    Partial Friend Class MyApplication
        'The program starts on frmMain.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.CursorApp.frmMain()
        End Sub
    End Class
End Namespace
