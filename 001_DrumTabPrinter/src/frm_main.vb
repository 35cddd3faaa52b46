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

    Private Sub txt_tab_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.Control Then
            If e.KeyCode = Keys.A Then
                txt_tab.SelectAll()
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
        ppd_main.ShowDialog()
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
End Class
