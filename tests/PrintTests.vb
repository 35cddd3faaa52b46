Public Class PrintTests
    ' A header and twelve blocks of four bars: repeat counts, an empty bar, eighths and sixteenths.
    ' Its 48 bars fill two pages.
    Friend Shared ReadOnly LongTab As String = String.Join(vbLf & vbLf, {
        "Song: Example Beat" & vbLf & "Artist: The Examples" & vbLf & "Tempo: 116",
        Blocks, Blocks, Blocks, Blocks})

    Private Shared ReadOnly Property Blocks As String
        Get
            Return String.Join(vbLf, {
                "C |x---------------|----------------|----------------|----------------|",
                "H |--x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|",
                "S |----o-------o---|----o-------o---|----o-------o---|----o-------o---|",
                "B |o-------o-o-----|o-------o-o-----|o-------o-o-----|o-------o-o-----|  4x",
                "",
                "H |x-x-x-x-x-x-x-x-|xxxxxxxxxxxxxxxx|----------------|x-x-x-x-x-x-x-x-|",
                "S |----o-------o---|----o--o-o--o---|----------------|----o-----oooooo|",
                "B |o-------o-o-----|o-------o-o-----|----------------|o-------o-o-----|",
                "",
                "H |x-x-xxx-x-x-xxx-|x-x-xxx-x-x-xxx-|--------x-x-x-x-|x---------------|",
                "S |----o-------o---|----o-------o---|----o-------o---|----------------|",
                "T |----------------|----------------|----------------|oo--------------|",
                "B |o--o--o-o-------|o--o--o-o-------|o---------------|o-------o-------|"})
        End Get
    End Property

    ''' <summary>
    ''' Renders pdoc_main's pages through a PreviewPrintController, as the preview dialog does.
    ''' </summary>
    Friend Shared Function RenderPages(ByVal form As frm_main) As Bitmap()
        Dim controller As New Printing.PreviewPrintController()
        form.pdoc_main.PrintController = controller
        form.pdoc_main.Print()
        Return Pages(controller)
    End Function

    Private Shared Function Pages(ByVal controller As Printing.PreviewPrintController) As Bitmap()
        Return Array.ConvertAll(controller.GetPreviewPageInfo(), Function(info) New Bitmap(info.Image))
    End Function

    ''' <summary>
    ''' Rows more than half of whose pixels are dark: the staff lines.
    ''' </summary>
    Private Shared Function StaffRows(ByVal page As Bitmap) As List(Of Integer)
        Dim rows As New List(Of Integer)
        For y As Integer = 0 To page.Height - 1
            If DarkPixels(page, y, y) > page.Width \ 2 Then rows.Add(y)
        Next
        Return rows
    End Function

    Private Shared Function DarkPixels(ByVal page As Bitmap, ByVal top As Integer, ByVal bottom As Integer) As Integer
        Dim dark As Integer = 0
        For y As Integer = top To bottom
            For x As Integer = 0 To page.Width - 1
                If page.GetPixel(x, y).GetBrightness() < 0.5 Then dark += 1
            Next
        Next
        Return dark
    End Function

    ''' <summary>
    ''' Hands act each window other than form, newest first, until act accepts one.
    ''' </summary>
    Private Shared Sub WhenDialogOpens(ByVal form As frm_main, ByVal act As Func(Of Form, Boolean))
        Dim watch As New Timer()
        watch.Interval = 300
        AddHandler watch.Tick, Sub()
                                   For Each open As Form In Application.OpenForms.Cast(Of Form)().Reverse()
                                       If open IsNot form AndAlso act(open) Then
                                           watch.Stop()
                                           Exit For
                                       End If
                                   Next
                               End Sub
        watch.Start()
    End Sub

    <Fact>
    Public Sub Preview_ClickShowsTwoPagesOfStavesAndNotesAndPrintStillPrintsAfterwards()
        Dim form As frm_main = MainForm()
        form.txt_tab.Text = LongTab
        Dim printer As Printing.PrintController = form.pdoc_main.PrintController
        WhenDialogOpens(form, Function(open)
                                  If Not TypeOf open Is PrintPreviewDialog Then Return False
                                  open.Close()
                                  Return True
                              End Function)

        form.cmd_preview.PerformClick()

        Assert.Same(printer, form.pdoc_main.PrintController)
        Assert.Equal(0, printFrom)
        Assert.Equal(1, printPageNr)
        ' The pages of the tab the click prepared, rendered again as Print in the preview does.
        Dim pages() As Bitmap = RenderPages(form)
        Assert.Equal(2, pages.Length)
        ' Nine lines of four bars with five staff lines each on the first page, three on the second.
        Dim staff As List(Of Integer) = StaffRows(pages(0))
        Assert.Equal(45, staff.Count)
        Assert.Equal(15, StaffRows(pages(1)).Count)
        ' Above the first staff stand hi-hat heads, stems and beams; a page of empty staves has none.
        Assert.True(DarkPixels(pages(0), staff(0) - 30, staff(0) - 1) > 500)
    End Sub

    <Fact>
    Public Sub Preview_DrawsABlockNarrowerThanTheLastBlock()
        Dim form As frm_main = MainForm()
        preparePrinting(refineTab(readTab("H |x-x-x-x-|--------|" & vbLf & "S |----o---|--------|" & vbLf & vbLf &
                                          "H |x-x-x-x-x-x-x-x-|x-x-x-x-x-x-x-x-|" & vbLf & "S |----o-------o---|----o-------o---|")))

        Assert.Single(RenderPages(form))
    End Sub

    <Fact>
    Public Sub Print_ClickShowsThePrintDialogThenPrintsThePagesAndAPreviewAfterwardsPrintsNothing()
        Dim form As frm_main = MainForm()
        form.txt_tab.Text = LongTab
        Dim printer As New Printing.PreviewPrintController()
        form.pdoc_main.PrintController = printer
        WhenDialogOpens(form, Function(open)
                                  If open.AcceptButton Is Nothing Then Return False
                                  open.AcceptButton.PerformClick()
                                  Return True
                              End Function)

        form.cmd_convert.PerformClick()

        Dim printed() As Printing.PreviewPageInfo = printer.GetPreviewPageInfo()
        Assert.Equal(2, printed.Length)
        ' Closes what opens, Mono's printing status and any error too, until the preview has opened.
        WhenDialogOpens(form, Function(open)
                                  open.Close()
                                  Return TypeOf open Is PrintPreviewDialog
                              End Function)
        form.cmd_preview.PerformClick()
        Assert.Equal(printed, printer.GetPreviewPageInfo())
    End Sub
End Class
