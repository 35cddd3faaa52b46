''' <summary>
''' Dialog that either runs updateProgram and then closes when the "now" button is clicked, or
''' simply closes when "later" is clicked.
''' </summary>
Public Class frm_update

    Private Sub cmd_now_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_now.Click
        updateProgram()
        Me.Close()
    End Sub

    Private Sub cmd_later_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_later.Click
        Me.Close()
    End Sub
End Class
