''' <summary>
''' Tests the rules that turn tab text into printable music. readTab builds a Tab of header fields,
''' bars and repetitions; getValues, getLastB, getNextB and getPauses derive note lengths,
''' neighbours within a group of four, and rests; doDot places note heads on the staff. Each test
''' first calls MainForm so the program has started before its shared routines are used. The rest
''' tests call preparePrinting first, since the last of them shows that rest sizes depend on the
''' beats per bar of the tab that preparePrinting was given.
''' </summary>
Public Class TabRulesTests
    ''' <summary>
    ''' One beat per character, each with a snare note of that character, so "-" stands for an empty
    ''' beat in the rules below.
    ''' </summary>
    Private Shared Function HitBar(ByVal hits As String) As Bar
        Dim bar As New Bar(hits.Length)
        For q As Integer = 0 To hits.Length - 1
            bar.Beats(q).addNote(Drum.Snare, hits(q), False, Volume.Normal)
        Next
        Return bar
    End Function

    <Fact>
    Public Sub ReadTab_ReadsHeaderFieldsByTheirNamesAndSkipsValuesWithAColon()
        MainForm()
        ' Keys match regardless of case and surrounding spaces and under other names: band gives
        ' Artist, Percussionist Drummer, speed Tempo, Remark Comment and Homepage Source; "96 bpm"
        ' yields 96, and Website is passed over because its value holds a colon.
        Dim tab As Tab = readTab("TITLE: Song A" & vbCrLf & " band : Band B" & vbCrLf & "Album: C" & vbCrLf &
                                 "Percussionist: D" & vbCrLf & "speed: 96 bpm" & vbCrLf & "Time: 4/4" & vbCrLf & "Remark: E" & vbCrLf &
                                 "Tabber: F" & vbCrLf & "Website: http://example.org" & vbCrLf & "Homepage: G")
        Assert.Equal("Song A", tab.Song)
        Assert.Equal("Band B", tab.Artist)
        Assert.Equal("C", tab.Album)
        Assert.Equal("D", tab.Drummer)
        Assert.Equal(96, tab.Tempo)
        Assert.Equal("E", tab.Comment)
        Assert.Equal("F", tab.Tabber)
        Assert.Equal("G", tab.Source)
        ' Header lines alone produce no bars.
        Assert.Empty(tab.Bars)
    End Sub

    <Fact>
    Public Sub ReadTab_GivesTheSameTabForCrLfLfAndCrLineBreaks()
        MainForm()
        ' The CRLF reading is the reference; LF and lone CR must give the same song and the same
        ' bars, compared one by one with sameBar.
        Dim crlf As Tab = readTab(PrintTests.LongTab.Replace(vbLf, vbCrLf))
        For Each other As Tab In {readTab(PrintTests.LongTab), readTab(PrintTests.LongTab.Replace(vbLf, vbCr))}
            Assert.Equal(crlf.Song, other.Song)
            Assert.Equal(crlf.Bars.Length, other.Bars.Length)
            For i As Integer = 0 To UBound(crlf.Bars)
                Assert.True(sameBar(crlf.Bars(i), other.Bars(i)))
            Next
        Next
        ' Four copies of a twelve-bar block; the first beat holds four notes, one per line C, H, S
        ' and B, although only C and B are hit there.
        Assert.Equal(48, crlf.Bars.Length)
        Assert.Equal(4, crlf.Bars(0).Beats(0).Notes.Length)
    End Sub

    <Fact>
    Public Sub ReadTab_RepeatsABlockByTheLargestCountOnItsLines()
        MainForm()
        Dim tab As Tab = readTab(PrintTests.LongTab)
        ' Each copy of the block repeats its first four bars, so the repetitions cover bars 0 to
        ' 3, 12 to 15, 24 to 27 and 36 to 39, each four times.
        Assert.Equal(4, tab.repetitions.Length)
        Assert.Equal(0, tab.repetitions(0).fromBar)
        Assert.Equal(3, tab.repetitions(0).toBar)
        Assert.Equal(4, tab.repetitions(0).times)
        Assert.Equal(12, tab.repetitions(1).fromBar)
        Assert.True(isRepetationBegin(12, tab))
        Assert.True(isRepetationEnd(15, tab))
        Assert.Equal(4, returnRepetitionNumber(15, tab))
        ' Bar 16 lies after the second repetition's last bar, so no end is reported there.
        Assert.False(isRepetationEnd(16, tab))
        ' "12x" counts 12, not the 2 of its "2x"; counts past 20 are not read.
        Assert.Equal(12, getTimes("12x"))
        Assert.Equal(3, getTimes("times 3"))
        Assert.Equal(1, getTimes("21x"))
        ' A mark over the fifth bar of a line of five.
        tab = readTab(String.Join(vbCrLf, {"  |                |                |                |                |----------------4x|",
                                           "H |x-x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|"}))
        Assert.Equal(5, tab.Bars.Length)
        Assert.Equal(4, tab.repetitions(0).fromBar)
        Assert.Equal(4, tab.repetitions(0).toBar)
        Assert.Equal(4, tab.repetitions(0).times)
    End Sub

    <Fact>
    Public Sub ReadTab_FillsTheBeatsOfTheFirstBarsWidthFromAWiderLine()
        MainForm()
        ' The B line runs wider than H's 16 beats; beats per bar stays 16, yet the first bar is
        ' widened so that B's hit at beat 16 is kept.
        Dim tab As Tab = readTab("H |x-x-x-x-x-x-x-x-|" & vbCrLf & "B |o---------------o-|")
        Assert.Equal(16, tab.NrOfBeatsPerBar)
        Assert.Equal(17, tab.Bars(0).Beats.Length)
        Assert.Equal("o"c, tab.Bars(0).Beats(16).Notes(0).Type)
    End Sub

    <Fact>
    Public Sub GetValues_GivesEachHitItsLengthWithinItsGroupOfFour()
        MainForm()
        preparePrinting(readTab(PrintTests.LongTab))
        Dim bar As Bar = getValues(HitBar("x-x-xxx-x--xx---"))
        ' A hit's value counts the beats to the next hit or to the end of its group of four: beat
        ' 8 to the hit at 11 gives 3, beat 11 ends its group with 1, and beat 12 alone in the last
        ' group gives 4.
        Assert.Equal({2, 0, 2, 0, 1, 1, 2, 0, 3, 0, 0, 1, 4, 0, 0, 0}, Array.ConvertAll(bar.Beats, Function(b) b.Value).Take(16).ToArray())
        ' A 1 comes where the same group of four holds another hit before (beat 6) or after (beat
        ' 8); beat 4 opens its group and beat 11 closes its own, so both give 0 even though beat
        ' 12 is a hit.
        Assert.Equal(1, getLastB(bar, 6))
        Assert.Equal(0, getLastB(bar, 4))
        Assert.Equal(1, getNextB(bar, 8))
        Assert.Equal(0, getNextB(bar, 11))
    End Sub

    <Fact>
    Public Sub GetPauses_FindsEmptyGroupsAndSplitsAStretchIntoRests()
        MainForm()
        preparePrinting(readTab(PrintTests.LongTab))
        ' Only the group starting at beat 4 holds a hit, so the empty groups start at beats 0, 8
        ' and 12.
        Assert.Equal({0, 8, 12}, getPauses(HitBar("----x-----------")))
        Assert.Empty(getPauses(HitBar("x---x---x---x---")))
        ' Results are 16 divided by the beats covered: 12 beats give 16/12 = 4/3, and 7 beats
        ' split into 6 (16/6 = 8/3) and 1 (16).
        Assert.Equal({1.0}, getPauses(16))
        Assert.Equal({2.0}, getPauses(8))
        Assert.Equal({4 / 3}, getPauses(12))
        Assert.Equal({8 / 3, 16.0}, getPauses(7))
        ' With 12 beats a bar a group of four leaves a quarter of a beat that no rest fits.
        preparePrinting(readTab("H |x-x-x-x-x-x-|x-x-x-x-----|"))
        ' Run on a task with a time limit, so a getPauses that never returns fails the test
        ' instead of hanging it.
        Dim rests As Threading.Tasks.Task(Of Double()) = Threading.Tasks.Task.Run(Function() getPauses(4))
        Assert.True(rests.Wait(5000), "getPauses does not return")
        ' In a 12-beat bar, 4 beats become a rest of 3 beats (4.0) and one of three quarters of a
        ' beat (16.0).
        Assert.Equal({4.0, 16.0}, rests.Result)
    End Sub

    <Fact>
    Public Sub DoDot_DrawsTheSecondFloorTomAndTheTambourineOnTheStaff()
        MainForm()
        Dim beat As Beat = readTab("B |o---------------|" & vbCrLf & "F2|o---------------|" & vbCrLf & "tb|x---------------|").Bars(0).Beats(0)
        Dim page As New Bitmap(40, 200)
        Using g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            doDot(g, beat, 0, 10, 50, 10, 6)
        End Using
        ' The staff runs from y 50 to 90: the bass at 85, the second floor tom at 80, the tambourine at 55.
        Dim darkRows As List(Of Integer) = Enumerable.Range(0, 200).Where(Function(y) page.GetPixel(8, y).GetBrightness() < 0.5).ToList()
        Assert.Contains(55, darkRows)
        Assert.Contains(80, darkRows)
        Assert.Contains(85, darkRows)
        Assert.All(darkRows, Sub(y) Assert.InRange(y, 50, 90))
        Assert.Equal(25.0, getLowPoint(readTab("F2|o---------------|").Bars(0).Beats(0), 10))
    End Sub
End Class
