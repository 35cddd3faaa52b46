''' <summary>
''' Opened with Show by the main form's settings handler; declares no members itself.
''' </summary>
Public Class frm_options

End Class
