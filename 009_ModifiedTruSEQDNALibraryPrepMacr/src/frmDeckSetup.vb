''' <summary>
''' The start screen of an application run: its name, and Start or Abort (IsAbort).
''' </summary>
Public Class frmDeckSetup
    Inherits Form

    ''' <summary>
    ''' Starts True, so closing the form any other way than Start (Abort, Esc or the title-bar
    ''' close) reports an abort. Only btnStart_Click clears it.
    ''' </summary>
    Private m_IsAbort As Boolean = True
    Friend WithEvents lblApplication As Label
    Friend WithEvents btnStart As Button
    Friend WithEvents btnAbort As Button

    Public Sub New(ByVal appName As String)
        lblApplication = New Label With {.Name = "lblApplication", .Text = appName, .Location = New Point(12, 20), .Size = New Size(476, 60), _
                                         .Font = New Font("Calibri", 18.0!, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter}
        ' Start and Abort also set DialogResult, so either button ends a modal ShowDialog. Callers
        ' can read either the returned result or IsAbort.
        btnStart = New Button With {.Name = "btnStart", .Text = "Start", .DialogResult = DialogResult.OK, .Location = New Point(292, 100), .Size = New Size(95, 30)}
        btnAbort = New Button With {.Name = "btnAbort", .Text = "Abort", .DialogResult = DialogResult.Cancel, .Location = New Point(393, 100), .Size = New Size(95, 30)}
        Me.Controls.AddRange(New Control() {lblApplication, btnStart, btnAbort})
        Me.AcceptButton = btnStart
        Me.CancelButton = btnAbort
        ' Fixed size, centred, with no maximize or minimize button: the operator can only answer
        ' the dialog or close it.
        Me.ClientSize = New Size(500, 142)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeckSetup"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Deck Setup"
    End Sub

    ''' <summary>
    ''' The Click event fires before the form closes with DialogResult.OK, so IsAbort is already
    ''' False when ShowDialog returns. Enter also reaches this handler, because the AcceptButton
    ''' performs a click.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click
        m_IsAbort = False
    End Sub

    ''' <summary>True unless the operator pressed Start.</summary>
    Public ReadOnly Property IsAbort() As Boolean
        Get
            Return m_IsAbort
        End Get
    End Property

End Class

''' <summary>
''' A setup screen the operator follows before the run: the text and picture of the first page
''' (Text1.txt, Picture1.jpg) of the screen's folder, and Continue or Abort (IsAbort).
''' </summary>
Public Class frmDeckSetupScreen
    Inherits Form

    ''' <summary>
    ''' Follows the same rule as frmDeckSetup: it stays True until Continue is clicked or Enter
    ''' performs that click.
    ''' </summary>
    Private m_IsAbort As Boolean = True
    Friend WithEvents lblText As Label
    Friend WithEvents picScreen As PictureBox
    Friend WithEvents btnContinue As Button
    Friend WithEvents btnAbort As Button

    ''' <summary>
    ''' The title is left empty here and only SetUserScreen sets it. If that method is not called,
    ''' the form shows a blank caption.
    ''' </summary>
    Public Sub New()
        lblText = New Label With {.Name = "lblText", .Location = New Point(12, 12), .Size = New Size(776, 60), .Font = New Font("Calibri", 12.0!)}
        ' Zoom scales the picture to fit the 776 × 420 box while keeping its aspect ratio.
        picScreen = New PictureBox With {.Name = "picScreen", .Location = New Point(12, 80), .Size = New Size(776, 420), .SizeMode = PictureBoxSizeMode.Zoom}
        btnContinue = New Button With {.Name = "btnContinue", .Text = "Continue", .DialogResult = DialogResult.OK, .Location = New Point(592, 512), .Size = New Size(95, 30)}
        btnAbort = New Button With {.Name = "btnAbort", .Text = "Abort", .DialogResult = DialogResult.Cancel, .Location = New Point(693, 512), .Size = New Size(95, 30)}
        Me.Controls.AddRange(New Control() {lblText, picScreen, btnContinue, btnAbort})
        Me.AcceptButton = btnContinue
        Me.CancelButton = btnAbort
        Me.ClientSize = New Size(800, 554)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeckSetupScreen"
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' The folder is screensPath joined with screenName, so "Screens" and "Tips" read
    ''' "Screens\Tips\Text1.txt" and "Screens\Tips\Picture1.jpg". Each file is optional. When one is
    ''' missing, the label or picture keeps whatever it held before, so a second call for another
    ''' screen can leave the earlier text or picture in place.
    ''' </summary>
    Public Sub SetUserScreen(ByVal screenName As String, ByVal screensPath As String, ByVal appName As String)
        Dim folder As String = IO.Path.Combine(screensPath, screenName)
        Me.Text = appName & " - " & screenName
        If IO.File.Exists(IO.Path.Combine(folder, "Text1.txt")) Then lblText.Text = IO.File.ReadAllText(IO.Path.Combine(folder, "Text1.txt"))
        ' Image.FromFile keeps the JPEG file locked for as long as the image object lives.
        If IO.File.Exists(IO.Path.Combine(folder, "Picture1.jpg")) Then picScreen.Image = Image.FromFile(IO.Path.Combine(folder, "Picture1.jpg"))
    End Sub

    Private Sub btnContinue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnContinue.Click
        m_IsAbort = False
    End Sub

    ''' <summary>True unless the operator pressed Continue.</summary>
    Public ReadOnly Property IsAbort() As Boolean
        Get
            Return m_IsAbort
        End Get
    End Property

End Class

''' <summary>
''' The sample information of the plate workbook: plate, rows, columns and samples; OK or Cancel.
''' </summary>
Public Class frmSampleInformation
    Inherits Form

    Friend WithEvents lblInformation As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    ''' <summary>
    ''' The label stacks workbook, plate, rows, columns and samples on five lines separated by
    ''' vbCrLf.
    ''' </summary>
    Public Sub New(ByVal numberOfRows As Integer, ByVal numberOfColumns As Integer, ByVal numberOfSamples As Integer, ByVal workbook As String, ByVal plate As String)
        lblInformation = New Label With {.Name = "lblInformation", .Location = New Point(12, 12), .Font = New Font("Calibri", 11.0!), _
            .Text = "Workbook: " & workbook & vbCrLf & "Plate: " & plate & vbCrLf & "Rows: " & numberOfRows & vbCrLf & "Columns: " & numberOfColumns & vbCrLf & "Samples: " & numberOfSamples}
        ' as tall as its lines need, wrapped at the dialog's width
        lblInformation.Size = New Size(376, lblInformation.GetPreferredSize(New Size(376, 0)).Height)
        ' Layout flows down from the label's measured height. The buttons sit 8 pixels below the
        ' label and the client area ends 12 pixels below the buttons. For example, a label 100
        ' high at top 12 ends at 112, puts the buttons at 120 and makes the client area 162 high.
        btnOK = New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(192, lblInformation.Bottom + 8), .Size = New Size(95, 30)}
        ' Cancel takes OK's top so the two buttons line up on one row.
        btnCancel = New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(293, btnOK.Top), .Size = New Size(95, 30)}
        Me.Controls.AddRange(New Control() {lblInformation, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(400, btnOK.Bottom + 12)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSampleInformation"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Sample Information"
    End Sub

End Class
