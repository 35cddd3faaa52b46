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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_main))
        Me.pb_main = New System.Windows.Forms.ProgressBar
        Me.lbl_main = New System.Windows.Forms.Label
        Me.wb_main = New System.Windows.Forms.WebBrowser
        Me.tim_close = New System.Windows.Forms.Timer(Me.components)
        Me.Button1 = New System.Windows.Forms.Button
        Me.rtp_notes = New System.Windows.Forms.RichTextBox
        Me.lbl_version = New System.Windows.Forms.Label
        Me.lbl_text = New System.Windows.Forms.Label
        Me.cb_close = New System.Windows.Forms.CheckBox
        Me.cmd_close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'pb_main
        '
        Me.pb_main.Location = New System.Drawing.Point(12, 25)
        Me.pb_main.Name = "pb_main"
        Me.pb_main.Size = New System.Drawing.Size(360, 23)
        Me.pb_main.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pb_main.TabIndex = 0
        '
        'lbl_main
        '
        Me.lbl_main.AutoSize = True
        Me.lbl_main.Location = New System.Drawing.Point(12, 9)
        Me.lbl_main.Name = "lbl_main"
        Me.lbl_main.Size = New System.Drawing.Size(62, 13)
        Me.lbl_main.TabIndex = 1
        Me.lbl_main.Text = "Updating...."
        '
        'wb_main
        '
        Me.wb_main.Location = New System.Drawing.Point(146, 327)
        Me.wb_main.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wb_main.Name = "wb_main"
        Me.wb_main.Size = New System.Drawing.Size(94, 161)
        Me.wb_main.TabIndex = 2
        '
        'tim_close
        '
        Me.tim_close.Interval = 10000
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(184, 361)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'rtp_notes
        '
        Me.rtp_notes.BackColor = System.Drawing.SystemColors.Window
        Me.rtp_notes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtp_notes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtp_notes.ForeColor = System.Drawing.Color.Silver
        Me.rtp_notes.Location = New System.Drawing.Point(15, 61)
        Me.rtp_notes.Name = "rtp_notes"
        Me.rtp_notes.Size = New System.Drawing.Size(353, 182)
        Me.rtp_notes.TabIndex = 4
        Me.rtp_notes.Text = "No data avaible..."
        '
        'lbl_version
        '
        Me.lbl_version.AutoSize = True
        Me.lbl_version.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_version.Location = New System.Drawing.Point(181, 308)
        Me.lbl_version.Name = "lbl_version"
        Me.lbl_version.Size = New System.Drawing.Size(37, 16)
        Me.lbl_version.TabIndex = 5
        Me.lbl_version.Text = "1.0.1"
        Me.lbl_version.Visible = False
        '
        'lbl_text
        '
        Me.lbl_text.AutoSize = True
        Me.lbl_text.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_text.Location = New System.Drawing.Point(173, 299)
        Me.lbl_text.Name = "lbl_text"
        Me.lbl_text.Size = New System.Drawing.Size(86, 16)
        Me.lbl_text.TabIndex = 6
        Me.lbl_text.Text = "- Blahblafalha"
        Me.lbl_text.Visible = False
        '
        'cb_close
        '
        Me.cb_close.AutoSize = True
        Me.cb_close.Location = New System.Drawing.Point(15, 253)
        Me.cb_close.Name = "cb_close"
        Me.cb_close.Size = New System.Drawing.Size(229, 17)
        Me.cb_close.TabIndex = 7
        Me.cb_close.Text = "Close this window when update completes."
        Me.cb_close.UseVisualStyleBackColor = True
        '
        'cmd_close
        '
        Me.cmd_close.Location = New System.Drawing.Point(296, 249)
        Me.cmd_close.Name = "cmd_close"
        Me.cmd_close.Size = New System.Drawing.Size(75, 23)
        Me.cmd_close.TabIndex = 8
        Me.cmd_close.Text = "Close"
        Me.cmd_close.UseVisualStyleBackColor = True
        '
        'frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(383, 282)
        Me.Controls.Add(Me.cmd_close)
        Me.Controls.Add(Me.cb_close)
        Me.Controls.Add(Me.lbl_text)
        Me.Controls.Add(Me.lbl_version)
        Me.Controls.Add(Me.rtp_notes)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.wb_main)
        Me.Controls.Add(Me.lbl_main)
        Me.Controls.Add(Me.pb_main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_main"
        Me.ShowIcon = False
        Me.Text = "Updating..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb_main As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_main As System.Windows.Forms.Label
    Friend WithEvents wb_main As System.Windows.Forms.WebBrowser
    Friend WithEvents tim_close As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents rtp_notes As System.Windows.Forms.RichTextBox
    Friend WithEvents lbl_version As System.Windows.Forms.Label
    Friend WithEvents lbl_text As System.Windows.Forms.Label
    Friend WithEvents cb_close As System.Windows.Forms.CheckBox
    Friend WithEvents cmd_close As System.Windows.Forms.Button

End Class
