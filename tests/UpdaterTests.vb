''' <summary>
''' Runs Updater.exe as a separate mono process on a fresh copy of the program folder and checks the
''' result on disk. Each test builds that folder with NewProgramFolder and writes update.txt with
''' the version line, a line of four numbers, the folder and the program to start again. It then
''' runs the Updater, waiting at most a minute, and reads the "Command:" lines of the single log in
''' UpdateLogs, or, when update.txt is too short, checks that nothing happened.
''' </summary>
Public Class UpdaterTests
    ''' <summary>
    ''' A new folder that stands for the program's folder: Updater.exe with its libraries, a
    ''' restart.sh in place of the program that the Updater starts again (it leaves a file
    ''' "restarted"), and the option to close when the update completes. Its name holds a letter
    ''' that ASCII lacks.
    ''' </summary>
    Private Shared Function NewProgramFolder() As String
        ' The GUID gives each test a new folder, so logs and "restarted" markers from other runs
        ' cannot be found.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "updater_test_ü_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "UpdateNotes"))
        Dim here As String = Path.GetDirectoryName(GetType(UpdaterTests).Assembly.Location)
        ' Copies every library and each file whose name begins with Updater.exe from the test
        ' output, so the Updater runs from inside the folder it updates.
        For Each file As String In Directory.GetFiles(here, "*.dll").Concat(Directory.GetFiles(here, "Updater.exe*"))
            IO.File.Copy(file, Path.Combine(folder, Path.GetFileName(file)))
        Next
        ' The script touches "restarted" beside its own path ($(dirname "$0")), so the marker
        ' shows which copy ran: made/restarted proves that the copied script ran.
        IO.File.WriteAllText(Path.Combine(folder, "restart.sh"), "#!/bin/sh" & vbLf & "touch ""$(dirname ""$0"")/restarted""" & vbLf)
        ' The script must be executable before a run command can start it; WaitForExit makes sure
        ' chmod has finished before the Updater starts.
        Process.Start("chmod", "+x " & Path.Combine(folder, "restart.sh")).WaitForExit()
        IO.File.WriteAllText(Path.Combine(folder, "UpdateNotes", "options.txt"), "true")
        Return folder
    End Function

    ''' <summary>
    ''' Writes update.txt as updateProgram does and runs Updater.exe as its own process.
    ''' </summary>
    Private Shared Sub RunUpdater(ByVal folder As String, ByVal versionLines As String)
        ' CRLF-separated, in this order: version lines, the four-number line, the program folder
        ' and the file to start again.
        IO.File.WriteAllText(Path.Combine(folder, "update.txt"), versionLines & vbCrLf & "22 22 716 467" & vbCrLf & folder & vbCrLf & "restart.sh")
        RunUpdater(folder)
    End Sub

    Private Shared Sub RunUpdater(ByVal folder As String)
        ' The quotes pass the path to mono as one argument.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(folder, "Updater.exe") & """")
        start.UseShellExecute = False
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        start.EnvironmentVariables("MONO_BROWSER_ENGINE") = "webkit"
        Dim updater As Process = Process.Start(start)
        ' The one-minute limit turns a hanging Updater into a failed assertion.
        Assert.True(updater.WaitForExit(60000), "Updater.exe did not close")
    End Sub

    Private Shared Function LogLines(ByVal folder As String) As String()
        Dim logs() As String = Directory.GetFiles(Path.Combine(folder, "UpdateLogs"))
        ' Exactly one log per run; the new folder holds no older ones.
        Assert.Single(logs)
        Return IO.File.ReadAllLines(logs(0)).Where(Function(line) line.StartsWith("Command: ")).ToArray()
    End Function

    <Fact>
    Public Sub Updater_RunsTheStubServersTodoListAndStartsTheProgramAgain()
        Dim folder As String = NewProgramFolder()

        RunUpdater(folder, "1.0.1 " & StubServer & "todo_1-0-1.txt " & StubServer & "notes_1-0-1.txt")

        Dim commands() As String = LogLines(folder)
        Assert.Equal(11, commands.Length)
        Assert.All(commands, Sub(line) Assert.EndsWith(" - OK", line))
        Assert.Equal("Drum Tab Printer 1.0.1" & vbCrLf & "Paste a drum tab, then click Preview or Print.", IO.File.ReadAllText(Path.Combine(folder, "update_1-0-1", "readme.txt")))
        Assert.Equal(IO.File.ReadAllText(Path.Combine(folder, "update_1-0-1", "readme.txt")), IO.File.ReadAllText(Path.Combine(folder, "changes_1-0-1.txt")))
        ' The update's working folders, old and update_backup, must be gone after it completes.
        Assert.False(Directory.Exists(Path.Combine(folder, "update_1-0-1", "old")))
        Assert.False(Directory.Exists(Path.Combine(folder, "update_backup")))
        Assert.StartsWith("- Repeat counts", IO.File.ReadAllText(Path.Combine(folder, "UpdateNotes", "notes_1-0-1.txt")))
        Assert.True(IO.File.Exists(Path.Combine(folder, "restarted")))
        ' A completed update deletes update.txt, unlike the too-short case, where it stays.
        Assert.False(IO.File.Exists(Path.Combine(folder, "update.txt")))
        Assert.Equal("true", IO.File.ReadAllText(Path.Combine(folder, "UpdateNotes", "options.txt")))
    End Sub

    <Fact>
    Public Sub Updater_ReplacesApppathLogsAFailedCommandAndGoesOn()
        Dim folder As String = NewProgramFolder()
        Dim todo As String = Path.Combine(folder, "todo.txt")
        Dim outside As String = Path.Combine(Path.GetTempPath(), "outside_" & Guid.NewGuid().ToString("N") & ".txt")
        IO.File.WriteAllText(outside, "kept")
        IO.File.WriteAllText(todo, String.Join(vbCrLf, {"createdir,apppath\made", "deletefile,apppath\missing.txt", "frobnicate,apppath\made",
                                                        "deletefile," & outside, "run,/bin/true", "copyfile,apppath\restart.sh,apppath\made\restart.sh",
                                                        "run,apppath\made\restart.sh", "createdir,apppath\made\after"}))

        RunUpdater(folder, "1.0.2 file://" & todo & " file://" & todo)

        ' Paths outside the program's folder are refused.
        Assert.Equal({"Command: createdir,apppath\made - OK", "Command: deletefile,apppath\missing.txt - ERROR!!!",
                      "Command: frobnicate,apppath\made - OK", "Command: deletefile," & outside & " - ERROR!!!", "Command: run,/bin/true - ERROR!!!",
                      "Command: copyfile,apppath\restart.sh,apppath\made\restart.sh - OK", "Command: run,apppath\made\restart.sh - OK",
                      "Command: createdir,apppath\made\after - OK"}, LogLines(folder))
        ' An unknown command such as frobnicate is logged OK, while a failed or refused one is
        ' logged ERROR!!! and does not stop the list: the outside file survives and the later
        ' copy, run and createdir take effect.
        Assert.True(IO.File.Exists(outside))
        Assert.True(IO.File.Exists(Path.Combine(folder, "made", "restarted")))
        Assert.True(Directory.Exists(Path.Combine(folder, "made", "after")))
        ' The program is started again despite the errors.
        Assert.True(IO.File.Exists(Path.Combine(folder, "restarted")))
    End Sub

    <Fact>
    Public Sub Updater_EndsWithoutChangesWhenUpdateTxtIsTooShort()
        Dim folder As String = NewProgramFolder()
        ' Without a version line the file has only three lines.
        IO.File.WriteAllText(Path.Combine(folder, "update.txt"), "22 22 716 467" & vbCrLf & folder & vbCrLf & "restart.sh")

        RunUpdater(folder)

        ' The Updater leaves update.txt in place, writes no log and starts nothing.
        Assert.True(IO.File.Exists(Path.Combine(folder, "update.txt")))
        Assert.False(Directory.Exists(Path.Combine(folder, "UpdateLogs")))
        Assert.False(IO.File.Exists(Path.Combine(folder, "restarted")))
    End Sub
End Class
