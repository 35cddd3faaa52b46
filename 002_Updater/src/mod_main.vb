Module mod_main

    Public apppath As String = My.Application.Info.DirectoryPath
    Public updateCompleted As Boolean = False

    Public Sub status(ByVal text As String, ByVal percent As Integer)
        frm_main.lbl_main.Text = text
        ' percent must lie within the bar's Minimum and Maximum.
        frm_main.pb_main.Value = percent
        ' Lets the form repaint during blocking work.
        My.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Reads update.txt beside the Updater; when it is missing or cannot be read, the Updater ends.
    ''' </summary>
    Public Function readUpdate() As String
        Try
            Return My.Computer.FileSystem.ReadAllText(apppath & "\update.txt", System.Text.Encoding.UTF8)
        Catch ex As Exception
            'error reading file -> close program
            End
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Returns a todo command's path with apppath replaced by folder, the program's folder, when it
    ''' lies inside that folder; a backslash counts as a separator, as it does for the file calls. A
    ''' path outside it throws, so the command fails and nothing outside the folder is changed or run.
    ''' </summary>
    Public Function inFolder(ByVal path As String, ByVal folder As String) As String
        path = path.Replace("apppath", folder)
        Dim full As String = IO.Path.GetFullPath(path.Replace("\", IO.Path.DirectorySeparatorChar))
        If Not full.StartsWith(IO.Path.GetFullPath(folder).TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar, StringComparison.Ordinal) Then
            Throw New UnauthorizedAccessException(path & " lies outside " & folder)
        End If
        Return path
    End Function


End Module
