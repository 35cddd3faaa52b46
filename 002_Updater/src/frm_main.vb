Public Class frm_main

    Private Sub frm_main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If updateCompleted = False Then 'if update not completed, user cannot close updater
            e.Cancel = True
        Else
            Dim option_text As String
            If cb_close.Checked Then
                option_text = "true"
            Else
                option_text = "false"
            End If

            'ukladani optionu
            Dim options_file As String = My.Application.Info.DirectoryPath & "\UpdateNotes\options.txt"
            My.Computer.FileSystem.WriteAllText(options_file, option_text, False, System.Text.Encoding.ASCII)

        End If
    End Sub

    Private Sub tim_close_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tim_close.Tick
        'This is for closing app automaticaly if user hasnt clicked close option manualy

        End
    End Sub

    Private Sub frm_main_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown


        Dim update_content As String = ""
        Dim update_array() As String
        Dim notes, notes_app() As String

        update_content = readUpdate()

        update_array = Split(update_content, vbNewLine)

        'first element is date
        'last element is info for starting

        If UBound(update_array) < 3 Then 'UBound(update_array)<3 ... normalne to je ubound<2, ale to bychom vzdycky vytvareli prazdny retezec v arrayi, coz je plahe (nekdy ten retezec muze karkulovat soubor a pak hazi error)
            End 'if update list is not valid, close the app
        End If

        'zjistim si poslední verzi apky
        Dim last_version As String = Split(update_array(UBound(update_array) - 3), " ")(0)


        'zapisu si datum ted
        Dim current_text As String = Date.Now().ToString()

        'nacteni info pro spusteni apka:
        Dim app_file As String = IO.Path.Combine(update_array(UBound(update_array) - 1).Trim(), update_array(UBound(update_array)).Trim())

        'pokud neexistuje slozka updatenotes, udelam ji
        My.Computer.FileSystem.CreateDirectory(My.Application.Info.DirectoryPath & "\UpdateNotes")

        'pokud neexistuje file options.txt, udelam ho
        Dim options_file As String = My.Application.Info.DirectoryPath & "\UpdateNotes\options.txt"
        If Not My.Computer.FileSystem.FileExists(options_file) Then My.Computer.FileSystem.WriteAllText(options_file, "false", False, System.Text.Encoding.ASCII)

        'nahrani optionu
        Dim options As String = My.Computer.FileSystem.ReadAllText(options_file, System.Text.Encoding.ASCII)

        'nastaveni optionu
        If options = "true" Then cb_close.Checked = True Else cb_close.Checked = False


        'zobrazeni release notes
        Try
            rtp_notes.Text = ""

            For i = 0 To UBound(update_array) - 3

                'first = version
                notes_app = Split(update_array(i), " ")
                'second  = link
                'third = file

                Dim notes_url As String = notes_app(2)
                Dim ver As String = notes_app(0) ' - this is version number of update file
                Dim notes_file As String = My.Application.Info.DirectoryPath & "\UpdateNotes\notes_" & ver.Replace(".", "-") & ".txt"

                'jestli neexistuje, tak z netu
                If Not My.Computer.FileSystem.FileExists(notes_file) Then My.Computer.Network.DownloadFile(notes_url, notes_file)

                notes = My.Computer.FileSystem.ReadAllText(notes_file, System.Text.Encoding.ASCII)

                If rtp_notes.Text <> "" Then rtp_notes.AppendText(vbNewLine + vbNewLine)

                rtp_notes.SelectionColor = Color.Black
                rtp_notes.SelectionFont = lbl_version.Font
                rtp_notes.AppendText(ver + vbNewLine + vbNewLine)
                rtp_notes.SelectionColor = Color.Black
                rtp_notes.SelectionFont = lbl_text.Font
                rtp_notes.AppendText(notes)
            Next
        Catch
        End Try

        System.Threading.Thread.Sleep(500)


        For i = 0 To UBound(update_array) - 3
            'update_array(i) = verze, soubor ke stazeni

            Dim new_version As String = Split(update_array(i), " ")(0).Trim() 'new version

            Me.Text = "Updating to version " + new_version & " ...  (actual version: " + last_version + ")"
            current_text += vbNewLine + "Updating to version " + new_version + " ...  (actual version: " + last_version + ")" + vbNewLine

            Dim todo_url As String = Split(update_array(i), " ")(1) 'name of download file

            'download updatelist
            wb_main.Navigate(todo_url)
            While Not wb_main.ReadyState = WebBrowserReadyState.Complete
                Application.DoEvents()
            End While

            current_text += "Todo loaded: " + todo_url + vbNewLine

            'zpracovani todolistu - 1. smazat vsechno mimo command
            Dim commands_temp As String = wb_main.Document.Body.InnerHtml
            'preformatovaní commands
            commands_temp = Mid(commands_temp, 6, commands_temp.Length - 11)
            current_text += commands_temp + vbNewLine + vbNewLine

            Dim commands_arr() As String = Split(commands_temp, vbNewLine)

            Dim percent As Integer
            'run commands
            For t = 0 To UBound(commands_arr)

                percent = CInt(((t + 1) / (UBound(commands_arr) + 1)) * 100) 'procenta - vypocet

                'zda je command valid
                Dim commands_param() As String = Split(commands_arr(t), ",")
                Dim command_name As String = commands_param(0).ToLower.Trim()

                current_text += "Command: " + commands_arr(t) + " - "
                Try
                    Select Case command_name
                        Case "downloadfile"
                            'format: $command, $webfile, $folder
                            Dim webfile As String = commands_param(1)
                            Dim dirfile As String = inFolder(commands_param(2), update_array(UBound(update_array) - 1))
                            Dim filename As String = Split(dirfile, "\")(UBound(Split(dirfile, "\")))
                            status("Downloading file: " & filename, percent)
                            My.Computer.Network.DownloadFile(webfile, dirfile, "", "", False, 1000, True)

                        Case "deletefile"
                            'format: $command, $file
                            Dim dirfile As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            status("Removing file: " & dirfile, percent)
                            FileIO.FileSystem.DeleteFile(dirfile, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)

                        Case "renamefile"
                            'format: $command, $file1, $file2
                            Dim file1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            Dim file2 As String = commands_param(2).Replace("apppath", update_array(UBound(update_array) - 1))
                            inFolder(commands_param(1) & "\..\" & commands_param(2), update_array(UBound(update_array) - 1)) 'the new name stays beside file1
                            status("File renamed: " & file1 & " to " & file2, percent)
                            My.Computer.FileSystem.RenameFile(file1, file2)

                        Case "copyfile"
                            'format: $command, $file1, $file2
                            Dim file1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            Dim file2 As String = inFolder(commands_param(2), update_array(UBound(update_array) - 1))
                            status("Copying file: " & file1 & " to " & file2, percent)
                            My.Computer.FileSystem.CopyFile(file1, file2, True)

                        Case "deletedir"
                            'format: $command, $file
                            Dim dir1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            status("Removing directory: " & dir1, percent)
                            My.Computer.FileSystem.DeleteDirectory(dir1, FileIO.DeleteDirectoryOption.DeleteAllContents)

                        Case "renamedir"
                            'format: $command, $dir1, $dir2
                            Dim dir1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            Dim dir2 As String = commands_param(2).Replace("apppath", update_array(UBound(update_array) - 1))
                            inFolder(commands_param(1) & "\..\" & commands_param(2), update_array(UBound(update_array) - 1)) 'the new name stays beside dir1
                            status("Directory renamed: " & dir1 & " to " & dir2, percent)
                            My.Computer.FileSystem.RenameDirectory(dir1, dir2)

                        Case "copydir"
                            'format: $command, $dir1, $dir2
                            Dim dir1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            Dim dir2 As String = inFolder(commands_param(2), update_array(UBound(update_array) - 1))
                            status("Copying directory: " & dir1 & " to " & dir2, percent)
                            My.Computer.FileSystem.CopyDirectory(dir1, dir2)

                        Case "createdir"
                            'format: $command, $dir1
                            Dim dir1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            status("Directory created: " & dir1, percent)
                            My.Computer.FileSystem.CreateDirectory(dir1)

                        Case "movefile"
                            'format: $command, $file1, $file2
                            Dim file1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            Dim file2 As String = inFolder(commands_param(2), update_array(UBound(update_array) - 1))
                            status("Moving file: " & file1 & " to " & file2, percent)
                            My.Computer.FileSystem.MoveFile(file1, file2)

                        Case "movedir"
                            'format: $command, $dir1, $dir2
                            Dim dir1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            Dim dir2 As String = inFolder(commands_param(2), update_array(UBound(update_array) - 1))
                            status("Moving directory: " & dir1 & " to " & dir2, percent)
                            My.Computer.FileSystem.MoveDirectory(dir1, dir2)

                        Case "run"
                            'format: $command, $file
                            Dim dir1 As String = inFolder(commands_param(1), update_array(UBound(update_array) - 1))
                            Process.Start(dir1)

                        Case Else
                            status("Unknown command", percent)

                    End Select
                    current_text += "OK" + vbNewLine
                Catch ex As Exception
                    current_text += "ERROR!!!" + vbNewLine
                End Try

            Next
        Next

        current_text += "Update completed."

        Me.Text = "Update to version " + last_version + " completed."
        lbl_main.Text = "Update completed."

        'ulozeni update logu do adresare UpdateLogs
        Try
            Randomize()
            My.Computer.FileSystem.CreateDirectory(My.Application.Info.DirectoryPath & "\UpdateLogs")
            Dim lt As String = My.Application.Info.DirectoryPath & "\UpdateLogs\log_" + Now.Year.ToString() + "-" + Now().Month.ToString() + "-" + Now().Day.ToString() + "_" + Now().Hour.ToString() + "-" + Now().Minute.ToString() + "-" + Now().Second.ToString() + "_" + Math.Round((10000 * Rnd()), 0).ToString() + ".txt"
            My.Computer.FileSystem.WriteAllText(lt, current_text, False, System.Text.Encoding.ASCII)
        Catch ex As Exception
        End Try

        updateCompleted = True
        tim_close.Start()

        'spustim novou verzi aplikace
        Process.Start(app_file)

        'purge updatefile
        If My.Computer.FileSystem.FileExists(apppath & "\update.txt") Then My.Computer.FileSystem.DeleteFile(apppath & "\update.txt")

        'close program if option is selected
        If cb_close.Checked = True Then Me.Close()

    End Sub

    Private Sub cmd_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_close.Click
        Me.Close()
    End Sub

    Private Sub wb_main_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wb_main.DocumentCompleted

    End Sub

    Private Sub frm_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'vycentrovani okna
        Dim update_content As String = readUpdate()
        Dim update_array() As String = Split(update_content, vbNewLine)

        If UBound(update_array) < 3 Then  'UBound(update_array)<3 ... normalne to je ubound<2, ale to bychom vzdycky vytvareli prazdny retezec v arrayi, coz je plahe
            End 'if update list is not valid, close the app
        End If

        'first = top
        'second = left
        'third = width
        'fourth = height
        Dim cp As String() = Split(update_array(UBound(update_array) - 2), " ")
        Dim cp_top = cp(0)
        Dim cp_left = cp(1)
        Dim cp_width = cp(2)
        Dim cp_height = cp(3)

        Me.Top = (cp_top + (cp_height / 2)) - (Me.Height / 2)
        Me.Left = (cp_left + (cp_width / 2)) - (Me.Width / 2)

    End Sub
End Class
