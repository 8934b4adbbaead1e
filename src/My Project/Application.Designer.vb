Namespace My

    ' The project's part of the compiler's My.MyApplication: the main window is FormDPC's
    ' default instance, which the other forms read through FormDPC.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ObroLin.FormDPC
        End Sub

    End Class

End Namespace
