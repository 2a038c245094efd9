''' <summary>
''' The operator's work dialog: a single-line heading, upper, lower and bottom rich-text panes on a
''' background panel, and Continue (OK) / Cancel (Cancel) buttons. The text setters may be called from
''' another thread than the dialog's own (the permanent display runs on its own thread).
''' </summary>
Public Class LEXdlg_Work_dialog

    Protected maestroMaster As Maestro

    ''' <summary>The lines that make up the lower pane, in the order they are shown.</summary>
    Public RTFFormattedLinesForLowerPanel As New List(Of String)

    Public Sub New(ByVal maestroMaster As Maestro)
        InitializeComponent()
        Me.maestroMaster = maestroMaster
    End Sub

    ''' <summary>Runs the action on the dialog's own thread.</summary>
    Private Sub OnDialogThread(ByVal action As MethodInvoker)
        If Me.InvokeRequired Then
            Me.Invoke(action)
        Else
            action()
        End If
    End Sub

    Public Property ContinueButtonVisibility() As Boolean
        Get
            Return LEXbtn_workdialog_Continue.Visible
        End Get
        Set(ByVal value As Boolean)
            OnDialogThread(Sub() LEXbtn_workdialog_Continue.Visible = value)
        End Set
    End Property

    Public Property CancelButtonVisibility() As Boolean
        Get
            Return LEXbtn_workdialog_Cancel.Visible
        End Get
        Set(ByVal value As Boolean)
            OnDialogThread(Sub() LEXbtn_workdialog_Cancel.Visible = value)
        End Set
    End Property

    Public Property ContinueButtonText() As String
        Get
            Return LEXbtn_workdialog_Continue.Text
        End Get
        Set(ByVal value As String)
            OnDialogThread(Sub() LEXbtn_workdialog_Continue.Text = value)
        End Set
    End Property

    Public Property CancelButtonText() As String
        Get
            Return LEXbtn_workdialog_Cancel.Text
        End Get
        Set(ByVal value As String)
            OnDialogThread(Sub() LEXbtn_workdialog_Cancel.Text = value)
        End Set
    End Property

    Public Property PanelSingleLineText() As String
        Get
            Return LEXlbl_workDlg_SingleLine.Text
        End Get
        Set(ByVal value As String)
            OnDialogThread(Sub() LEXlbl_workDlg_SingleLine.Text = value)
        End Set
    End Property

    Public Sub SetTextOfLowerRTFBox(ByVal rtfText As String)
        OnDialogThread(Sub() LEXrtb_workDlg_Textpane_Lower.Rtf = rtfText)
    End Sub

    Public Sub SetTextOfBottomRTFBox(ByVal rtfText As String)
        OnDialogThread(Sub() LEXrtb_workDlg_Textpane_Bottom.Rtf = rtfText)
    End Sub

End Class
