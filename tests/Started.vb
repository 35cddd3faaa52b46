''' <summary>
''' Starts Drum Tab Printer's main window once, as the program does, with an ini of the tests' own
''' whose update list on the stub server offers nothing newer than 1.0.0.
''' </summary>
Friend Module Started
    Public Const StubServer As String = "http://127.0.0.1:8765/"

    Private form As frm_main

    Function MainForm() As frm_main
        If form Is Nothing Then
            Environment.SetEnvironmentVariable("MONO_BROWSER_ENGINE", "webkit")
            iniPath = Path.Combine(Path.GetTempPath(), "drumtabprinter_test.ini")
            File.WriteAllText(iniPath, "[update]" & vbCrLf & "url=" & StubServer & "updates_current.txt" & vbCrLf)
            form = DrumTabPrinter.My.MyProject.Forms.frm_main
            form.Show()
        End If
        Return form
    End Function
End Module
