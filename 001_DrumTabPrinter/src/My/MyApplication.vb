Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Sets the shared frm_main instance as the window whose closing ends the program.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DrumTabPrinter.frm_main
        End Sub

    End Class

End Namespace
