Module mod_update
    Public updateURL As String = ""
    Public updateList As String = ""
    Function updatesAvaible(ByVal url As String) As Boolean
        Dim strCode As String
        Dim i As Integer
        updateURL = url
        'Get all updates
        frm_main.wb_update.Navigate(url)
        'Wait until done loading
        While frm_main.wb_update.ReadyState <> WebBrowserReadyState.Complete
            Application.DoEvents()
        End While
        'get InnerHTML
        strCode = frm_main.wb_update.Document.Body.InnerHtml
        'delete head and tail
        strCode = Mid(strCode, 6, strCode.Length - 11)
        updateList = strCode
        'Split the upadate log to all the lines
        Dim strSplitLine() As String = Split(strCode, vbNewLine)
        For i = 0 To UBound(strSplitLine)
            Dim tmp() As String = Split(strSplitLine(i), " ")
            'If it is a newer version
            If newerVersion(tmp(0)) Then
                Return True
            End If
        Next
        Return False

    End Function
    Sub updateMessage()
        frm_update.Left = frm_main.Left + frm_main.Width / 2 - frm_update.Width / 2
        frm_update.Top = frm_main.Top + frm_main.Height / 2 - frm_update.Height / 2
        frm_update.Show()
        frm_update.BringToFront()
    End Sub
    Sub updateProgram()
        If updateList = "" Then
            Exit Sub
        End If
        Dim i As Integer
        Dim str As String = ""
        'Split the update log to all the lines
        Dim strSplitLine() As String = Split(updateList, vbNewLine)
        For i = 0 To UBound(strSplitLine)
            Dim tmp() As String = Split(strSplitLine(i), " ")
            'If it is a newer version
            If newerVersion(tmp(0)) Then
                str = str & strSplitLine(i) & vbNewLine
            End If
        Next
        'temp infomation for restart.The program will read this txt 
        'when it restarts and then reload the library
        str = str & frm_main.Top & " " & frm_main.Left & " " & frm_main.Width & " " & frm_main.Height & vbNewLine
        str = str & My.Application.Info.DirectoryPath & vbNewLine
        str = str & My.Application.Info.AssemblyName & ".exe"
        My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & "\" & "update.txt", str, False, System.Text.Encoding.UTF8)
        'Rune the Updater
        ' Path.Combine: Mono takes the folder of "dir\Updater.exe" for the started program's base.
        Process.Start(IO.Path.Combine(My.Application.Info.DirectoryPath, "Updater.exe"))
        End
    End Sub
    Function newerVersion(ByVal version As String) As Boolean
        Dim tmpVer() As String = Split(version, ".")
        'A blank line or an error page holds no version
        If Not IsNumeric(tmpVer(0)) Then Return False
        'If it is a newer version
        If CDbl(tmpVer(0)) > My.Application.Info.Version.Major Then
            Return True
        ElseIf CDbl(tmpVer(0)) = My.Application.Info.Version.Major AndAlso CDbl(tmpVer(1)) > My.Application.Info.Version.Minor Then
            Return True
        ElseIf CDbl(tmpVer(0)) = My.Application.Info.Version.Major AndAlso CDbl(tmpVer(1)) = My.Application.Info.Version.Minor AndAlso CDbl(tmpVer(2)) > My.Application.Info.Version.Build Then
            Return True
        End If
        Return False
    End Function
End Module
