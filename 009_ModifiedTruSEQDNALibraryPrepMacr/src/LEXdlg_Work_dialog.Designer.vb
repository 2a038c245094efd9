<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LEXdlg_Work_dialog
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.IHpnl_bgpanel = New System.Windows.Forms.Panel()
        Me.LEXlbl_workDlg_SingleLine = New System.Windows.Forms.Label()
        Me.LEXrtb_workDlg_Textpane_Upper = New System.Windows.Forms.RichTextBox()
        Me.LEXrtb_workDlg_Textpane_Lower = New System.Windows.Forms.RichTextBox()
        Me.LEXrtb_workDlg_Textpane_Bottom = New System.Windows.Forms.RichTextBox()
        Me.LEXbtn_workdialog_Continue = New System.Windows.Forms.Button()
        Me.LEXbtn_workdialog_Cancel = New System.Windows.Forms.Button()
        Me.IHpnl_bgpanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'IHpnl_bgpanel
        '
        Me.IHpnl_bgpanel.BackColor = System.Drawing.Color.White
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXlbl_workDlg_SingleLine)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXrtb_workDlg_Textpane_Upper)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXrtb_workDlg_Textpane_Lower)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXrtb_workDlg_Textpane_Bottom)
        Me.IHpnl_bgpanel.Location = New System.Drawing.Point(12, 12)
        Me.IHpnl_bgpanel.Name = "IHpnl_bgpanel"
        Me.IHpnl_bgpanel.Size = New System.Drawing.Size(776, 580)
        Me.IHpnl_bgpanel.TabIndex = 0
        '
        'LEXlbl_workDlg_SingleLine
        '
        Me.LEXlbl_workDlg_SingleLine.Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold)
        Me.LEXlbl_workDlg_SingleLine.Location = New System.Drawing.Point(0, 10)
        Me.LEXlbl_workDlg_SingleLine.Name = "LEXlbl_workDlg_SingleLine"
        Me.LEXlbl_workDlg_SingleLine.Size = New System.Drawing.Size(776, 40)
        Me.LEXlbl_workDlg_SingleLine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LEXrtb_workDlg_Textpane_Upper
        '
        Me.LEXrtb_workDlg_Textpane_Upper.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LEXrtb_workDlg_Textpane_Upper.Location = New System.Drawing.Point(0, 55)
        Me.LEXrtb_workDlg_Textpane_Upper.Name = "LEXrtb_workDlg_Textpane_Upper"
        Me.LEXrtb_workDlg_Textpane_Upper.ReadOnly = True
        Me.LEXrtb_workDlg_Textpane_Upper.Size = New System.Drawing.Size(776, 60)
        '
        'LEXrtb_workDlg_Textpane_Lower
        '
        Me.LEXrtb_workDlg_Textpane_Lower.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LEXrtb_workDlg_Textpane_Lower.Location = New System.Drawing.Point(0, 120)
        Me.LEXrtb_workDlg_Textpane_Lower.Name = "LEXrtb_workDlg_Textpane_Lower"
        Me.LEXrtb_workDlg_Textpane_Lower.ReadOnly = True
        Me.LEXrtb_workDlg_Textpane_Lower.Size = New System.Drawing.Size(776, 380)
        '
        'LEXrtb_workDlg_Textpane_Bottom
        '
        Me.LEXrtb_workDlg_Textpane_Bottom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LEXrtb_workDlg_Textpane_Bottom.Location = New System.Drawing.Point(0, 540)
        Me.LEXrtb_workDlg_Textpane_Bottom.Name = "LEXrtb_workDlg_Textpane_Bottom"
        Me.LEXrtb_workDlg_Textpane_Bottom.ReadOnly = True
        Me.LEXrtb_workDlg_Textpane_Bottom.Size = New System.Drawing.Size(776, 40)
        '
        'LEXbtn_workdialog_Continue
        '
        Me.LEXbtn_workdialog_Continue.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.LEXbtn_workdialog_Continue.Font = New System.Drawing.Font("Calibri", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LEXbtn_workdialog_Continue.Location = New System.Drawing.Point(562, 603)
        Me.LEXbtn_workdialog_Continue.Name = "LEXbtn_workdialog_Continue"
        Me.LEXbtn_workdialog_Continue.Size = New System.Drawing.Size(110, 45)
        Me.LEXbtn_workdialog_Continue.TabIndex = 1
        Me.LEXbtn_workdialog_Continue.Text = "Continue"
        '
        'LEXbtn_workdialog_Cancel
        '
        Me.LEXbtn_workdialog_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.LEXbtn_workdialog_Cancel.Font = New System.Drawing.Font("Calibri", 11.0!, System.Drawing.FontStyle.Bold)
        Me.LEXbtn_workdialog_Cancel.Location = New System.Drawing.Point(678, 603)
        Me.LEXbtn_workdialog_Cancel.Name = "LEXbtn_workdialog_Cancel"
        Me.LEXbtn_workdialog_Cancel.Size = New System.Drawing.Size(110, 45)
        Me.LEXbtn_workdialog_Cancel.TabIndex = 2
        Me.LEXbtn_workdialog_Cancel.Text = "Cancel"
        '
        'LEXdlg_Work_dialog
        '
        Me.AcceptButton = Me.LEXbtn_workdialog_Continue
        Me.CancelButton = Me.LEXbtn_workdialog_Cancel
        Me.ClientSize = New System.Drawing.Size(800, 660)
        Me.Controls.Add(Me.IHpnl_bgpanel)
        Me.Controls.Add(Me.LEXbtn_workdialog_Continue)
        Me.Controls.Add(Me.LEXbtn_workdialog_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LEXdlg_Work_dialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Work"
        Me.IHpnl_bgpanel.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents IHpnl_bgpanel As System.Windows.Forms.Panel
    Friend WithEvents LEXlbl_workDlg_SingleLine As System.Windows.Forms.Label
    Friend WithEvents LEXrtb_workDlg_Textpane_Upper As System.Windows.Forms.RichTextBox
    Friend WithEvents LEXrtb_workDlg_Textpane_Lower As System.Windows.Forms.RichTextBox
    Friend WithEvents LEXrtb_workDlg_Textpane_Bottom As System.Windows.Forms.RichTextBox
    Friend WithEvents LEXbtn_workdialog_Continue As System.Windows.Forms.Button
    Friend WithEvents LEXbtn_workdialog_Cancel As System.Windows.Forms.Button
End Class
