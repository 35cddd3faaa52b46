''' <summary>
''' Reads a plain-text drum tab into a Tab of bars, beats and notes, and supplies the measurements
''' and drawing helpers used when printing it. init must run first: it loads the ini and fills the
''' drum-name table, the tab-line character set and the rest divisors that readTab, isTabLine,
''' getDrum and getPauses read. readTab splits the text into blocks at blank lines, turns blocks
''' holding tab lines into Bar objects and repetitions, and turns the other blocks into header
''' fields. refineTab then shortens repetition ends for bars whose Multi is above 1. preparePrinting
''' stores the tab in mainTab, which getValues, getPauses, paintPauses and getImage read, and resets
''' the page counters before printTab starts the print run.
''' </summary>
Module mod_main

    Public appPath As String = My.Application.Info.DirectoryPath
    ''' <summary>
    ''' The settings file sits in the executable's folder; init reads it into inidata.
    ''' </summary>
    Public iniPath As String = appPath & "\drumtabprinter.ini"
    Public inidata As Ini

    ''' <summary>
    ''' Set by preparePrinting; getValues, getPauses, paintPauses and getImage read its
    ''' NrOfBeatsPerBar and Time, so it must be set before any of them run.
    ''' </summary>
    Public mainTab As Tab

    ''' <summary>
    ''' Filled by init with divisors ordered from longest rest to shortest; a rest lasts
    ''' NrOfBeatsPerBar / divisor beats, so with 16 beats a bar they give 16, 12, 8, 6, 4, 3, 2 and
    ''' 1 beats. getPauses relies on this order to try the longest rest first.
    ''' </summary>
    Public pauseTeiler() As Double

    Public Class TabPart
        Public Name As String
        Public Bars() As Bar
    End Class

    ''' <summary>
    ''' Result of readTab: header fields come from "key: value" lines, Bars holds the bars of all
    ''' tab blocks in reading order from index 0, and repetitions holds ranges by 0-based bar index.
    ''' </summary>
    Public Class Tab
        Public Name As String
        Public Artist As String
        Public Song As String
        Public Album As String
        Public Drummer As String
        Public Time As Time
        Public Tempo As Integer
        Public Comment As String
        Public Tabber As String
        Public Source As String
        Public Bars() As Bar
        ''' <summary>
        ''' Width in characters of the first bar of the most recent tab block read; each later block
        ''' overwrites it.
        ''' </summary>
        Public NrOfBeatsPerBar As Integer
        ''' <summary>
        ''' Starts empty so readTab can grow it with ReDim Preserve, and the UBound loops in
        ''' isRepetationBegin and its siblings then run zero times.
        ''' </summary>
        Public repetitions(-1) As Repetition
    End Class

    ''' <summary>
    ''' After readTab, fromBar and toBar are 0-based indices of the first and last bar repeated, and
    ''' times is the play count, 2 to 20 when read from text.
    ''' </summary>
    Public Class Repetition
        Public fromBar As Integer
        Public toBar As Integer
        Public times As Integer
    End Class

    ''' <summary>
    ''' Time signature as numerator and denominator; ToString gives a text such as "4/4".
    ''' </summary>
    Public Class Time
        Public Up As Integer
        Public Down As Integer

        Public Sub New(ByVal newUp As Integer, ByVal newDown As Integer)
            Up = newUp
            Down = newDown
        End Sub

        Public Overrides Function ToString() As String
            Return Up & "/" & Down
        End Function

    End Class

    ''' <summary>
    ''' One bar of the tab; Beats holds one Beat per character column, and Multi is read by
    ''' getRepetitionsInPart, which counts only values above 1.
    ''' </summary>
    Public Class Bar
        Public EndLine As EndLine
        Public Beats() As Beat
        Public Part As String
        Public Multi As Integer = 0

        ''' <summary>
        ''' ReDim Beats(n) makes indices 0 to n, so New Bar(16) has 17 beats, the last a spare one
        ''' that readTab never fills; getValues and getPauses bound their loops by the lower of
        ''' NrOfBeatsPerBar and UBound(Beats).
        ''' </summary>
        Public Sub New(ByVal nrOfBeats As Integer)
            ReDim Beats(nrOfBeats)
            For i As Integer = 0 To UBound(Beats)
                Beats(i) = New Beat
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Notes gets one entry per drum line of the block, rests included; Value is filled by
    ''' getValues with the beat's length in beats and stays 0 on rests.
    ''' </summary>
    Public Class Beat
        Public Notes(-1) As Note
        Public Value As Integer = 0

        ''' <summary>
        ''' Grows Notes by one on each call and appends, so notes keep the order of the calls.
        ''' </summary>
        Public Sub addNote(ByVal newDrum As Drum, ByVal newType As Char, ByVal newAccent As Boolean, ByVal newVolume As Volume)
            ReDim Preserve Notes(UBound(Notes) + 1)
            Notes(UBound(Notes)) = New Note(newDrum, newType, newAccent, newVolume)
        End Sub
    End Class

    ''' <summary>
    ''' Type keeps the raw tab character, such as "x" or "-", not a value of the Type enum; "-" and
    ''' the dash "—" mean no hit.
    ''' </summary>
    Public Class Note
        Public Drum As Drum
        Public Type As Char
        Public Accent As Boolean
        Public Volume As Volume

        Public Sub New(ByVal newDrum As Drum, ByVal newType As Char, ByVal newAccent As Boolean, ByVal newVolume As Volume)
            Drum = newDrum
            Type = newType
            Accent = newAccent
            Volume = newVolume
        End Sub
    End Class

    ''' <summary>
    ''' Filled by createDrumLetters; getDrum searches it from the front and takes the first match.
    ''' </summary>
    Public drumLetters(-1) As DrumLetter

    Public Class DrumLetter
        Public Letter As String
        Public Drum As Drum
    End Class

    Public Class MusicLine
        Public Drum As Drum
        Public Text() As String
    End Class

    ''' <summary>
    ''' Characters that mark a line as tab music; isTabLine counts them.
    ''' </summary>
    Public musicLineChars(-1) As Char

    ''' <summary>
    ''' Must run before any tab is read, because isTabLine, getDrum and getPauses read the tables
    ''' built here; it ends with an update check.
    ''' </summary>
    Sub init()
        Dim updateUrl As String

        frm_main.Text = "Drum Tab Printer " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build

        inidata = readIni(iniPath)

        createDrumLetters()

        ' Indexes 0 to 21 hold 22 characters; isTabLine compares each line character with all of
        ' them, so their order does not matter.
        ReDim musicLineChars(21)
        musicLineChars(0) = "-"
        musicLineChars(1) = "|"
        musicLineChars(2) = "¦"
        musicLineChars(3) = "x"
        musicLineChars(4) = "X"
        musicLineChars(5) = "o"
        musicLineChars(6) = "O"
        musicLineChars(7) = "f"
        musicLineChars(8) = "F"
        musicLineChars(9) = "d"
        musicLineChars(10) = "b"
        musicLineChars(11) = "D"
        musicLineChars(12) = "B"
        musicLineChars(13) = "y"
        musicLineChars(14) = "Y"
        musicLineChars(15) = "s"
        musicLineChars(16) = "c"
        musicLineChars(17) = "#"
        musicLineChars(18) = "C"
        musicLineChars(19) = "S"
        musicLineChars(20) = "@"
        musicLineChars(21) = "g"

        ' Eight divisors as described at pauseTeiler; 1.3333333333333333 and 2.6666666666666665
        ' are 4/3 and 8/3 as Double, matching the 4 / 3 and 8 / 3 cases in paintPauses.
        ReDim pauseTeiler(7)
        pauseTeiler(0) = 1
        pauseTeiler(1) = 1.3333333333333333
        pauseTeiler(2) = 2
        pauseTeiler(3) = 2.6666666666666665
        pauseTeiler(4) = 4
        pauseTeiler(5) = 5.333333333333333
        pauseTeiler(6) = 8
        pauseTeiler(7) = 16

        ' The ?. gives Nothing when getIniValue returns Nothing, and that skips the check below.
        updateUrl = getIniValue(inidata, "update", "url")?.ToLower.Trim
        ' And binds tighter than AndAlso, so updatesAvaible is called only when a URL is set and
        ' the network is available.
        If updateUrl IsNot Nothing And My.Computer.Network.IsAvailable AndAlso updatesAvaible(updateUrl) Then
            updateMessage()
        End If

    End Sub

    ''' <summary>
    ''' Case variants are listed one by one and can map to different drums: "t" is SmallTom but "T"
    ''' is MediumTom. Names not listed fall back to Cymbal in getDrum.
    ''' </summary>
    Sub createDrumLetters()

        addLetter("Crash", Drum.Cymbal)
        addLetter("Cymbal", Drum.Cymbal)
        addLetter("crash", Drum.Cymbal)
        addLetter("cymbal", Drum.Cymbal)

        addLetter("C", Drum.Cymbal)
        addLetter("cr", Drum.Cymbal)
        addLetter("Cr", Drum.Cymbal)
        addLetter("CR", Drum.Cymbal)
        addLetter("Cc", Drum.Cymbal)
        addLetter("Cc1", Drum.Cymbal)
        addLetter("Cc2", Drum.Cymbal)
        addLetter("Cc3", Drum.Cymbal)
        addLetter("Cc4", Drum.Cymbal)
        addLetter("cc", Drum.Cymbal)
        addLetter("cc1", Drum.Cymbal)
        addLetter("cc2", Drum.Cymbal)
        addLetter("cc3", Drum.Cymbal)
        addLetter("cc4", Drum.Cymbal)
        addLetter("CC", Drum.Cymbal)
        addLetter("CC1", Drum.Cymbal)
        addLetter("CC2", Drum.Cymbal)
        addLetter("CC3", Drum.Cymbal)
        addLetter("CC4", Drum.Cymbal)

        addLetter("H", Drum.HiHat)
        addLetter("Hh", Drum.HiHat)
        addLetter("HH", Drum.HiHat)
        addLetter("h", Drum.HiHat)
        addLetter("hh", Drum.HiHat)
        addLetter("HiHat", Drum.HiHat)
        addLetter("Hihat", Drum.HiHat)

        addLetter("Rd", Drum.Ride)
        addLetter("RD", Drum.Ride)
        addLetter("R", Drum.Ride)
        addLetter("rd", Drum.Ride)
        addLetter("r", Drum.Ride)

        addLetter("t1", Drum.SmallTom)
        addLetter("T1", Drum.SmallTom)
        addLetter("st", Drum.SmallTom)
        addLetter("St", Drum.SmallTom)
        addLetter("ST", Drum.SmallTom)
        addLetter("HT", Drum.SmallTom)
        addLetter("ht", Drum.SmallTom)
        addLetter("Ht", Drum.SmallTom)
        addLetter("t", Drum.SmallTom)
        addLetter("t2", Drum.SmallTom)
        addLetter("T2", Drum.SmallTom)
        addLetter("T", Drum.MediumTom)
        addLetter("MT", Drum.MediumTom)
        addLetter("Mt", Drum.MediumTom)
        addLetter("mt", Drum.MediumTom)

        addLetter("S", Drum.Snare)
        addLetter("Sn", Drum.Snare)
        addLetter("SN", Drum.Snare)
        addLetter("sn", Drum.Snare)
        addLetter("Sd", Drum.Snare)
        addLetter("SD", Drum.Snare)
        addLetter("s", Drum.Snare)
        addLetter("sd", Drum.Snare)
        addLetter("snd", Drum.Snare)
        addLetter("Snd", Drum.Snare)
        addLetter("SND", Drum.Snare)
        addLetter("Snare", Drum.Snare)
        addLetter("snare", Drum.Snare)

        addLetter("t3", Drum.SmallTom)
        addLetter("T3", Drum.SmallTom)

        addLetter("F1", Drum.FloorTom)
        addLetter("f1", Drum.FloorTom)
        addLetter("FT1", Drum.FloorTom)
        addLetter("ft1", Drum.FloorTom)
        addLetter("Ft1", Drum.FloorTom)
        addLetter("F", Drum.FloorTom)
        addLetter("f", Drum.FloorTom)
        addLetter("Ft", Drum.FloorTom)
        addLetter("FT", Drum.FloorTom)
        addLetter("ft", Drum.FloorTom)

        addLetter("F2", Drum.sndFloorTom)
        addLetter("f2", Drum.sndFloorTom)
        addLetter("FT2", Drum.sndFloorTom)
        addLetter("Ft2", Drum.sndFloorTom)
        addLetter("ft2", Drum.sndFloorTom)

        addLetter("B", Drum.Bass)
        addLetter("Bs", Drum.Bass)
        addLetter("BS", Drum.Bass)
        addLetter("b", Drum.Bass)
        addLetter("bd", Drum.Bass)
        addLetter("Bd", Drum.Bass)
        addLetter("BD", Drum.Bass)
        addLetter("Bass", Drum.Bass)
        addLetter("bass", Drum.Bass)

        addLetter("Hf", Drum.HiHatFoot)
        addLetter("HF", Drum.HiHatFoot)
        addLetter("hf", Drum.HiHatFoot)
        addLetter("Hp", Drum.HiHatFoot)
        addLetter("HP", Drum.HiHatFoot)
        addLetter("hp", Drum.HiHatFoot)
        addLetter("Hhf", Drum.HiHatFoot)
        addLetter("HHF", Drum.HiHatFoot)
        addLetter("hhf", Drum.HiHatFoot)
        addLetter("HHf", Drum.HiHatFoot)
        addLetter("Hhp", Drum.HiHatFoot)
        addLetter("hhp", Drum.HiHatFoot)
        addLetter("HHP", Drum.HiHatFoot)
        addLetter("HHp", Drum.HiHatFoot)

        addLetter("CB", Drum.CowBell)
        addLetter("cb", Drum.CowBell)
        addLetter("Cb", Drum.CowBell)
        addLetter("Cow", Drum.CowBell)

        addLetter("tb", Drum.Tambourine)
        addLetter("Tb", Drum.Tambourine)
        addLetter("TB", Drum.Tambourine)

    End Sub

    ''' <summary>
    ''' Appends one entry per call through ReDim Preserve, so drumLetters holds the names in the
    ''' order createDrumLetters adds them.
    ''' </summary>
    Sub addLetter(ByVal letter As String, ByVal drum As Drum)
        ReDim Preserve drumLetters(UBound(drumLetters) + 1)
        drumLetters(UBound(drumLetters)) = New DrumLetter
        drumLetters(UBound(drumLetters)).Letter = letter
        drumLetters(UBound(drumLetters)).Drum = drum
    End Sub

#Region "read tab"
    ''' <summary>
    ''' Precondition: init has run. A block holding at least one tab line is read as bars, any other
    ''' block as header lines. Bars from later blocks are appended after earlier ones, and actBar
    ''' counts the bars read so far, so that repetitions get indices across the whole tab.
    ''' </summary>
    Function readTab(ByVal text As String) As Tab
        Dim nrOfBars As Integer, nrOfBeats As Integer
        Dim bars(-1) As Bar
        Dim emptyBars() As Bar = {}
        Dim i As Integer, u As Integer
        ' Set back to True at the start of each block so that the block's first tab line sizes its
        ' bars.
        Dim barsFinished As Boolean = True
        Dim line As String = ""
        Dim times As Integer = 1
        Dim fromBar As Integer = 0
        ' Count of bars in earlier blocks, plus the current block once its first tab line is seen.
        Dim actBar As Integer = 0

        Dim tab As New Tab

        ' Lines may end in CRLF, LF or CR (a TextBox under Mono gives LF); all become CRLF.
        text = Replace(Replace(Replace(text, vbCrLf, vbLf), vbCr, vbLf), vbLf, vbCrLf)

        'Tabparts in String arrayp packen
        Dim allTheParts() As String = Split(text, vbCrLf & vbCrLf)
        For h As Integer = 0 To UBound(allTheParts)
            'Teilstring in die lines zerlegen
            line = allTheParts(h).Trim(vbCr)
            ' Per block, the largest count found in the trailing text of its tab lines is kept.
            times = 1

            If isBar(line) Then
                Dim allTheLines() As String = Split(line, vbCrLf)
                barsFinished = True

                For i = 0 To UBound(allTheLines)

                    'check, if tab line has a bar repetition (-4x)
                    Dim newRepetitions() As Repetition = getReps(allTheLines(i), allTheParts(h))
                    ' getReps returns Nothing for lines that are not repetition marks, so each
                    ' line is read either as a mark or as a tab line, never as both.
                    If newRepetitions IsNot Nothing Then
                        ' getRep gives positions inside the block; adding actBar as it stands when
                        ' the mark line is reached makes them tab-wide, and the minus one turns
                        ' the end count into a last index. Example: with actBar 4, getRep's 0 and
                        ' 2 become bars 4 and 5.
                        Dim allRep As Integer = UBound(tab.repetitions) + 1
                        ReDim Preserve tab.repetitions(UBound(tab.repetitions) + UBound(newRepetitions) + 1)
                        For u = allRep To UBound(tab.repetitions)
                            tab.repetitions(u) = newRepetitions(u - allRep)
                            tab.repetitions(u).fromBar += actBar
                            tab.repetitions(u).toBar += actBar
                            tab.repetitions(u).toBar -= 1
                        Next

                        'check, if tab line is a tab line (xx-o--)

                    ElseIf isTabLine(allTheLines(i)) Then
                        Dim allTheBeats() As String = Split(allTheLines(i), "|")
                        ' The split must give a name field, at least one bar field and a trailing
                        ' field: "HH|x-x-|" splits into "HH", "x-x-" and an empty text, so UBound
                        ' is 2.
                        If UBound(allTheBeats) > 1 Then
                            Dim drum As Drum = getDrum(allTheBeats(0))
                            ' Only the block's first tab line sizes the bars: nrOfBeats is the
                            ' width of its first bar field, and its number of bar fields is added
                            ' to actBar.
                            If barsFinished = True Then
                                barsFinished = False
                                nrOfBars = UBound(allTheBeats) - 1
                                nrOfBeats = getNrOfBeats(allTheBeats(1))
                                tab.NrOfBeatsPerBar = nrOfBeats
                                ' Slot 0 stays Nothing; bars sit at 1 to nrOfBars so their index
                                ' matches the field index from Split.
                                ReDim emptyBars(nrOfBars)

                                For p As Integer = 1 To nrOfBars
                                    emptyBars(p) = New Bar(nrOfBeats)
                                Next

                                ' fromBar is 1-based here; the repetition built after the line
                                ' loop subtracts one.
                                fromBar = actBar + 1
                                actBar = actBar + nrOfBars
                            End If

                            'bei unterschiedlich vielen spalten in einer reihe die anzahl der spalten erhöhen
                            If UBound(allTheBeats) - 1 > nrOfBars Then
                                ReDim Preserve emptyBars(UBound(allTheBeats) - 1)
                                For p As Integer = (nrOfBars + 1) To UBound(allTheBeats) - 1
                                    emptyBars(p) = New Bar(nrOfBeats)
                                Next
                            End If
                            ' Taken from each line, so a line with fewer fields writes only its
                            ' own bars and leaves the others of the block as they are.
                            nrOfBars = UBound(allTheBeats) - 1

                            For p As Integer = 1 To nrOfBars
                                Dim singleBeats() As Char = allTheBeats(p).ToCharArray()
                                For q As Integer = 0 To Math.Min(UBound(singleBeats), UBound(emptyBars(p).Beats))
                                    ' Every character, "-" included, becomes a note, so each beat
                                    ' holds one note per drum line in line order. sameBeat depends
                                    ' on that order. Characters past the bar's last beat, on a line
                                    ' wider than the block's first bar, have no beat to go to.
                                    emptyBars(p).Beats(q).addNote(drum, singleBeats(q), False, Volume.Normal)
                                Next
                            Next

                            ' The field after the last bar holds text such as "x4" or "3 times";
                            ' getTimes gives 1 when no count is found, which leaves times as it
                            ' is.
                            Dim timeStr As String = allTheBeats(nrOfBars + 1).Trim
                            If timeStr <> "" Then
                                Dim newTimes As Integer = getTimes(timeStr)
                                If newTimes > times Then
                                    times = newTimes
                                End If
                            End If
                        End If
                    End If
                Next

                ' A count on any tab line repeats the whole block. Example: with 4 earlier bars
                ' and a block of 2, fromBar 5 and actBar 6 give bars 4 to 5.
                If times > 1 Then
                    Dim newRepetition As New Repetition
                    newRepetition.fromBar = fromBar - 1
                    newRepetition.toBar = actBar - 1
                    newRepetition.times = times
                    ReDim Preserve tab.repetitions(UBound(tab.repetitions) + 1)
                    tab.repetitions(UBound(tab.repetitions)) = newRepetition
                End If

                ' UBound(emptyBars) equals the block's bar count because slot 0 is unused, so bars
                ' grows by exactly that many.
                ReDim Preserve bars(UBound(bars) + UBound(emptyBars))
                ' Copies slots 1 and up: with bars empty and 4 new bars, i runs 0 to 3 and reads
                ' emptyBars(i + 1).
                For i = (UBound(bars) - UBound(emptyBars) + 1) To UBound(bars)
                    bars(i) = emptyBars(i - UBound(bars) + UBound(emptyBars))
                Next

            Else
                line = allTheParts(h).Trim(vbCr)
                Dim allLines() As String = Split(line, vbCrLf)
                For i = 0 To UBound(allLines)
                    ' Only lines with exactly one colon are read, so a value that itself holds a
                    ' colon is passed over.
                    Dim allTheText() As String = Split(allLines(i), ":")
                    If UBound(allTheText) = 1 Then
                        ' Keys are trimmed and lowered before matching, so "Artist :" and
                        ' "ARTIST:" both fill Artist; unknown keys are ignored.
                        Dim headline As String = allTheText(0).Trim.ToLower
                        Dim content As String = allTheText(1).Trim

                        Select Case headline
                            Case "artist", "musician", "band", "group", "performer"
                                tab.Artist = content
                            Case "song", "composition", "air", "hit", "melody", "medley", "tune", "title"
                                tab.Song = content
                            Case "album"
                                tab.Album = content
                            Case "drummer", "percussionist"
                                tab.Drummer = content
                            ' Val reads the number at the start, so "120 bpm" gives 120. "Time" is
                            ' the time signature, such as "4/4", and is not read.
                            Case "tempo", "pace", "rate", "speed", "tissue"
                                tab.Tempo = Val(content)
                            Case "comment", "annotation", "remark", "note", "memo", "explanation", "description"
                                tab.Comment = content
                            Case "tabber"
                                tab.Tabber = content
                            Case "source", "resource", "origin", "website", "homepage", "url"
                                tab.Source = content
                        End Select
                    End If
                Next
            End If
        Next

        tab.Bars = bars

        Return tab
    End Function

    ''' <summary>
    ''' Reads repetition marks from a line whose text before the first "|" is blank. Each later
    ''' field with more than 12 '-' or 'x' becomes a Repetition placed by column through getRep,
    ''' with its count from getRepTimes; fields without a count are dropped, and Nothing is returned
    ''' when none remain.
    ''' </summary>
    Function getReps(ByVal line As String, ByVal part As String) As Repetition()
        Dim reps(-1) As Repetition
        Dim a() As String = Split(line, "|")
        If a(0).Trim <> "" Then
            Return Nothing
        End If
        For i As Integer = 1 To UBound(a)
            If isRepPart(a(i)) Then
                ' start becomes the column of the "|" just before field i: each earlier field adds
                ' its length plus one for its pipe, and the minus one steps back onto that pipe.
                ' Example: a(0) of two spaces gives start 2.
                Dim start As Integer = 0
                For u As Integer = 0 To i - 1
                    start += a(u).Length
                    start += 1
                Next
                start -= 1
                ' Subtracts one less than the width of the name field of the part's first tab
                ' line; with a name field "HH" that is 1.
                start -= getDrumNameLength(part)
                Dim ending As Integer = start + a(i).Length
                ReDim Preserve reps(UBound(reps) + 1)
                reps(UBound(reps)) = New Repetition
                reps(UBound(reps)) = getRep(start, ending)
                reps(UBound(reps)).times = getRepTimes(a(i))
                ' A field with no readable count is removed from the array again.
                If reps(UBound(reps)).times = 0 Then
                    ReDim Preserve reps(UBound(reps) - 1)
                End If
            End If
        Next

        If UBound(reps) = -1 Then
            Return Nothing
        End If

        Return reps
    End Function

    ''' <summary>
    ''' Tries counts from 20 down to 2, so "12x" is read as 12 before its "2x" could match. Each
    ''' count N is tried as "Nx", "N x", "Ntimes", "N times", "xN", "x N", "timesN" and "times N" in
    ''' the lowered text; 0 means no count.
    ''' </summary>
    Function getRepTimes(ByVal text As String) As Integer
        Dim TimesX As String = ""
        Dim x_Times As String = ""
        Dim TimesSq As String = ""
        Dim x_Times_Sq As String = ""
        Dim Xtimes As String = ""
        Dim xSpaceNr As String = ""
        Dim timesNr As String = ""
        Dim timesSpaceNr As String = ""
        For i As Integer = 20 To 2 Step -1
            TimesX = i & "x"
            x_Times = i & " x"
            TimesSq = i & "times"
            x_Times_Sq = i & " times"
            Xtimes = "x" & i
            xSpaceNr = "x " & i
            timesNr = "times" & i
            timesSpaceNr = "times " & i
            If text.Trim.ToLower.Contains(TimesX) Or text.Trim.ToLower.Contains(x_Times) Or text.Trim.ToLower.Contains(TimesSq) Or text.Trim.ToLower.Contains(x_Times_Sq) Or text.Trim.ToLower.Contains(Xtimes) Or text.Trim.ToLower.Contains(xSpaceNr) Or text.Trim.ToLower.Contains(timesNr) Or text.Trim.ToLower.Contains(timesSpaceNr) Then
                Return i
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' One less than the name field width of the first tab line in the part, or 0 when the part has
    ''' none; getReps shifts mark columns by it.
    ''' </summary>
    Function getDrumNameLength(ByVal part As String) As Integer
        Dim partLines() As String = Split(part, vbCrLf)
        For i As Integer = 0 To UBound(partLines)
            If isTabLine(partLines(i)) Then
                Dim drumNames() As String = Split(partLines(i), "|")
                Return drumNames(0).Length - 1
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A field is a mark when more than 12 of its characters are '-' or lowercase 'x'; the 'x' of a
    ''' count such as "4x" is counted too.
    ''' </summary>
    Function isRepPart(ByVal text As String) As Boolean
        Dim marks As Integer = 0
        Dim chars() As Char = text.ToCharArray
        For i As Integer = 0 To UBound(chars)
            If chars(i) = "-" Or chars(i) = "x" Then
                marks += 1
            End If
        Next
        If marks > 12 Then
            Return True
        Else
            Return False
        End If

    End Function

    Function getRep(ByVal start As Integer, ByVal ending As Integer) As Repetition
        Dim rep As New Repetition
        ' Columns are mapped to bar slots with edges at 8, 24, 40, 56 and on, 16 apart, so a mark
        ' counts toward the nearest multiple of 16. toBar is an end count, not an index: start 2
        ' and ending 34 give 0 and 2, which readTab turns into bars 0 to 1. A mark that ends at
        ' column 8 or before gives Nothing.
        If start < 8 Then
            rep.fromBar = 0
        ElseIf start < 24 Then
            rep.fromBar = 1
        ElseIf start < 40 Then
            rep.fromBar = 2
        ElseIf start < 56 Then
            rep.fromBar = 3
        Else
            ' Past column 55 the same 16-column grid goes on: start 56 gives 4 and start 72 gives
            ' 5.
            rep.fromBar = (start + 8) \ 16
        End If

        If ending > 56 Then
            ' ending 57 gives 4 and ending 73 gives 5.
            rep.toBar = (ending + 7) \ 16
        ElseIf ending > 40 Then
            rep.toBar = 3
        ElseIf ending > 24 Then
            rep.toBar = 2
        ElseIf ending > 8 Then
            rep.toBar = 1
        Else
            Return Nothing
        End If

        Return rep
    End Function

    ''' <summary>
    ''' Adds Multi - 1 for each bar with Multi above 1 from fromBar on, and pulls the end of the
    ''' walk in by the same amount, so bars near toBar may not be visited. Example: bars 0 to 5 with
    ''' bar 1 at Multi 3 give 2, and the walk stops after bar 3.
    ''' </summary>
    Function getRepetitionsInPart(ByVal fromBar As Integer, ByVal toBar As Integer, ByVal bars() As Bar) As Integer
        Dim i As Integer
        Dim repetitions As Integer = 0
        i = fromBar
        While i <= toBar
            If bars(i).Multi > 1 Then
                repetitions += (bars(i).Multi - 1)
                toBar -= (bars(i).Multi - 1)
            End If
            i += 1
        End While

        Return repetitions
    End Function

    ''' <summary>
    ''' Uses the same patterns and order as getRepTimes but returns 1, a single play, when none
    ''' matches, so the times in readTab only rises on a real count.
    ''' </summary>
    Function getTimes(ByVal value As String) As Integer
        value = value.Trim.ToLower
        For i As Integer = 20 To 2 Step -1
            Dim TimesX As String = i & "x"
            Dim TimesSq As String = i & "times"
            Dim x_Times As String = i & " x"
            Dim x_Times_Sq As String = i & " times"
            Dim Xtimes As String = "x" & i
            Dim timesNr As String = "times" & i
            Dim xSpaceNr As String = "x " & i
            Dim timesSpaceNr As String = "times " & i

            If value.Contains(TimesX) Or value.Contains(x_Times) Or value.Contains(TimesSq) Or value.Contains(x_Times_Sq) Or value.Contains(Xtimes) Or value.Contains(xSpaceNr) Or value.Contains(timesNr) Or value.Contains(timesSpaceNr) Then
                Return i
            End If
        Next
        Return 1
    End Function

    ''' <summary>
    ''' True when any repetition starts at this 0-based bar index; several matches give the same
    ''' result.
    ''' </summary>
    Function isRepetationBegin(ByVal index As Integer, ByVal tab As Tab) As Boolean
        For i As Integer = 0 To UBound(tab.repetitions)
            If tab.repetitions(i).fromBar = index Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' True when any repetition ends at this 0-based bar index.
    ''' </summary>
    Function isRepetationEnd(ByVal index As Integer, ByVal tab As Tab) As Boolean
        For i As Integer = 0 To UBound(tab.repetitions)
            If tab.repetitions(i).toBar = index Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the times of the first repetition that ends at index; with none it returns Nothing,
    ''' which as Integer is 0.
    ''' </summary>
    Function returnRepetitionNumber(ByVal index As Integer, ByVal tab As Tab) As Integer
        For i As Integer = 0 To UBound(tab.repetitions)
            If tab.repetitions(i).toBar = index Then
                Return tab.repetitions(i).times
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' highest starts at 0 and takes any lower getHighPoint among beats begin to ende, so the
    ''' result is the most upward high point, or 0 when none is below 0; the Double is rounded to
    ''' Integer on return.
    ''' </summary>
    Function getHighestInRange(ByVal begin As Integer, ByVal ende As Integer, ByVal bar As Bar, ByVal linedis As Integer) As Integer
        Dim highest As Double = 0
        For u As Integer = begin To ende
            If getHighPoint(bar.Beats(u), linedis) < highest Then
                highest = getHighPoint(bar.Beats(u), linedis)
            End If
        Next

        Return highest
    End Function

    ''' <summary>
    ''' Shortens each repetition's end by the extra plays that getRepetitionsInPart counts over its
    ''' range; the Tab passed in is changed and the same object is returned.
    ''' </summary>
    Function refineTab(ByVal tab As Tab) As Tab
        For i As Integer = 0 To UBound(tab.repetitions)
            tab.repetitions(i).toBar -= getRepetitionsInPart(tab.repetitions(i).fromBar, tab.repetitions(i).toBar, tab.Bars)
        Next

        Return tab
    End Function

#End Region

#Region "print tab"

    ''' <summary>
    ''' Reset to 1 and 0 by preparePrinting before each print run.
    ''' </summary>
    Public printPageNr As Integer = 1
    Public printFrom As Integer = 0

    ''' <summary>
    ''' Must run before the drawing helpers: it makes the tab the one they read and derives its Time
    ''' from NrOfBeatsPerBar.
    ''' </summary>
    Sub preparePrinting(ByVal tab As Tab)
        mainTab = tab
        ' Four beats of the tab make a quarter, so 16 beats a bar give 4/4.
        mainTab.Time = New Time(tab.NrOfBeatsPerBar \ 4, 4)
        printFrom = 0
        printPageNr = 1
    End Sub

    ''' <summary>
    ''' Print runs only when the dialog returns OK; any other result prints nothing.
    ''' </summary>
    Sub printTab(ByVal tab As Tab)
        Dim result As DialogResult = frm_main.pd_main.ShowDialog
        If result = Windows.Forms.DialogResult.OK Then
            frm_main.pdoc_main.Print()
        End If
    End Sub

    ''' <summary>
    ''' Trims both texts and returns the first exact match; any name not in the table, an empty one
    ''' included, gives Cymbal.
    ''' </summary>
    Function getDrum(ByVal shortDrumName As String) As Drum
        For i As Integer = 0 To UBound(drumLetters)
            If drumLetters(i).Letter.Trim = shortDrumName.Trim Then
                Return drumLetters(i).Drum
            End If
        Next
        Return Drum.Cymbal
    End Function

    ''' <summary>
    ''' A bar's width is its character count, spaces included, so "x-x-x-x-x-x-x-x-" gives 16.
    ''' </summary>
    Function getNrOfBeats(ByVal part As String) As Integer
        Return part.Length
    End Function

    ''' <summary>
    ''' Only a numerator of 4 has an image; any other gives Nothing.
    ''' </summary>
    Function getImage(ByVal number As Integer) As Image
        Select Case mainTab.Time.Up
            Case 4
                Return frm_main.il_takt.Images(0)
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Halves length until it is no more than beats: beats 5 and length 16 give 8 and then 4, so 4.
    ''' </summary>
    Function getBiggest(ByVal beats As Integer, ByVal length As Integer) As Integer
        Dim beat As Double = length
        While beat > beats
            beat = beat / 2
        End While
        Return beat
    End Function

    ''' <summary>
    ''' The / divides as Double and the Integer return rounds: 16 and 3 give 5.33, so 5.
    ''' </summary>
    Function getPauseName(ByVal beats As Integer, ByVal length As Integer) As Integer
        Return length / beats
    End Function

    ''' <summary>
    ''' Splits a span of empty beats into rests, longest first. Example with 16 beats a bar and 10
    ''' empty: 16 / 2 = 8 fits and leaves 2, then 16 / 8 = 2 fits, giving {2, 8}.
    ''' </summary>
    Function getPauses(ByVal beats As Integer) As Double()
        Dim pauses(-1) As Double
        Dim restBeats As Double
        restBeats = beats
        Dim nrOfBeats As Integer = mainTab.NrOfBeatsPerBar
        ' Stops when what is left is shorter than the shortest rest, as with 12 beats a bar.
        Do While restBeats >= nrOfBeats / pauseTeiler(UBound(pauseTeiler))
            For i As Integer = 0 To UBound(pauseTeiler)
                If nrOfBeats / pauseTeiler(i) <= restBeats Then
                    ReDim Preserve pauses(UBound(pauses) + 1)
                    pauses(UBound(pauses)) = pauseTeiler(i)
                    restBeats -= nrOfBeats / pauseTeiler(i)
                    ' Returns as soon as the beats are used up exactly.
                    If restBeats = 0 Then
                        Return pauses
                    End If
                    ' Setting i past the end leaves the For after one pick, so each round of the
                    ' Do starts again at the longest rest.
                    i = UBound(pauseTeiler) + 1
                End If
            Next
        Loop
        Return pauses
    End Function

    ''' <summary>
    ''' Precondition: pauses holds at least one divisor, as from getPauses. A whole-bar rest, a lone
    ''' half-bar rest and a lone three-quarter rest each get a block near the middle of the bar; any
    ''' other set is drawn rest by rest from the first empty beat.
    ''' </summary>
    Sub paintPauses(ByVal e As System.Drawing.Graphics, ByVal pauses() As Double, ByVal emptyBeats As Integer, ByVal actX As Integer, ByVal notewidth As Integer, ByVal acty As Integer, ByVal linedis As Integer)
        Dim beatx As Integer

        Dim signWidth As Integer = Math.Round(1.25 * linedis)

        Dim pausewidth As Integer = 0.5 * linedis

        Dim ximage As Integer
        Dim yimage As Integer

        Dim solopausewidth As Integer = 0.4 * linedis

        ' A divisor of 1 is the whole bar: the block hangs from the line two linedis below acty,
        ' half a bar of notes left of actX.
        If pauses(0) = 1 Then
            ximage = actX - mainTab.NrOfBeatsPerBar / 2 * notewidth
            yimage = acty + 2 * linedis - pausewidth
            e.FillRectangle(Brushes.Black, ximage, yimage, signWidth, pausewidth)
            Exit Sub

        ElseIf UBound(pauses) = 0 Then

            ' Half bar: the block sits on top of that line instead of hanging from it, 3/8 of a
            ' bar of notes left of actX.
            If pauses(0) = 2 Then
                ximage = actX - mainTab.NrOfBeatsPerBar / (8 / 3) * notewidth
                yimage = acty + 2 * linedis
                e.FillRectangle(Brushes.Black, ximage, yimage, signWidth, pausewidth)
                Exit Sub

            ElseIf pauses(0) = (4 / 3) Then
                ximage = actX - mainTab.NrOfBeatsPerBar / 4 * notewidth
                yimage = acty + 2 * linedis
                e.FillRectangle(Brushes.Black, ximage, yimage, signWidth, pausewidth)
                e.FillEllipse(Brushes.Black, CSng(ximage + 1.8 * linedis), CSng(yimage + 0.5 * linedis - solopausewidth / 2), solopausewidth, solopausewidth)
                Exit Sub

            End If

        End If

        ' Goes back emptyBeats notes from actX to where the first rest starts; each rest then
        ' moves x right by its length, NrOfBeatsPerBar / divisor notes.
        beatx = actX - emptyBeats * notewidth
        For i As Integer = 0 To UBound(pauses)

            ' Only the divisors 8/3, 4 and 8 are drawn here: 8/3 as image 1 with a dot, 4 as image
            ' 1 alone and 8 as image 2; other divisors still take their space but draw nothing.
            Select Case pauses(i)
                Case 8 / 3
                    e.DrawImage(frm_main.il_parts.Images(1), beatx, CSng(acty + 0.5 * linedis), CSng(1.2 * linedis), CSng(3.2 * linedis))
                    e.FillEllipse(Brushes.Black, CSng(beatx + 1.5 * linedis), CSng(acty + 1.5 * linedis - solopausewidth / 2), solopausewidth, solopausewidth)
                Case 4
                    e.DrawImage(frm_main.il_parts.Images(1), beatx, CSng(acty + 0.5 * linedis), CSng(1.2 * linedis), CSng(3.2 * linedis))
                Case 8
                    e.DrawImage(frm_main.il_parts.Images(2), beatx, CSng(acty + 1.15 * linedis), CSng(1.2 * linedis), CSng(1.85 * linedis))
            End Select
            Dim mult As Integer = mainTab.NrOfBeatsPerBar / pauses(i)
            beatx = beatx + mult * notewidth
        Next

    End Sub


#End Region
    Public printI As Integer

    ''' <summary>
    ''' The dot goes one notewidth right of actX at each hit drum's height. The offsets from acty,
    ''' in linedis, match getLowPoint and getHighPoint except CowBell, which sits at 0 here. The
    ''' second floor tom sits with the floor tom.
    ''' </summary>
    Sub doDot(ByVal e As System.Drawing.Graphics, ByVal beat As Beat, ByVal actX As Integer, ByVal notewidth As Integer, ByVal acty As Integer, ByVal linedis As Integer, ByVal dotsize As Integer)

        ' The draw call below moves the dot back by half a linedis from x.
        Dim x As Integer = actX + notewidth

        Dim yposition As Integer

        For i As Integer = 0 To UBound(beat.Notes)

            ' Both "-" and the dash "—" count as rests, as in isNotEmpty.
            If Not (beat.Notes(i).Type = "-") And Not (beat.Notes(i).Type = "—") Then

                Select Case beat.Notes(i).Drum
                    Case Drum.Bass
                        yposition = 3 * linedis
                    Case Drum.FloorTom, Drum.sndFloorTom
                        yposition = 2.5 * linedis
                    Case Drum.MediumTom
                        yposition = 1.5 * linedis
                    Case Drum.SmallTom
                        yposition = 0.5 * linedis
                    Case Drum.HiHat
                        yposition = -1 * linedis
                    Case Drum.Cymbal
                        yposition = -1.5 * linedis
                    Case Drum.HiHatFoot
                        yposition = 4 * linedis
                    Case Drum.Ride
                        yposition = -1 * linedis
                    Case Drum.Snare
                        yposition = 1 * linedis
                    Case Drum.CowBell, Drum.Tambourine
                        yposition = 0 * linedis
                End Select

                yposition = yposition + acty

                e.FillEllipse(Brushes.Black, CSng(x - 0.5 * linedis), CSng(yposition + 0.5 * linedis - dotsize / 2), dotsize, dotsize)
            End If
        Next

    End Sub

#Region "get beat values"
    ''' <summary>
    ''' Looks back up to three beats for a hit and returns its Value, stopping with 0 at indices -1,
    ''' 3, 7 and 11. With beat 3 the search covers 2, 1 and 0 and, finding nothing, runs off the
    ''' end, which also returns 0.
    ''' </summary>
    Function getLastB(ByVal bar As Bar, ByVal beat As Integer) As Integer
        For q As Integer = beat - 1 To beat - 3 Step -1
            If q = -1 Or q = 3 Or q = 7 Or q = 11 Then
                Return Nothing
            ElseIf isNotEmpty(bar.Beats(q)) Then
                Return bar.Beats(q).Value
            End If
        Next
    End Function

    ''' <summary>
    ''' Looks ahead up to three beats for a hit and returns its Value, stopping with 0 at 4, 8, 12
    ''' and 16; Value must already be set by getValues.
    ''' </summary>
    Function getNextB(ByVal bar As Bar, ByVal beat As Integer) As Integer
        For q As Integer = beat + 1 To beat + 3
            If q = 4 Or q = 8 Or q = 12 Or q = 16 Then
                Return Nothing
            ElseIf isNotEmpty(bar.Beats(q)) Then
                Return bar.Beats(q).Value
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets Value on each hit beat to the number of beats it lasts inside its group of four, with
    ''' groups starting at 4, 8 and 12. That is one plus the empty beats after it before the next
    ''' hit or the group end. Example: "x-x-" in beats 0 to 3 gives Value 2 to beats 0 and 2. A bar
    ''' with no hit up to index NrOfBeatsPerBar, or its own last beat in a narrower bar, is returned
    ''' unchanged.
    ''' </summary>
    Function getValues(ByVal bar As Bar) As Bar
        ' Finds the first hit; the bound is the lower of NrOfBeatsPerBar and UBound(bar.Beats), so
        ' index NrOfBeatsPerBar is still checked but nothing past the array.
        Dim lastNotEmpty As Integer = -1
        Dim found As Boolean = False
        While Not found
            lastNotEmpty += 1
            If lastNotEmpty > Math.Min(mainTab.NrOfBeatsPerBar, UBound(bar.Beats)) Then
                Return bar
            End If
            If isNotEmpty(bar.Beats(lastNotEmpty)) Then
                found = True
            End If
        End While
        Dim emptyCount As Integer = 0
        For i As Integer = (lastNotEmpty + 1) To UBound(bar.Beats)
            ' At a group start the pending hit is closed with its length so far, so no Value
            ' reaches from one group of four into the next.
            If i = 4 Or i = 8 Or i = 12 Then
                If lastNotEmpty <> -1 Then
                    bar.Beats(lastNotEmpty).Value = emptyCount + 1
                End If
                emptyCount = 0
                lastNotEmpty = -1
            Else
                If Not lastNotEmpty = -1 Then
                    If isNotEmpty(bar.Beats(i)) Then
                        bar.Beats(lastNotEmpty).Value = emptyCount + 1
                        emptyCount = 0
                        lastNotEmpty = i
                    Else
                        emptyCount += 1
                    End If
                End If
            End If
            ' After any close the current beat can open a new pending hit, which also covers a hit
            ' on a group's first beat.
            If lastNotEmpty = -1 Then
                If isNotEmpty(bar.Beats(i)) Then
                    lastNotEmpty = i
                End If
            End If
        Next

        If lastNotEmpty <> -1 Then
            ' The last hit gets emptyCount without the extra one. In a bar built by New Bar(16) the
            ' spare empty beat at index 16 counts as one more empty beat, so "x---" in beats 12 to
            ' 15 still ends with Value 4.
            bar.Beats(lastNotEmpty).Value = emptyCount
        End If

        Return bar
    End Function

    ''' <summary>
    ''' Returns the start index of each group of four beats with no hit. With 16 beats and the spare
    ''' beat the loop bound is 14, giving starts 0, 4, 8 and 12; with 12 beats it is 10, giving 0, 4
    ''' and 8.
    ''' </summary>
    Function getPauses(ByVal bar As Bar) As Integer()
        Dim pausepos(-1) As Integer
        Dim empty As Boolean
        For i As Integer = 0 To Math.Min(mainTab.NrOfBeatsPerBar, UBound(bar.Beats)) - 2 Step 4
            empty = True
            For t As Integer = 0 To 3
                If isNotEmpty(bar.Beats(i + t)) Then
                    empty = False
                End If
            Next

            If empty Then
                ReDim Preserve pausepos(UBound(pausepos) + 1)
                pausepos((UBound(pausepos))) = i
            End If
        Next

        Return pausepos
    End Function

    ''' <summary>
    ''' A beat is hit when any of its notes is something other than "-" or "—"; any other character,
    ''' a space included, counts, and a beat with no notes, such as the spare one, is empty.
    ''' </summary>
    Function isNotEmpty(ByVal beat As Beat) As Boolean
        For i As Integer = 0 To UBound(beat.Notes)
            If Not (beat.Notes(i).Type = "-") And Not (beat.Notes(i).Type = "—") Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' True when any of the four beats from index on is hit; index + 3 must be a valid beat.
    ''' </summary>
    Function isNotEmptyP(ByVal bar As Bar, ByVal index As Integer) As Boolean
        For i As Integer = index To index + 3
            If isNotEmpty(bar.Beats(i)) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the largest y, meaning lowest on the page, of the hit drums, in linedis units below
    ''' acty; it is -100 when none is hit. Example: snare and bass with linedis 10 give 30.
    ''' </summary>
    Function getLowPoint(ByVal beat As Beat, ByVal linedis As Integer) As Double
        Dim cowbellPlus As Double = 0
        Dim yposition As Double = -100
        For i As Integer = 0 To UBound(beat.Notes)

            If Not (beat.Notes(i).Type = "-") And Not (beat.Notes(i).Type = "—") Then

                Select Case beat.Notes(i).Drum
                    Case Drum.Bass
                        If yposition < 3 * linedis Then
                            yposition = 3 * linedis
                        End If
                    Case Drum.FloorTom, Drum.sndFloorTom
                        If yposition < 2.5 * linedis Then
                            yposition = 2.5 * linedis
                        End If
                    Case Drum.MediumTom
                        If yposition < 1.5 * linedis Then
                            yposition = 1.5 * linedis
                        End If
                    Case Drum.SmallTom
                        If yposition < 0.5 * linedis Then
                            yposition = 0.5 * linedis
                        End If
                    Case Drum.HiHat
                        If yposition < -1 * linedis Then
                            yposition = -1 * linedis
                        End If
                    Case Drum.Cymbal
                        If yposition < -1.5 * linedis Then
                            yposition = -1.5 * linedis
                        End If
                    Case Drum.HiHatFoot
                        If yposition < 4 * linedis Then
                            yposition = 4 * linedis
                        End If
                    Case Drum.Ride
                        If yposition < -1 * linedis Then
                            yposition = -1 * linedis
                        End If
                    Case Drum.Snare
                        If yposition < 1 * linedis Then
                            yposition = 1 * linedis
                        End If
                    ' A cowbell at 2 linedis also lowers the result by 0.2 linedis.
                    Case Drum.CowBell
                        If yposition < 2 * linedis Then
                            yposition = 2 * linedis
                            cowbellPlus = 0.2
                        End If
                    Case Drum.Tambourine
                        If yposition < 0 * linedis Then
                            yposition = 0 * linedis
                        End If
                End Select
            End If
        Next

        Return yposition - cowbellPlus * linedis
    End Function

    ''' <summary>
    ''' Takes the smallest offset among hit drums, with the same drum offsets as getLowPoint, then
    ''' moves it up by 3 linedis, and by one more when a cowbell set the minimum. Example: hi-hat
    ''' and snare with linedis 10 give -10 - 30 = -40; no hit gives 100 - 3 * linedis.
    ''' </summary>
    Function getHighPoint(ByVal beat As Beat, ByVal linedis As Integer) As Double
        Dim yposition As Double = 100
        Dim cowbellPlus As Integer = 0
        For i As Integer = 0 To UBound(beat.Notes)

            If Not (beat.Notes(i).Type = "-") And Not (beat.Notes(i).Type = "—") Then

                Select Case beat.Notes(i).Drum
                    Case Drum.Bass
                        If yposition > 3 * linedis Then
                            yposition = 3 * linedis
                        End If
                    Case Drum.FloorTom, Drum.sndFloorTom
                        If yposition > 2.5 * linedis Then
                            yposition = 2.5 * linedis
                        End If
                    Case Drum.MediumTom
                        If yposition > 1.5 * linedis Then
                            yposition = 1.5 * linedis
                        End If
                    Case Drum.SmallTom
                        If yposition > 0.5 * linedis Then
                            yposition = 0.5 * linedis
                        End If
                    Case Drum.HiHat
                        If yposition > -1 * linedis Then
                            yposition = -1 * linedis
                        End If
                    Case Drum.Cymbal
                        If yposition > -1.5 * linedis Then
                            yposition = -1.5 * linedis
                        End If
                    Case Drum.HiHatFoot
                        If yposition > 4 * linedis Then
                            yposition = 4 * linedis
                        End If
                    Case Drum.Ride
                        If yposition > -1 * linedis Then
                            yposition = -1 * linedis
                        End If
                    Case Drum.Snare
                        If yposition > 1 * linedis Then
                            yposition = 1 * linedis
                        End If
                    Case Drum.CowBell
                        If yposition > 2 * linedis Then
                            yposition = 2 * linedis
                            cowbellPlus = 1
                        End If
                    Case Drum.Tambourine
                        If yposition > 0 * linedis Then
                            yposition = 0 * linedis
                        End If
                End Select
            End If
        Next


        Return yposition - 3 * linedis - cowbellPlus * linedis
    End Function

    ''' <summary>
    ''' Lowest getHighPoint over the beats, starting from 100; each value is rounded to Integer
    ''' before it is compared.
    ''' </summary>
    Function getHighestNote(ByVal beats() As Beat, ByVal linedis As Integer) As Integer
        Dim highest As Integer = 100
        For i As Integer = 0 To UBound(beats)
            Dim j As Integer = getHighPoint(beats(i), linedis)
            If j < highest Then highest = j
        Next
        Return highest
    End Function

    ''' <summary>
    ''' Counts the beats after beat1 up to beat2 that are the third or fourth of a group of four, at
    ''' indices up to 15. Example: getGap(0, 7) counts 2, 3, 6 and 7, giving 4; beat2 at or below
    ''' beat1 gives 0.
    ''' </summary>
    Function getGap(ByVal beat1 As Integer, ByVal beat2 As Integer) As Integer
        Dim gap As Integer = 0
        For i As Integer = beat1 + 1 To beat2

            If i = 2 Or i = 3 Or i = 6 Or i = 7 Or i = 10 Or i = 11 Or i = 14 Or i = 15 Then
                gap += 1
            End If

        Next
        Return gap
    End Function

    ''' <summary>
    ''' Equal only with the same beat count and every beat equal, position by position.
    ''' </summary>
    Function sameBar(ByVal bar1 As Bar, ByVal bar2 As Bar) As Boolean
        If UBound(bar1.Beats) <> UBound(bar2.Beats) Then
            Return False
        End If

        For i As Integer = 0 To UBound(bar1.Beats)
            If Not sameBeat(bar1.Beats(i), bar2.Beats(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Different note counts, as from blocks with a different number of drum lines, give False at
    ''' once.
    ''' </summary>
    Function sameBeat(ByVal beat1 As Beat, ByVal beat2 As Beat) As Boolean
        Dim r As Boolean = True

        If UBound(beat1.Notes) <> UBound(beat2.Notes) Then
            Return False
        End If

        For i As Integer = 0 To UBound(beat1.Notes)
            If Not sameNote(beat1.Notes(i), beat2.Notes(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' All four fields must match; notes made by readTab all carry Accent False and Volume Normal,
    ''' so for them Drum and Type decide.
    ''' </summary>
    Function sameNote(ByVal note1 As Note, ByVal note2 As Note) As Boolean
        If note1.Accent <> note2.Accent Then
            Return False
        End If

        If note1.Drum <> note2.Drum Then
            Return False
        End If

        If note1.Type <> note2.Type Then
            Return False
        End If

        If note1.Volume <> note2.Volume Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A block counts as bars when at least one of its lines passes isTabLine.
    ''' </summary>
    Function isBar(ByVal part As String) As Boolean
        Dim barlines As Integer = 0
        Dim partLines() As String = Split(part, vbCrLf)
        For i As Integer = 0 To UBound(partLines)
            If isTabLine(partLines(i)) Then
                barlines += 1
            End If
        Next
        If barlines >= 1 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' A line is tab music when 15 or more of its characters appear in musicLineChars. Lowercase
    ''' letters such as "d", "s" and "c" count as well, so plain text rich in them can pass.
    ''' Example: "HH|x-x-x-x-x-x-x-x-|" has 16 marks and 2 pipes, 18 in all.
    ''' </summary>
    Function isTabLine(ByVal line As String) As Boolean
        Dim musicChars As Integer = 0
        Dim chars() As Char = line.ToCharArray()
        For i As Integer = 0 To UBound(chars)
            For t As Integer = 0 To UBound(musicLineChars)
                If chars(i).ToString = musicLineChars(t) Then
                    musicChars += 1
                End If
            Next
        Next

        If musicChars >= 15 Then Return True
        Return False
    End Function
#End Region

    Enum Type
        Empty = 0
        Normal = 1
        HardCymbal = 2
        ChokeCymbal = 3
        SplashCymbal = 4
        ChineCymbal = 5
        LooseHiHat = 6
        OpenHiHat = 7
        Accent = 8
        Ghost = 9
        Flam = 10
        Drag = 11
        SnareRim = 12
    End Enum

    ''' <summary>
    ''' readTab gives every note Normal.
    ''' </summary>
    Enum Volume
        Normal = 0
        Piano = 1
        Forte = 2
        MezzoPiano = 3
        MezzoForte = 4
        Crescendo = 5
        Decrescendo = 6
    End Enum

    ''' <summary>
    ''' getDrum returns Cymbal, value 0, for any name it cannot find.
    ''' </summary>
    Enum Drum
        Cymbal = 0
        HiHat = 1
        Ride = 2
        SmallTom = 3
        MediumTom = 4
        Snare = 5
        FloorTom = 6
        sndFloorTom = 7
        Bass = 8
        HiHatFoot = 9
        CowBell = 10
        Tambourine = 11
    End Enum

    Enum EndLine
        Standard = 0
        DoubleLine = 1
        EndLine = 2
        BeginRepeat = 3
        EndRepeat = 4
        BeginAndEndRepeat = 5
    End Enum

    ''' <summary>
    ''' Scales by 4, so mmToPrinter(5) = 20.
    ''' </summary>
    Function mmToPrinter(ByVal ValueIn_mm As Integer) As Integer
        Dim FaktorZumPrinter As Integer = 4
        mmToPrinter = ValueIn_mm * FaktorZumPrinter
    End Function

End Module
