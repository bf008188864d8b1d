Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Locker_Pro_trial_Eng.Form1
        End Sub
    End Class
End Namespace
