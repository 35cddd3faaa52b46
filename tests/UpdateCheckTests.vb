Public Class UpdateCheckTests
    <Fact>
    Public Sub UpdateCheck_FindsANewerVersionOnlyInTheListThatOffersOne()
        MainForm()

        Assert.True(updatesAvaible(StubServer & "updates.txt"))
        Assert.StartsWith("1.0.1 " & StubServer & "todo_1-0-1.txt ", updateList)

        Assert.False(updatesAvaible(StubServer & "updates_current.txt"))
        Assert.Equal(2, Split(updateList, vbCrLf).Length)
    End Sub

    <Fact>
    Public Sub NewerVersion_ComparesMajorThenMinorThenBuild()
        Assert.True(newerVersion("2.0.0"))
        Assert.True(newerVersion("1.1.0"))
        Assert.True(newerVersion("1.0.1"))
        Assert.False(newerVersion("1.0.0"))
        Assert.False(newerVersion("0.9.9"))
        Assert.False(newerVersion("0.10.5"))
    End Sub
End Class
