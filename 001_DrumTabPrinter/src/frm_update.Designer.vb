<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_update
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_update))
        Me.cmd_later = New System.Windows.Forms.Button()
        Me.cmd_now = New System.Windows.Forms.Button()
        Me.lbl_message = New System.Windows.Forms.Label()
        Me.lbl_your = New System.Windows.Forms.Label()
        Me.lbl_actual = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmd_later
        '
        Me.cmd_later.Location = New System.Drawing.Point(12, 68)
        Me.cmd_later.Name = "cmd_later"
        Me.cmd_later.Size = New System.Drawing.Size(86, 23)
        Me.cmd_later.TabIndex = 0
        Me.cmd_later.Text = "Update Later"
        Me.cmd_later.UseVisualStyleBackColor = True
        '
        'cmd_now
        '
        Me.cmd_now.Location = New System.Drawing.Point(220, 68)
        Me.cmd_now.Name = "cmd_now"
        Me.cmd_now.Size = New System.Drawing.Size(86, 23)
        Me.cmd_now.TabIndex = 1
        Me.cmd_now.Text = "Update Now"
        Me.cmd_now.UseVisualStyleBackColor = True
        '
        'lbl_message
        '
        Me.lbl_message.AutoSize = True
        Me.lbl_message.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_message.ForeColor = System.Drawing.Color.DarkGreen
        Me.lbl_message.Location = New System.Drawing.Point(12, 9)
        Me.lbl_message.Name = "lbl_message"
        Me.lbl_message.Size = New System.Drawing.Size(293, 16)
        Me.lbl_message.TabIndex = 2
        Me.lbl_message.Text = "There is an update avaible for Drum Tab Printer."
        '
        'lbl_your
        '
        Me.lbl_your.AutoSize = True
        Me.lbl_your.Location = New System.Drawing.Point(29, 29)
        Me.lbl_your.Name = "lbl_your"
        Me.lbl_your.Size = New System.Drawing.Size(96, 13)
        Me.lbl_your.TabIndex = 3
        Me.lbl_your.Text = "Your version: 1.0.0"
        '
        'lbl_actual
        '
        Me.lbl_actual.AutoSize = True
        Me.lbl_actual.Location = New System.Drawing.Point(21, 42)
        Me.lbl_actual.Name = "lbl_actual"
        Me.lbl_actual.Size = New System.Drawing.Size(104, 13)
        Me.lbl_actual.TabIndex = 4
        Me.lbl_actual.Text = "Actual version: 1.0.2"
        '
        'frm_update
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.ClientSize = New System.Drawing.Size(318, 104)
        Me.Controls.Add(Me.lbl_actual)
        Me.Controls.Add(Me.lbl_your)
        Me.Controls.Add(Me.lbl_message)
        Me.Controls.Add(Me.cmd_now)
        Me.Controls.Add(Me.cmd_later)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_update"
        Me.Text = "Update avaible"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmd_later As System.Windows.Forms.Button
    Friend WithEvents cmd_now As System.Windows.Forms.Button
    Friend WithEvents lbl_message As System.Windows.Forms.Label
    Friend WithEvents lbl_your As System.Windows.Forms.Label
    Friend WithEvents lbl_actual As System.Windows.Forms.Label
End Class
