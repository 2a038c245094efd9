''' <summary>
''' The start dialog of a phase: its name, the release, and Continue (OK) / Cancel (Cancel).
''' </summary>
Public Class LEXdlg_Initial_dialog
    Inherits Form

    ''' <summary>
    ''' The phase name passed to the constructor appears here in large, bold, centred text.
    ''' lbl_ReleaseID is created with no text, so any release text has to be assigned to it after
    ''' construction.
    ''' </summary>
    Friend WithEvents lbl_Phase As Label
    Friend WithEvents lbl_ReleaseID As Label
    Friend WithEvents btn_Continue As Button
    Friend WithEvents btn_Cancel As Button

    Public Sub New(ByVal phaseName As String)
        lbl_Phase = New Label With {.Name = "lbl_Phase", .Text = phaseName, .Location = New System.Drawing.Point(12, 20), .Size = New System.Drawing.Size(376, 40), _
                                    .Font = New System.Drawing.Font("Calibri", 18.0!, System.Drawing.FontStyle.Bold), .TextAlign = System.Drawing.ContentAlignment.MiddleCenter}
        lbl_ReleaseID = New Label With {.Name = "lbl_ReleaseID", .Location = New System.Drawing.Point(12, 70), .Size = New System.Drawing.Size(376, 20), _
                                        .TextAlign = System.Drawing.ContentAlignment.MiddleCenter}
        ' Continue and Cancel carry DialogResult OK and Cancel. Pressing either one closes a
        ' modally shown dialog with that result, so no click handlers are needed.
        btn_Continue = New Button With {.Name = "btn_Continue", .Text = "Continue", .DialogResult = DialogResult.OK, .Location = New System.Drawing.Point(192, 110), .Size = New System.Drawing.Size(95, 30)}
        btn_Cancel = New Button With {.Name = "btn_Cancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New System.Drawing.Point(293, 110), .Size = New System.Drawing.Size(95, 30)}
        Me.Controls.AddRange(New Control() {lbl_Phase, lbl_ReleaseID, btn_Continue, btn_Cancel})
        ' Enter triggers Continue and Esc triggers Cancel, so the keyboard gives the same results
        ' as the buttons.
        Me.AcceptButton = btn_Continue
        Me.CancelButton = btn_Cancel
        Me.ClientSize = New System.Drawing.Size(400, 152)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LEXdlg_Initial_dialog"
        Me.StartPosition = FormStartPosition.CenterScreen
        ' The title bar repeats the phase name, so the same text appears in the caption and in the
        ' heading.
        Me.Text = phaseName
    End Sub

End Class

''' <summary>
''' A confirmation dialog; the add-in keeps a field of this type and shows its confirmations through
''' LEXdlg_Work_dialog.
''' </summary>
Public Class LEXdlg_Confirmation_dialog
    Inherits Form
End Class
