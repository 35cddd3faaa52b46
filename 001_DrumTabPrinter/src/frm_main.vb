Imports System.Drawing.Graphics
Imports System.Drawing.Font
Imports System.Drawing.Bitmap

Partial Public Class frm_main

    Public Sub New()
        InitializeComponent()
        ' Preview and Print both render through pdoc_main, so this single PrintPage handler draws
        ' the pages for both dialogs.
        AddHandler pdoc_main.PrintPage, AddressOf pdoc_main_PrintPage
    End Sub

    Private Sub cmd_convert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub txt_tab_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_tab.KeyDown

        If e.Control Then
            If e.KeyCode = Keys.A Then
                txt_tab.SelectAll()
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    Private Sub txt_tab_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frm_main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Runs once on Load, before either button can be clicked.
        init()

    End Sub

    Private Sub cmd_settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        frm_options.Show()

    End Sub

    ''' <summary>
    ''' The text is parsed and refined again on every click, so the preview always matches txt_tab
    ''' as it stands. preparePrinting must finish before ShowDialog, since the dialog renders pages
    ''' straight away.
    ''' </summary>
    Private Sub cmd_preview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_preview.Click

        ' ------------------------------------------------------------------------------
        ' 1. einlesen
        Dim myTab As Tab = readTab(txt_tab.Text)

        ' 2. refine
        myTab = refineTab(myTab)

        ' 3. prepare print
        preparePrinting(myTab)

        ' 4. print
        ' Mono's preview leaves its own PrintController on pdoc_main; Print needs the one it had.
        ' Mono's preview prints to the printer through a controller that the print dialog wrapped,
        ' so it gets a plain one to put its preview controller in its place.
        Dim printController As Printing.PrintController = pdoc_main.PrintController
        pdoc_main.PrintController = New Printing.StandardPrintController()
        ppd_main.ShowDialog()
        pdoc_main.PrintController = printController
        ' ------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Same pipeline as Preview, but it hands the prepared tab to printTab instead.
    ''' </summary>
    Private Sub cmd_convert_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_convert.Click

        ' ------------------------------------------------------------------------------
        ' 1. einlesen
        Dim myTab As Tab = readTab(txt_tab.Text)

        ' 2. refine
        myTab = refineTab(myTab)

        ' 3. prepare print
        preparePrinting(myTab)

        ' 4. print
        printTab(myTab)
        ' ------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Draws one page of mainTab from bar printFrom on: the head on the first page, then lines of
    ''' four bars while they fit, then the page number. After the last page printFrom and
    ''' printPageNr are back at 0 and 1.
    ''' </summary>
    Private Sub pdoc_main_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim linedis As Integer = mmToPrinter(2)
        Dim lineHeight As Integer = 12 * linedis
        Dim left As Integer = e.MarginBounds.Left
        Dim middle As Integer = left + e.MarginBounds.Width \ 2
        Dim acty As Integer = e.MarginBounds.Top
        Dim lineStart As Integer = left + 3 * linedis
        Dim barWidth As Integer = (e.MarginBounds.Right - lineStart) \ 4
        Dim notewidth As Integer = barWidth \ (mainTab.NrOfBeatsPerBar + 2)

        If printPageNr = 1 Then
            drawText(g, mainTab.Song, lbl_title.Font, middle, acty, 0.5)
            acty += lbl_title.Font.GetHeight(g)
            drawText(g, mainTab.Artist, lbl_artist.Font, middle, acty, 0.5)
            acty += lbl_artist.Font.GetHeight(g) + linedis
            Dim names() As String = {"Album", "Drummer", "Tabber", "Comment", "Source"}
            Dim values() As String = {mainTab.Album, mainTab.Drummer, mainTab.Tabber, mainTab.Comment, mainTab.Source}
            For i As Integer = 0 To UBound(names)
                If values(i) <> "" Then
                    drawText(g, names(i) & ": " & values(i), lbl_info.Font, left, acty, 0)
                    acty += lbl_info.Font.GetHeight(g)
                End If
            Next
            If mainTab.Tempo <> 0 Then
                g.DrawImage(il_takt.Images(1), left, acty, 2 * linedis, 3 * linedis)
                drawText(g, CStr(mainTab.Tempo), lbl_tempo.Font, left + 2 * linedis, acty + linedis, 0)
                acty += 3 * linedis
            End If
        End If

        Do While printFrom <= UBound(mainTab.Bars)
            Dim staffTop As Integer = acty + 6 * linedis
            Dim nrOfBars As Integer = Math.Min(4, UBound(mainTab.Bars) - printFrom + 1)
            For l As Integer = 0 To 4
                g.DrawLine(Pens.Black, left, staffTop + l * linedis, lineStart + nrOfBars * barWidth, staffTop + l * linedis)
            Next
            g.DrawLine(Pens.Black, left, staffTop, left, staffTop + 4 * linedis)
            Dim timeImage As Image = getImage(mainTab.Time.Up)
            If timeImage Is Nothing Then
                drawText(g, "?", lbl_ka.Font, left + linedis, staffTop + linedis, 0)
            Else
                g.DrawImage(timeImage, left + linedis \ 2, staffTop, 2 * linedis, 4 * linedis)
            End If

            For printI = 0 To nrOfBars - 1
                paintBar(g, printFrom, lineStart + printI * barWidth, barWidth, notewidth, acty, linedis)
                printFrom += 1
            Next

            acty += lineHeight
            If acty + lineHeight > e.MarginBounds.Bottom - 2 * linedis Then Exit Do
        Loop

        drawText(g, CStr(printPageNr), lbl_font.Font, middle, e.MarginBounds.Bottom - 2 * linedis, 0.5)
        printPageNr += 1
        e.HasMorePages = printFrom <= UBound(mainTab.Bars)
        If Not e.HasMorePages Then
            printFrom = 0
            printPageNr = 1
        End If
    End Sub

    ''' <summary>
    ''' Draws bar index of mainTab from barStart to barStart + barWidth on the staff of the line that
    ''' begins at acty: rests, note heads, stems, beams or flags, bar line and repeat signs. Beat q
    ''' has its actX at barStart + notewidth / 2 + q * notewidth.
    ''' </summary>
    Private Sub paintBar(ByVal g As Graphics, ByVal index As Integer, ByVal barStart As Integer, ByVal barWidth As Integer, ByVal notewidth As Integer, ByVal acty As Integer, ByVal linedis As Integer)
        Dim staffTop As Integer = acty + 6 * linedis
        Dim barEnd As Integer = barStart + barWidth
        Dim beamHeight As Integer = linedis \ 2
        Dim bar As Bar = getValues(mainTab.Bars(index))

        ' Runs of empty groups of four make one stretch of rests.
        Dim pausepos() As Integer = getPauses(bar)
        Dim k As Integer = 0
        While k <= UBound(pausepos)
            Dim first As Integer = pausepos(k)
            While k < UBound(pausepos) AndAlso pausepos(k + 1) = pausepos(k) + 4
                k += 1
            End While
            Dim emptyBeats As Integer = pausepos(k) + 4 - first
            paintPauses(g, getPauses(emptyBeats), emptyBeats, barStart + notewidth \ 2 + (first + emptyBeats) * notewidth, notewidth, staffTop, linedis)
            k += 1
        End While

        For q As Integer = 0 To Math.Min(mainTab.NrOfBeatsPerBar, UBound(bar.Beats)) - 1
            If isNotEmpty(bar.Beats(q)) Then
                Dim actX As Integer = barStart + notewidth \ 2 + q * notewidth
                Dim stemX As Integer = actX + notewidth + linedis \ 2
                Dim value As Integer = bar.Beats(q).Value
                Dim lastB As Integer = getLastB(bar, q)
                Dim nextB As Integer = getNextB(bar, q)
                Dim low As Integer = staffTop + getLowPoint(bar.Beats(q), linedis) + linedis \ 2
                Dim top As Integer
                doDot(g, bar.Beats(q), actX, notewidth, staffTop, linedis, linedis)
                If lastB = 0 And nextB = 0 Then
                    ' A lone eighth or sixteenth gets a flag, a quarter neither flag nor beam.
                    top = staffTop + getHighPoint(bar.Beats(q), linedis) + linedis \ 2
                    If value = 1 Then
                        g.DrawImage(il_parts.Images(5), stemX, top, linedis, 3 * linedis)
                    ElseIf value < 4 Then
                        g.DrawImage(il_parts.Images(4), stemX, top, linedis, 3 * linedis)
                    End If
                Else
                    ' The hits of a group share a beam; the next hit lies value beats on.
                    top = staffTop + getHighestInRange(q - q Mod 4, q - q Mod 4 + 3, bar, linedis) + linedis \ 2
                    If nextB <> 0 Then
                        g.FillRectangle(Brushes.Black, stemX, top, value * notewidth, beamHeight)
                    End If
                    If value = 1 And nextB = 1 Then
                        g.FillRectangle(Brushes.Black, stemX, top + linedis, notewidth, beamHeight)
                    ElseIf value = 1 And lastB <> 1 And nextB <> 0 Then
                        g.FillRectangle(Brushes.Black, stemX, top + linedis, notewidth \ 2, beamHeight)
                    ElseIf value = 1 And lastB <> 1 Then
                        g.FillRectangle(Brushes.Black, stemX - notewidth \ 2, top + linedis, notewidth \ 2, beamHeight)
                    End If
                End If
                g.DrawLine(Pens.Black, stemX, low, stemX, top)
                If value = 3 Then
                    g.FillEllipse(Brushes.Black, stemX + linedis \ 4, low, linedis \ 3, linedis \ 3)
                End If
            End If
        Next

        If isRepetationBegin(index, mainTab) Then
            g.FillRectangle(Brushes.Black, barStart, staffTop, linedis \ 2, 4 * linedis)
            g.DrawLine(Pens.Black, barStart + linedis, staffTop, barStart + linedis, staffTop + 4 * linedis)
            g.FillEllipse(Brushes.Black, barStart + 3 * linedis \ 2, staffTop + 5 * linedis \ 4, linedis \ 2, linedis \ 2)
            g.FillEllipse(Brushes.Black, barStart + 3 * linedis \ 2, staffTop + 9 * linedis \ 4, linedis \ 2, linedis \ 2)
        End If
        If isRepetationEnd(index, mainTab) Then
            g.FillEllipse(Brushes.Black, barEnd - 2 * linedis, staffTop + 5 * linedis \ 4, linedis \ 2, linedis \ 2)
            g.FillEllipse(Brushes.Black, barEnd - 2 * linedis, staffTop + 9 * linedis \ 4, linedis \ 2, linedis \ 2)
            g.DrawLine(Pens.Black, barEnd - linedis, staffTop, barEnd - linedis, staffTop + 4 * linedis)
            g.FillRectangle(Brushes.Black, barEnd - linedis \ 2, staffTop, linedis \ 2, 4 * linedis)
            drawText(g, returnRepetitionNumber(index, mainTab) & "x", lbl_multi.Font, barEnd, acty + linedis, 1)
        Else
            g.DrawLine(Pens.Black, barEnd, staffTop, barEnd, staffTop + 4 * linedis)
        End If
    End Sub

    ''' <summary>
    ''' Draws text in black as a path from x, y, shifted left by align times its width (0 left, 0.5
    ''' centred, 1 right). A path is used because Mono's printer places DrawString text at 100 / 72
    ''' times its coordinates.
    ''' </summary>
    Private Sub drawText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal x As Single, ByVal y As Single, ByVal align As Single)
        Dim path As New Drawing2D.GraphicsPath()
        path.AddString(text & "", font.FontFamily, font.Style, font.SizeInPoints * 100 / 72, New PointF(x, y), StringFormat.GenericDefault)
        Dim shift As New Drawing2D.Matrix()
        shift.Translate(-align * path.GetBounds().Width, 0)
        path.Transform(shift)
        g.FillPath(Brushes.Black, path)
    End Sub
End Class
