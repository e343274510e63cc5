Partial Public Class frmReminderPopWindow

    Friend WithEvents lblTip As System.Windows.Forms.Label
    Friend WithEvents llOK As System.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTip = New System.Windows.Forms.Label()
        Me.llOK = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'lblTip
        '
        Me.lblTip.BackColor = System.Drawing.Color.Transparent
        Me.lblTip.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.lblTip.ForeColor = System.Drawing.Color.Chocolate
        Me.lblTip.Location = New System.Drawing.Point(14, 44)
        Me.lblTip.Name = "lblTip"
        Me.lblTip.Size = New System.Drawing.Size(208, 44)
        Me.lblTip.TabIndex = 11
        Me.lblTip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'llOK
        '
        Me.llOK.BackColor = System.Drawing.Color.Transparent
        Me.llOK.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.llOK.LinkColor = System.Drawing.SystemColors.ControlText
        Me.llOK.Location = New System.Drawing.Point(134, 96)
        Me.llOK.Name = "llOK"
        Me.llOK.Size = New System.Drawing.Size(74, 30)
        Me.llOK.TabIndex = 16
        Me.llOK.TabStop = True
        Me.llOK.Text = "I Known"
        Me.llOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmReminderPopWindow
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.BackColor2 = System.Drawing.Color.White
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.CaptionText = "Reminder"
        Me.ClientSize = New System.Drawing.Size(243, 134)
        Me.Controls.Add(Me.llOK)
        Me.Controls.Add(Me.lblTip)
        Me.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(134, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(102, Byte), Integer), CType(CType(114, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.Name = "frmReminderPopWindow"
        Me.Style = DevComponents.DotNetBar.eBallonStyle.Alert
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

End Class
