''' <summary>
''' Checks the start-up of the shared main window that MainForm opens with the tests' own ini: its
''' title carries version 1.0.0, init fills the tab-line characters and offers no update, the ini
''' reader trims spaces around "=", and Ctrl+A selects the whole tab.
''' </summary>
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

    <Fact>
    Public Sub Ini_FindsAKeyWithSpacesAroundTheEqualsSignAndInitStartsWithoutAnUpdateUrl()
        Dim form As frm_main = MainForm()
        ' A separate temp ini leaves the one MainForm wrote untouched; "url = " checks that both
        ' spaces are trimmed from key and value.
        Dim ini As String = Path.Combine(Path.GetTempPath(), "drumtabprinter_spaces.ini")
        File.WriteAllText(ini, "[update]" & vbCrLf & "url = " & StubServer & "updates.txt" & vbCrLf)
        Assert.Equal(StubServer & "updates.txt", getIniValue(readIni(ini), "update", "url"))

        ' An update section without a url key: init must still run and leave the title as it was.
        File.WriteAllText(ini, "[update]" & vbCrLf)
        ' iniPath is program-wide state, so the Finally puts it back even if init throws;
        ' otherwise later tests would read this stripped ini.
        Dim started As String = iniPath
        iniPath = ini
        Try
            init()
        Finally
            iniPath = started
        End Try
        Assert.Equal("Drum Tab Printer 1.0.0", form.Text)
    End Sub

    <Fact>
    Public Sub CtrlA_SelectsTheWholeTabAndKeepsTheKeyFromTheTextBox()
        Dim form As frm_main = MainForm()
        form.txt_tab.Text = "Song: A" & vbLf & "H |x-x-|"
        ' The caret sits inside the text with nothing selected, so a whole-text selection can only
        ' come from the key handler.
        form.txt_tab.Select(3, 0)
        Dim key As New KeyEventArgs(Keys.Control Or Keys.A)

        ' OnKeyDown is protected, so reflection delivers the key straight to the text box without
        ' a real keyboard event.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.txt_tab, {key})

        Assert.Equal(form.txt_tab.Text, form.txt_tab.SelectedText)
        ' Mono's text box would select all once more, which collapses the selection.
        Assert.True(key.SuppressKeyPress)
    End Sub
End Class
