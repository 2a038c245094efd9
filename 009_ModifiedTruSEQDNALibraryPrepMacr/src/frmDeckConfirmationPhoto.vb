''' <summary>
''' Shows a photo of the whole deck for the current major step so the operator can confirm the
''' layout before continuing. The constructor loads the image once, after the designer controls
''' exist. OK only closes the form, while Cancel first sets g_ApplicationAborted to True. Closing
''' the form detaches and disposes the loaded image. Failures are shown in a message box and also
''' raised through _maestro with code -9999.
''' </summary>
Public Class frmDeckConfirmationPhoto

#Region "Constants"
    'Set this to the title string to be used for any error messages that are raised by this form.
    Private Const DECKLAYOUT_ERROR_TITLE As String = "Application Deck Layout Confirmation Error"
#End Region

    'Load the photo into the PictureBox
    Public Sub LoadPhoto()
        Try
            Dim f As String

            ' Builds the path from the common application data folder, g_DeckLayoutFolder,
            ' g_MajorStep and the base name EntireDeckPhoto, with no extension yet.
            f = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), _maestro.GetGlobalVariableValue("g_DeckLayoutFolder"))
            f = IO.Path.Combine(f, _maestro.GetGlobalVariableValue("g_MajorStep"))
            f = IO.Path.Combine(f, "EntireDeckPhoto")
            ' A .png wins over a .jpg when both exist. If neither exists, f keeps no extension, so
            ' the next check fails for an ordinary layout and the picture box stays empty.
            If IO.File.Exists(f & ".png") Then f = f & ".png" Else If IO.File.Exists(f & ".jpg") Then f = f & ".jpg"
            If IO.File.Exists(f) Then
                ' Image.FromFile keeps the file locked until the image is disposed, which the
                ' FormClosed handler does.
                Dim img As Image = Image.FromFile(f)
                PictureBox1.Image = img
            End If

        Catch ex As Exception
            MessageBox.Show(Me, "Error in frmDeckConfirmationPhoto.LoadPhoto: " & ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "NOTE: When given the opportunity, Stop Execution of the application and call Northwind Service.", DECKLAYOUT_ERROR_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _maestro.RaiseErrorFromVSTA(-9999, "frmDeckConfirmationPhoto.LoadPhoto", ex.Message & Chr(13) & Chr(10) & "NOTE: Please Stop Execution of the application and call Northwind Service.")
        End Try

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Me.Hide()
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(Me, "Error in frmDeckConfirmationPhoto.cmdOK_Click: " & ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "NOTE: When given the opportunity, Stop Execution of the application and call Northwind Service.", DECKLAYOUT_ERROR_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            _maestro.RaiseErrorFromVSTA(-9999, "frmDeckConfirmationPhoto.cmdOK_Click", ex.Message & Chr(13) & Chr(10) & "NOTE: Please Stop Execution of the application and call Northwind Service.")
        End Try

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Dim ex As Exception

        Try
            _maestro.SetGlobalVariableValue("g_ApplicationAborted", True)
            Me.Hide()
            Me.Close()
        Catch ex
            ' Retries the abort flag and ignores a second failure, so Cancel still reports the
            ' error and closes the form.
            Try
                _maestro.SetGlobalVariableValue("g_ApplicationAborted", True)
            Catch
            End Try
            _maestro.RaiseErrorFromVSTA(-9999, "Deck Layout Confirmation Form", "Unable to write to global variables:  g_NumberOfColumnsToProcess or g_IsAdapterPreBroadcast")
            Me.Hide()
            Me.Close()
        End Try

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        LoadPhoto()

    End Sub

    Private Sub frmDeckConfirmationPhoto_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the control's reference before disposing, so the PictureBox never holds a
        ' disposed image.
        If PictureBox1.Image IsNot Nothing Then
            Dim img As Image = PictureBox1.Image
            PictureBox1.Image = Nothing
            img.Dispose()
        End If
    End Sub

End Class
