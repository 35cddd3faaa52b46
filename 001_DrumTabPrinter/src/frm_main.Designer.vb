<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_main))
        Me.pdoc_main = New System.Drawing.Printing.PrintDocument
        Me.pd_main = New System.Windows.Forms.PrintDialog
        Me.lbl_font = New System.Windows.Forms.Label
        Me.il_takt = New System.Windows.Forms.ImageList(Me.components)
        Me.il_parts = New System.Windows.Forms.ImageList(Me.components)
        Me.lbl_title = New System.Windows.Forms.Label
        Me.lbl_tempo = New System.Windows.Forms.Label
        Me.lbl_info = New System.Windows.Forms.Label
        Me.lbl_artist = New System.Windows.Forms.Label
        Me.lbl_ka = New System.Windows.Forms.Label
        Me.ppd_main = New System.Windows.Forms.PrintPreviewDialog
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.wb_update = New System.Windows.Forms.WebBrowser
        Me.cmd_preview = New System.Windows.Forms.Button
        Me.cmd_settings = New System.Windows.Forms.Button
        Me.lbl_multi = New System.Windows.Forms.Label
        Me.lbl_sel = New System.Windows.Forms.Button
        Me.cmd_convert = New System.Windows.Forms.Button
        Me.txt_tab = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pdoc_main
        '
        '
        'pd_main
        '
        Me.pd_main.Document = Me.pdoc_main
        Me.pd_main.UseEXDialog = True
        '
        'lbl_font
        '
        Me.lbl_font.AutoSize = True
        Me.lbl_font.Font = New System.Drawing.Font("Comic Sans MS", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_font.Location = New System.Drawing.Point(97, 374)
        Me.lbl_font.Name = "lbl_font"
        Me.lbl_font.Size = New System.Drawing.Size(16, 20)
        Me.lbl_font.TabIndex = 2
        Me.lbl_font.Text = "1"
        Me.lbl_font.Visible = False
        '
        'il_takt
        '
        Me.il_takt.ImageStream = CType(resources.GetObject("il_takt.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_takt.TransparentColor = System.Drawing.Color.White
        Me.il_takt.Images.SetKeyName(0, "4.bmp")
        Me.il_takt.Images.SetKeyName(1, "tempo.bmp")
        '
        'il_parts
        '
        Me.il_parts.ImageStream = CType(resources.GetObject("il_parts.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_parts.TransparentColor = System.Drawing.Color.White
        Me.il_parts.Images.SetKeyName(0, "")
        Me.il_parts.Images.SetKeyName(1, "vierterP.bmp")
        Me.il_parts.Images.SetKeyName(2, "achtelPause_NEU.bmp")
        Me.il_parts.Images.SetKeyName(3, "SechszehlerPause_NEU.bmp")
        Me.il_parts.Images.SetKeyName(4, "flagge.bmp")
        Me.il_parts.Images.SetKeyName(5, "Doppelflagge_NEU.bmp")
        Me.il_parts.Images.SetKeyName(6, "flam.bmp")
        '
        'lbl_title
        '
        Me.lbl_title.AutoSize = True
        Me.lbl_title.Font = New System.Drawing.Font("Kristen ITC", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_title.Location = New System.Drawing.Point(299, 339)
        Me.lbl_title.Name = "lbl_title"
        Me.lbl_title.Size = New System.Drawing.Size(185, 29)
        Me.lbl_title.TabIndex = 3
        Me.lbl_title.Text = "American Idiot"
        Me.lbl_title.Visible = False
        '
        'lbl_tempo
        '
        Me.lbl_tempo.AutoSize = True
        Me.lbl_tempo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_tempo.Location = New System.Drawing.Point(435, 383)
        Me.lbl_tempo.Name = "lbl_tempo"
        Me.lbl_tempo.Size = New System.Drawing.Size(25, 14)
        Me.lbl_tempo.TabIndex = 4
        Me.lbl_tempo.Text = "116"
        Me.lbl_tempo.Visible = False
        '
        'lbl_info
        '
        Me.lbl_info.AutoSize = True
        Me.lbl_info.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_info.Location = New System.Drawing.Point(119, 378)
        Me.lbl_info.Name = "lbl_info"
        Me.lbl_info.Size = New System.Drawing.Size(96, 15)
        Me.lbl_info.TabIndex = 5
        Me.lbl_info.Text = "Drummer: Grohl"
        Me.lbl_info.Visible = False
        '
        'lbl_artist
        '
        Me.lbl_artist.AutoSize = True
        Me.lbl_artist.Font = New System.Drawing.Font("Kristen ITC", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_artist.Location = New System.Drawing.Point(349, 367)
        Me.lbl_artist.Name = "lbl_artist"
        Me.lbl_artist.Size = New System.Drawing.Size(76, 18)
        Me.lbl_artist.TabIndex = 6
        Me.lbl_artist.Text = "Green Day"
        Me.lbl_artist.Visible = False
        '
        'lbl_ka
        '
        Me.lbl_ka.AutoSize = True
        Me.lbl_ka.Location = New System.Drawing.Point(245, 383)
        Me.lbl_ka.Name = "lbl_ka"
        Me.lbl_ka.Size = New System.Drawing.Size(13, 13)
        Me.lbl_ka.TabIndex = 7
        Me.lbl_ka.Text = "?"
        Me.lbl_ka.Visible = False
        '
        'ppd_main
        '
        Me.ppd_main.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.ppd_main.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.ppd_main.ClientSize = New System.Drawing.Size(400, 300)
        Me.ppd_main.Document = Me.pdoc_main
        Me.ppd_main.Enabled = True
        Me.ppd_main.Icon = CType(resources.GetObject("ppd_main.Icon"), System.Drawing.Icon)
        Me.ppd_main.Name = "PrintPreviewDialog1"
        Me.ppd_main.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txt_tab, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(607, 409)
        Me.TableLayoutPanel1.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.wb_update)
        Me.Panel1.Controls.Add(Me.cmd_preview)
        Me.Panel1.Controls.Add(Me.cmd_settings)
        Me.Panel1.Controls.Add(Me.lbl_multi)
        Me.Panel1.Controls.Add(Me.lbl_sel)
        Me.Panel1.Controls.Add(Me.cmd_convert)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 377)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(601, 29)
        Me.Panel1.TabIndex = 10
        '
        'wb_update
        '
        Me.wb_update.Location = New System.Drawing.Point(311, 3)
        Me.wb_update.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wb_update.Name = "wb_update"
        Me.wb_update.Size = New System.Drawing.Size(96, 22)
        Me.wb_update.TabIndex = 7
        Me.wb_update.Visible = False
        '
        'cmd_preview
        '
        Me.cmd_preview.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_preview.Location = New System.Drawing.Point(438, 2)
        Me.cmd_preview.Name = "cmd_preview"
        Me.cmd_preview.Size = New System.Drawing.Size(75, 23)
        Me.cmd_preview.TabIndex = 6
        Me.cmd_preview.Text = "Preview"
        Me.cmd_preview.UseVisualStyleBackColor = True
        '
        'cmd_settings
        '
        Me.cmd_settings.Location = New System.Drawing.Point(5, 2)
        Me.cmd_settings.Margin = New System.Windows.Forms.Padding(5)
        Me.cmd_settings.Name = "cmd_settings"
        Me.cmd_settings.Size = New System.Drawing.Size(75, 23)
        Me.cmd_settings.TabIndex = 5
        Me.cmd_settings.Text = "Options"
        Me.cmd_settings.UseVisualStyleBackColor = True
        Me.cmd_settings.Visible = False
        '
        'lbl_multi
        '
        Me.lbl_multi.AutoSize = True
        Me.lbl_multi.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_multi.Location = New System.Drawing.Point(145, 5)
        Me.lbl_multi.Name = "lbl_multi"
        Me.lbl_multi.Size = New System.Drawing.Size(27, 19)
        Me.lbl_multi.TabIndex = 4
        Me.lbl_multi.Text = "8x"
        Me.lbl_multi.Visible = False
        '
        'lbl_sel
        '
        Me.lbl_sel.Location = New System.Drawing.Point(204, 3)
        Me.lbl_sel.Name = "lbl_sel"
        Me.lbl_sel.Size = New System.Drawing.Size(75, 23)
        Me.lbl_sel.TabIndex = 3
        Me.lbl_sel.Text = "Select All"
        Me.lbl_sel.UseVisualStyleBackColor = True
        Me.lbl_sel.Visible = False
        '
        'cmd_convert
        '
        Me.cmd_convert.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_convert.Location = New System.Drawing.Point(521, 2)
        Me.cmd_convert.Margin = New System.Windows.Forms.Padding(5)
        Me.cmd_convert.Name = "cmd_convert"
        Me.cmd_convert.Size = New System.Drawing.Size(75, 23)
        Me.cmd_convert.TabIndex = 2
        Me.cmd_convert.Text = "Print"
        Me.cmd_convert.UseVisualStyleBackColor = True
        '
        'txt_tab
        '
        Me.txt_tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt_tab.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_tab.Location = New System.Drawing.Point(3, 3)
        Me.txt_tab.Multiline = True
        Me.txt_tab.Name = "txt_tab"
        Me.txt_tab.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_tab.Size = New System.Drawing.Size(601, 368)
        Me.txt_tab.TabIndex = 9
        Me.txt_tab.WordWrap = False
        '
        'frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(607, 409)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.lbl_ka)
        Me.Controls.Add(Me.lbl_artist)
        Me.Controls.Add(Me.lbl_info)
        Me.Controls.Add(Me.lbl_tempo)
        Me.Controls.Add(Me.lbl_title)
        Me.Controls.Add(Me.lbl_font)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(265, 130)
        Me.Name = "frm_main"
        Me.Text = "Drum Tab Printer"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pdoc_main As System.Drawing.Printing.PrintDocument
    Friend WithEvents pd_main As System.Windows.Forms.PrintDialog
    Friend WithEvents lbl_font As System.Windows.Forms.Label
    Friend WithEvents il_takt As System.Windows.Forms.ImageList
    Friend WithEvents il_parts As System.Windows.Forms.ImageList
    Friend WithEvents lbl_title As System.Windows.Forms.Label
    Friend WithEvents lbl_tempo As System.Windows.Forms.Label
    Friend WithEvents lbl_info As System.Windows.Forms.Label
    Friend WithEvents lbl_artist As System.Windows.Forms.Label
    Friend WithEvents lbl_ka As System.Windows.Forms.Label
    Friend WithEvents ppd_main As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmd_preview As System.Windows.Forms.Button
    Friend WithEvents cmd_settings As System.Windows.Forms.Button
    Friend WithEvents lbl_multi As System.Windows.Forms.Label
    Friend WithEvents lbl_sel As System.Windows.Forms.Button
    Friend WithEvents cmd_convert As System.Windows.Forms.Button
    Friend WithEvents txt_tab As System.Windows.Forms.TextBox
    Friend WithEvents wb_update As System.Windows.Forms.WebBrowser

End Class
