Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Sets the Updater's shared frm_main instance as the window whose closing ends the
        ''' Updater.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Updater.frm_main
        End Sub

    End Class

End Namespace
