Module mod_main

    Public apppath As String = My.Application.Info.DirectoryPath
    Public updateCompleted As Boolean = False

    Public Sub status(ByVal text As String, ByVal pro As Integer)
        frm_main.lbl_main.Text = text
        ' pro must lie within the bar's Minimum and Maximum.
        frm_main.pb_main.Value = pro
        ' Lets the form repaint during blocking work.
        My.Application.DoEvents()
    End Sub


End Module
