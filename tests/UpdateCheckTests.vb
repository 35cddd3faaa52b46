''' <summary>
''' Tests the update check. updatesAvaible reads a version list from the stub server or a local
''' file, reports whether any line offers a version newer than 1.0.0 and leaves the list in
''' updateList; newerVersion compares versions field by field.
''' </summary>
Public Class UpdateCheckTests
    <Fact>
    Public Sub UpdateCheck_FindsANewerVersionOnlyInTheListThatOffersOne()
        MainForm()

        Assert.True(updatesAvaible(StubServer & "updates.txt"))
        Assert.StartsWith("1.0.1 " & StubServer & "todo_1-0-1.txt ", updateList)

        Assert.False(updatesAvaible(StubServer & "updates_current.txt"))
        Assert.Equal(2, Split(updateList, vbCrLf).Length)

        ' A blank line, a list that ends with a line break and an error page hold no version.
        Dim list As String = Path.Combine(Path.GetTempPath(), "updates_blank.txt")
        File.WriteAllText(list, "0.9.0 a b" & vbCrLf & vbCrLf & "1.0.0 a b" & vbCrLf)
        Assert.False(updatesAvaible("file://" & list))
        Assert.False(updatesAvaible(StubServer & "missing.txt"))
    End Sub

    <Fact>
    Public Sub NewerVersion_ComparesMajorThenMinorThenBuild()
        Assert.True(newerVersion("2.0.0"))
        Assert.True(newerVersion("1.1.0"))
        Assert.True(newerVersion("1.0.1"))
        Assert.False(newerVersion("1.0.0"))
        Assert.False(newerVersion("0.9.9"))
        ' 0.10.5 is older because the major field decides first; the minor 10 only counts when the
        ' majors are equal.
        Assert.False(newerVersion("0.10.5"))
        Assert.False(newerVersion(""))
    End Sub
End Class
