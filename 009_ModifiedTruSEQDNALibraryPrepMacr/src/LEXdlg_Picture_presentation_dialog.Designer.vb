Partial Class LEXdlg_Picture_presentation_dialog

    Inherits LEXdlg_Work_dialog

#Region "Dispose and Designer"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "Components"

    Private components As System.ComponentModel.IContainer

    Friend WithEvents LEXbtn_PictPresDialog_Next As System.Windows.Forms.Button
    Friend WithEvents LEXbtn_PictPresDialog_Previous As System.Windows.Forms.Button
    Friend WithEvents LEXpcb_PictPresDialog_Image As System.Windows.Forms.PictureBox
    Friend WithEvents LEXlbl_PictPresDialog_LocationLabel As System.Windows.Forms.Label
    Friend WithEvents LEXlbl_PictPresDialog_Description As System.Windows.Forms.Label
    Friend WithEvents LEXlbl_PictPresDialog_Label As System.Windows.Forms.Label
    Friend WithEvents LEXlbl_PictPresDialog_Title As System.Windows.Forms.Label
    Friend LEXbtn_PictPresDialog_LocationButton(,) As Windows.Forms.Button = New Windows.Forms.Button(4, 6) {}

#End Region

End Class
