Public Class StartTests
    <Fact>
    Public Sub Start_LoadsTheMainWindowWithTheVersionInItsTitle()
        Dim form As frm_main = MainForm()

        Assert.True(form.Visible)
        Assert.Equal("Drum Tab Printer 1.0.0", form.Text)
        ' init filled the characters that make a tab line, and offered no update.
        Assert.Equal(21, UBound(musicLineChars))
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frm_update)
    End Sub
End Class
