<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeckConfirmationPhoto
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblDeckVerification = New System.Windows.Forms.Label()
        Me.lblPleaseConfirm = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Location = New System.Drawing.Point(76, 104)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(979, 672)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.Color.Transparent
        Me.cmdCancel.BackgroundImage = My.Resources.Resources.cancel_btn
        Me.cmdCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdCancel.FlatAppearance.BorderSize = 0
        Me.cmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdCancel.Image = My.Resources.Resources.cancel_btn1
        Me.cmdCancel.Location = New System.Drawing.Point(577, 790)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(93, 50)
        Me.cmdCancel.TabIndex = 73
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.Color.Transparent
        Me.cmdOK.BackgroundImage = My.Resources.Resources.ok_btn
        Me.cmdOK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmdOK.FlatAppearance.BorderSize = 0
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdOK.Image = My.Resources.Resources.ok_btn1
        Me.cmdOK.Location = New System.Drawing.Point(462, 790)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(89, 50)
        Me.cmdOK.TabIndex = 72
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblDeckVerification
        '
        Me.lblDeckVerification.AutoSize = True
        Me.lblDeckVerification.BackColor = System.Drawing.Color.Transparent
        Me.lblDeckVerification.Font = New System.Drawing.Font("Segoe UI", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeckVerification.ForeColor = System.Drawing.Color.White
        Me.lblDeckVerification.Location = New System.Drawing.Point(384, 24)
        Me.lblDeckVerification.Name = "lblDeckVerification"
        Me.lblDeckVerification.Size = New System.Drawing.Size(353, 40)
        Me.lblDeckVerification.TabIndex = 78
        Me.lblDeckVerification.Text = "Deck Layout Verification"
        Me.lblDeckVerification.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPleaseConfirm
        '
        Me.lblPleaseConfirm.AutoSize = True
        Me.lblPleaseConfirm.BackColor = System.Drawing.Color.Transparent
        Me.lblPleaseConfirm.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPleaseConfirm.ForeColor = System.Drawing.Color.White
        Me.lblPleaseConfirm.Location = New System.Drawing.Point(243, 65)
        Me.lblPleaseConfirm.Name = "lblPleaseConfirm"
        Me.lblPleaseConfirm.Size = New System.Drawing.Size(656, 32)
        Me.lblPleaseConfirm.TabIndex = 79
        Me.lblPleaseConfirm.Text = "Please confirm that your layout is as it appears in the photo."
        Me.lblPleaseConfirm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmDeckConfirmationPhoto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.NGS_Main_BG
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1129, 859)
        Me.Controls.Add(Me.lblPleaseConfirm)
        Me.Controls.Add(Me.lblDeckVerification)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.Name = "frmDeckConfirmationPhoto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Deck Confirmation"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblDeckVerification As System.Windows.Forms.Label
    Friend WithEvents lblPleaseConfirm As System.Windows.Forms.Label
End Class
