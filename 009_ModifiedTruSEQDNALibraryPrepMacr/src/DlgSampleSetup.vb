''' <summary>
''' Dialog that, when OK is pressed, records whether the pre-broadcast adapters radio button is
''' checked. It then closes with DialogResult OK, while Cancel closes with DialogResult Cancel.
''' After the dialog closes, callers read IsPreBroadcastAdapters and SampleColumn to get the
''' choices.
''' </summary>
Public Class DlgSampleSetup

    Private m_SampleColumn As Integer
    Private m_IsPreBroadcastAdapters As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Try
            If rdbAdaptersPreBroadCasted.Checked = True Then
                m_IsPreBroadcastAdapters = True
            Else
                m_IsPreBroadcastAdapters = False
            End If
        Catch ex As Exception
            MessageBox.Show("Please enter a value between 1 - 12 into the text box", "Enter Sample Column", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property SampleColumn() As Integer
        Get
            Return m_SampleColumn
        End Get
    End Property

    Public ReadOnly Property IsPreBroadcastAdapters() As Boolean
        Get
            Return m_IsPreBroadcastAdapters
        End Get
    End Property

End Class
