' Shows a deck setup visual check: one picture, description and optional caption per entry, read
' from a screen folder on Load. A 4 by 6 grid of location buttons (A0 to D5) and Previous/Next
' buttons move between entries. Each Text*.txt file becomes one PictureAndText whose Location key
' comes from its file name. A Picture*.jpg and Label*.lab with the same suffix are attached when
' present, and the list is then sorted by that key. Every navigation path only changes
' actualPictureAndTextIndexToShow, then calls UpdateGUIState (enablement and colours) followed by
' UpdatePictureAndText (displayed content).
Imports System.IO
Imports System.Text.RegularExpressions


Partial Public Class LEXdlg_Picture_presentation_dialog

#Region "Declarations"

    ''' <summary>
    ''' One displayable entry built from a single Text*.txt file and its optional matching picture
    ''' and label files.
    ''' </summary>
    Private Class PictureAndText

        ''' <summary>
        ''' Sort key and grid match key: "A0" to "D5" for location files, "0" for the plain intro,
        ''' "00" plus four digits for numbered intros, "X" plus four digits for plain numbered
        ''' files, and empty when the file name did not match the pattern.
        ''' </summary>
        Public Location As String
        ''' <summary>
        ''' Nothing when no .jpg exists or it failed to load; UpdatePictureAndText then shows the
        ''' placeholder resource.
        ''' </summary>
        Public Picture As Image
        Public Text As String
        ''' <summary>
        ''' Nothing when no .lab file exists, which makes UpdatePictureAndText hide the caption
        ''' label.
        ''' </summary>
        Public Label As String

        '
        '   The constructor
        Public Sub New(ByVal loc As String, ByVal pict As Image, ByVal txt As String, ByVal lab As String)
            Me.Location = loc
            Me.Picture = pict
            Me.Label = lab
            Me.Text = txt
        End Sub
    End Class

    Private actualLocationButtonRow As Integer = 0
    Private actualLocationButtonColumn As Integer = 0
    ''' <summary>
    ''' Rebuilt on every Load and kept sorted by Location, so list order is the Previous/Next order.
    ''' </summary>
    Private picturesAndTexts As New List(Of PictureAndText)
    ''' <summary>
    ''' -1 only when the list is empty, otherwise 0 to Count-1; the ends stay in range because
    ''' UpdateGUIState disables Previous at 0 and Next at Count-1.
    ''' </summary>
    Private actualPictureAndTextIndexToShow As Integer
    ''' <summary>
    ''' Enabled colours mark grid cells that have an entry, the selected pair overrides them for the
    ''' current entry's cell, and the disabled pair marks the rest.
    ''' </summary>
    Private buttonFgColorEnabled As System.Drawing.Color = Color.Blue
    Private buttonBgColorEnabled As System.Drawing.Color = Color.LightBlue
    Private buttonFgColorSelected As System.Drawing.Color = Color.Wheat
    Private buttonBgColorSelected As System.Drawing.Color = Color.Blue
    Private buttonFgColorDisabled As System.Drawing.Color = Color.BlanchedAlmond
    Private buttonBgColorDisabled As System.Drawing.Color = Color.White

#End Region


#Region "C'tors"

    Public Sub New(ByVal maestroMaster As Maestro)
        MyBase.New(maestroMaster)

        Const NumberOfRows As Integer = 4
        Const NumberOfColumns As Integer = 6
        Dim row, col As Integer
        Dim letters As String() = {"A", "B", "C", "D"}
        Dim numbers As String() = {"0", "1", "2", "3", "4", "5"}

        Me.LEXbtn_PictPresDialog_Next = New System.Windows.Forms.Button

        Me.LEXbtn_PictPresDialog_Next.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LEXbtn_PictPresDialog_Next.Font = New System.Drawing.Font("Calibri", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LEXbtn_PictPresDialog_Next.Location = New System.Drawing.Point(655, 220)
        Me.LEXbtn_PictPresDialog_Next.Name = "LEXbtn_PictPresDialog_Next"
        Me.LEXbtn_PictPresDialog_Next.Size = New System.Drawing.Size(110, 45)
        Me.LEXbtn_PictPresDialog_Next.TabIndex = 0
        Me.LEXbtn_PictPresDialog_Next.Text = "Show Next"
        Me.LEXbtn_PictPresDialog_Next.UseVisualStyleBackColor = False

        Me.LEXbtn_PictPresDialog_Previous = New System.Windows.Forms.Button
        Me.LEXbtn_PictPresDialog_Previous.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LEXbtn_PictPresDialog_Previous.Font = New System.Drawing.Font("Calibri", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LEXbtn_PictPresDialog_Previous.Location = New System.Drawing.Point(540, 220)
        Me.LEXbtn_PictPresDialog_Previous.Name = "LEXbtn_PictPresDialog_Previous"
        Me.LEXbtn_PictPresDialog_Previous.Size = New System.Drawing.Size(110, 45)
        Me.LEXbtn_PictPresDialog_Previous.TabIndex = 0
        Me.LEXbtn_PictPresDialog_Previous.Text = "Show Previous"
        Me.LEXbtn_PictPresDialog_Previous.UseVisualStyleBackColor = False

        Me.LEXpcb_PictPresDialog_Image = New System.Windows.Forms.PictureBox
        Me.LEXpcb_PictPresDialog_Image.Location = New System.Drawing.Point(3, 120)
        Me.LEXpcb_PictPresDialog_Image.Name = "LEXpcb_PictPresDialog_Image"
        Me.LEXpcb_PictPresDialog_Image.Size = New System.Drawing.Size(527, 397)
        Me.LEXpcb_PictPresDialog_Image.TabIndex = 6
        Me.LEXpcb_PictPresDialog_Image.BackColor = Color.White
        Me.LEXpcb_PictPresDialog_Image.TabStop = False
        Me.LEXpcb_PictPresDialog_Image.SizeMode = PictureBoxSizeMode.Zoom

        Me.LEXlbl_PictPresDialog_LocationLabel = New System.Windows.Forms.Label
        Me.LEXlbl_PictPresDialog_LocationLabel.AutoSize = False
        Me.LEXlbl_PictPresDialog_LocationLabel.Location = New System.Drawing.Point(10, 130)
        Me.LEXlbl_PictPresDialog_LocationLabel.Size = New Size(120, 70)
        Me.LEXlbl_PictPresDialog_LocationLabel.Font = New Font("Microsoft Sans Serif", 50, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.LEXlbl_PictPresDialog_LocationLabel.Name = "LEXlbl_PictPresDialog_LocationLabel"
        Me.LEXlbl_PictPresDialog_LocationLabel.TabIndex = 11
        Me.LEXlbl_PictPresDialog_LocationLabel.Text = "MM"
        Me.LEXlbl_PictPresDialog_LocationLabel.TextAlign = ContentAlignment.MiddleCenter
        Me.LEXlbl_PictPresDialog_LocationLabel.BackColor = Color.Yellow
        Me.LEXlbl_PictPresDialog_LocationLabel.ForeColor = Color.Black

        Me.LEXlbl_PictPresDialog_Description = New System.Windows.Forms.Label
        Me.LEXlbl_PictPresDialog_Description.Location = New System.Drawing.Point(536, 339)
        Me.LEXlbl_PictPresDialog_Description.Size = New Size(250, 178)
        Me.LEXlbl_PictPresDialog_Description.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.LEXlbl_PictPresDialog_Description.Name = "LEXlbl_PictPresDialog_Description"
        Me.LEXlbl_PictPresDialog_Description.TabIndex = 11
        Me.LEXlbl_PictPresDialog_Description.Text = "Description"
        Me.LEXlbl_PictPresDialog_Description.BackColor = Color.Beige

        Me.LEXlbl_PictPresDialog_Label = New System.Windows.Forms.Label
        Me.LEXlbl_PictPresDialog_Label.Location = New System.Drawing.Point(10, 477)
        Me.LEXlbl_PictPresDialog_Label.Size = New Size(300, 40)
        Me.LEXlbl_PictPresDialog_Label.Font = New Font("Microsoft Sans Serif", 15, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.LEXlbl_PictPresDialog_Label.Name = "LEXlbl_PictPresDialog_Label"
        Me.LEXlbl_PictPresDialog_Label.TextAlign = ContentAlignment.MiddleLeft
        Me.LEXlbl_PictPresDialog_Label.TabIndex = 12
        Me.LEXlbl_PictPresDialog_Label.Text = ""
        Me.LEXlbl_PictPresDialog_Label.BackColor = Color.LightGray

        Me.LEXlbl_PictPresDialog_Title = New System.Windows.Forms.Label
        Me.LEXlbl_PictPresDialog_Title.AutoSize = False
        Me.LEXlbl_PictPresDialog_Title.Font = New Font("Microsoft Sans Serif", 15, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        Me.LEXlbl_PictPresDialog_Title.Location = New System.Drawing.Point(-2, 78)
        Me.LEXlbl_PictPresDialog_Title.Name = "LEXlbl_PictPresDialog_Title"
        ' Width is taken from the form's size at construction time and does not follow later
        ' resizing.
        Me.LEXlbl_PictPresDialog_Title.Size = New System.Drawing.Size(Me.Size.Width, 20)
        Me.LEXlbl_PictPresDialog_Title.TabIndex = 13
        Me.LEXlbl_PictPresDialog_Title.Text = "Deck Setup Visual Check"
        Me.LEXlbl_PictPresDialog_Title.TextAlign = ContentAlignment.MiddleCenter

        ' Controls added earlier sit in front in the z-order, so the location label and caption
        ' label, added before the picture box, draw over the image they overlap.
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXbtn_PictPresDialog_Next)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXbtn_PictPresDialog_Previous)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXlbl_PictPresDialog_LocationLabel)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXlbl_PictPresDialog_Label)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXpcb_PictPresDialog_Image)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXlbl_PictPresDialog_Description)
        Me.IHpnl_bgpanel.Controls.Add(Me.LEXlbl_PictPresDialog_Title)
        ' The outer variable row walks the six number columns and col the four letter rows, so the
        ' array is indexed (letter, number); e.g. col 1, row 3 gives text "B3" at x 540+3*38=654,
        ' y 120+1*25=145.
        For row = 0 To NumberOfColumns - 1
            For col = 0 To NumberOfRows - 1
                Me.LEXbtn_PictPresDialog_LocationButton(col, row) = New System.Windows.Forms.Button
                With Me.LEXbtn_PictPresDialog_LocationButton(col, row)
                    .Location = New Point(540 + (row * 38), 120 + (col * 25))
                    .Name = "LEXbtn_PictPresDialog_LocationButton(" & row.ToString & "," & col.ToString & ")"
                    .Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                    .Size = New System.Drawing.Size(33, 20)
                    .Text = letters(col) & numbers(row)
                    ' Tag holds {letter index, number index}; the click handler reads them back in
                    ' this order as row and column, so RowAndColumnToLocationString rebuilds the
                    ' same text as the button.
                    .Tag = New List(Of Integer)({col, row})
                End With
                Me.IHpnl_bgpanel.Controls.Add(Me.LEXbtn_PictPresDialog_LocationButton(col, row))
                AddHandler Me.LEXbtn_PictPresDialog_LocationButton(col, row).Click, AddressOf Me.LEXbtn_PictPresDialog_LocationButton_Click
            Next
        Next
        ' The inherited work-dialog continue button and text panes are reused: the button is
        ' relabelled and the panes are hidden because this dialog shows its own content.
        Me.LEXbtn_workdialog_Continue.Text = "Start Run"
        Me.LEXrtb_workDlg_Textpane_Upper.Visible = False
        Me.LEXrtb_workDlg_Textpane_Lower.Visible = False
    End Sub

#End Region

#Region "Functions"

    Private Sub LEXdlg_Picture_presentation_dialog_Load(ByVal sender As Object, _
                                                        ByVal e As System.EventArgs) _
                                                        Handles MyBase.Load
        ' Screens live under the common application data folder, in the path held by a global
        ' variable, with one subfolder per screen name.
        Dim iframeFolder As String = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), Me.maestroMaster.GetGlobalVariableValue("g_ThisApplicationScreensPath"))
        Dim screenName As String = Me.maestroMaster.GetGlobalVariableValue("g_ScreenName")

        ' Cleared first so a repeated Load does not append duplicate entries.
        Me.picturesAndTexts.Clear()
        Dim di As New DirectoryInfo(System.IO.Path.Combine(iframeFolder, screenName))
        Dim diar1() As System.IO.FileInfo = di.GetFiles("*.txt")
        Dim files As New List(Of String)
        For Each txtFile As FileInfo In diar1
            ' The match is not anchored, so a name need only contain the pattern. For
            ' "Text_intro_2.txt", the "_intro" alternative fails at "\.txt" and the regex
            ' backtracks to the numbered-intro alternative.
            Dim textFileRegExpr As New Regex("Text" & _
                "(?<fullId>" & _
                "(_(?<locationId>[A-D]{1}[0-5]{1}))" & _
                "|(?<simpleSerialNumber>[1-9]+[0-9]*)" & _
                "|(_(?<introTag>intro))" & _
                "|(_(intro_(?<introSerialNumber>[1-9]+[0-9]*)))" & _
                ")\.txt")
            Dim match As Match = textFileRegExpr.Match(txtFile.Name)
            ' A file that does not match keeps Id and LocId empty, yet still becomes an entry; it
            ' looks for "Picture.jpg" and "Label.lab" and sorts first.
            Dim Id As String = ""
            Dim LocId As String = ""
            Dim LiSN As String = ""
            Dim ISN As String = ""
            ' Examples: "Text_B3.txt" gives Id "_B3" and LocId "B3"; "Text7.txt" gives "X0007";
            ' "Text_intro.txt" gives "0"; "Text_intro_2.txt" gives "000002".
            If match.Success Then
                Id = match.Groups("fullId").Value
                LocId = match.Groups("locationId").Value
                If String.IsNullOrEmpty(LocId) Then
                    LiSN = match.Groups("simpleSerialNumber").Value
                    If String.IsNullOrEmpty(LiSN) Then
                        ISN = match.Groups("introSerialNumber").Value
                        If String.IsNullOrEmpty(ISN) Then
                            LocId = "0"
                        Else
                            ' D4 padding makes string order follow numeric order up to 9999: intro
                            ' 2 becomes "000002" and intro 10 becomes "000010", whereas unpadded
                            ' "10" would sort before "2". A number too large for Integer makes
                            ' Integer.Parse throw.
                            LocId = "00" & Integer.Parse(match.Groups("introSerialNumber").Value).ToString("D4")
                        End If
                    Else
                        LocId = "X" & Integer.Parse(match.Groups("simpleSerialNumber").Value).ToString("D4")
                    End If
                End If
            End If

            Dim text As String = ""
            ' A read failure is reported but the entry is still added with empty text.
            Try
                Dim fileReader As StreamReader = New StreamReader(txtFile.FullName)
                text = fileReader.ReadToEnd()
                fileReader.Close()
            Catch ex As Exception
                Me.maestroMaster.RaiseErrorFromVSTA(1004, "LEXdlg_Work_dialog:LEXdlg_Picture_presentation_dialog_Load", "Problems reading file " & txtFile.Name)
            End Try

            Dim image As Image = Nothing
            ' The picture shares the text file's suffix, e.g. "Text_B3.txt" pairs with
            ' "Picture_B3.jpg" in the same folder.
            Dim imageFileName As String = Path.Combine(Path.GetDirectoryName(txtFile.FullName), "Picture" & Id & ".jpg")
            If System.IO.File.Exists(imageFileName) Then
                Try
                    image = System.Drawing.Image.FromFile(imageFileName)
                Catch ex As Exception
                    Me.maestroMaster.RaiseErrorFromVSTA(1004, "LEXdlg_Work_dialog:LEXdlg_Picture_presentation_dialog_Load", "Problems reading file " & imageFileName)
                End Try
            End If

            ' Kept Nothing rather than empty when the file is absent, since UpdatePictureAndText
            ' tests for Nothing to hide the caption.
            Dim label As String = Nothing
            Dim labelFileName As String = Path.Combine(Path.GetDirectoryName(txtFile.FullName), "Label" & Id & ".lab")
            If System.IO.File.Exists(labelFileName) Then
                Try
                    Dim fileReader As StreamReader = New StreamReader(labelFileName)
                    label = fileReader.ReadToEnd()
                    fileReader.Close()
                Catch ex As Exception
                    Me.maestroMaster.RaiseErrorFromVSTA(1004, "LEXdlg_Work_dialog:LEXdlg_Picture_presentation_dialog_Load", "Problems reading file " & labelFileName)
                End Try
            End If
            Me.picturesAndTexts.Add(New PictureAndText(LocId, image, text, label))
        Next

        ' Resulting order, e.g.: "", "0", "000002", "A0" to "D5", then "X0007", because digits
        ' sort before letters and shorter prefixes first.
        Me.picturesAndTexts.Sort(AddressOf Me.ComparePictureAndTextByLocationString)
        ' UpdateGUIState below computes the same enablement again from the index.
        If Me.picturesAndTexts.Count <= 1 Then
            Me.LEXbtn_PictPresDialog_Previous.Enabled = False
            Me.LEXbtn_PictPresDialog_Next.Enabled = False
        End If

        Dim row, col As Integer
        ' Here row is the letter index and col the number index, matching the (letter, number)
        ' layout of the button array.
        For row = 0 To 3
            For col = 0 To 5
                With Me.LEXbtn_PictPresDialog_LocationButton(row, col)
                    .Enabled = False
                End With
                For Each pt As PictureAndText In Me.picturesAndTexts
                    ' A button is enabled only if some entry's Location equals its cell text;
                    ' intro and numbered entries never enable a cell.
                    If pt.Location.Equals(Me.RowAndColumnToLocationString(row, col)) Then
                        With Me.LEXbtn_PictPresDialog_LocationButton(row, col)
                            .Enabled = True
                        End With
                    End If
                Next
            Next
        Next

        If Me.picturesAndTexts.Count = 0 Then
            Me.actualPictureAndTextIndexToShow = -1
        Else
            Me.actualPictureAndTextIndexToShow = 0
        End If

        ' UpdateGUIState must run after the Enabled flags above are set, because it picks each
        ' button's colours from them.
        Me.UpdateGUIState()
        Me.UpdatePictureAndText()
    End Sub

    ''' <summary>
    ''' Nothing sorts before any entry; otherwise Locations are compared with String.CompareTo,
    ''' which uses the current culture.
    ''' </summary>
    Private Shared Function ComparePictureAndTextByLocationString(ByVal pt1 As PictureAndText, _
                                                                  ByVal pt2 As PictureAndText) _
                                                                  As Integer
        If pt1 Is Nothing Then
            If pt2 Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If pt2 Is Nothing Then
                Return 1
            Else
                Return pt1.Location.CompareTo(pt2.Location)
            End If
        End If
    End Function

    ''' <summary>
    ''' Selects the first entry whose Location matches the cell; with no match the index is
    ''' unchanged but the display is still refreshed.
    ''' </summary>
    Private Sub SetActualLocationButton(ByVal row As Integer, _
                                        ByVal column As Integer)

        Dim n As Integer

        For n = 0 To Me.picturesAndTexts.Count - 1
            If Me.picturesAndTexts(n).Location.Equals(RowAndColumnToLocationString(row, column)) Then
                Me.actualPictureAndTextIndexToShow = n
                Exit For
            End If
        Next

        Me.UpdateGUIState()
        Me.UpdatePictureAndText()
    End Sub

    ''' <summary>
    ''' Row 0 to 3 picks the letter and column 0 to 5 the digit, e.g. (2, 4) gives "C4"; indexes
    ''' outside those ranges throw.
    ''' </summary>
    Private Function RowAndColumnToLocationString(ByVal row As Integer, ByVal column As Integer) As String
        Dim letters As String() = {"A", "B", "C", "D"}
        Dim numbers As String() = {"0", "1", "2", "3", "4", "5"}
        Return letters(row) & numbers(column)
    End Function 'RowAndColumnToLocationString

    Private Sub UpdatePictureAndText()

        ' These defaults are what appears when the list is empty.
        Dim image As Image = My.Resources.No_picture_available
        Dim text As String = "(No description available)"
        Dim label As String = ""

        If Me.actualPictureAndTextIndexToShow >= 0 Then
            With Me.picturesAndTexts(Me.actualPictureAndTextIndexToShow)
                If Not .Picture Is Nothing Then
                    image = .Picture
                End If

                ' Hidden first and shown only when the entry has a label; with an empty list this
                ' block is skipped and the caption just gets empty text.
                Me.LEXlbl_PictPresDialog_Label.Visible = False
                If Not .Label Is Nothing Then
                    Me.LEXlbl_PictPresDialog_Label.Visible = True
                    label = .Label
                End If

                text = .Text
            End With
        End If

        Me.LEXpcb_PictPresDialog_Image.Image = image
        Me.LEXlbl_PictPresDialog_Description.Text = text
        Me.LEXlbl_PictPresDialog_Label.Text = label

    End Sub

    Private Sub ShiftPictureAndTextToShowUp()

        ' No bounds check here: Next is enabled only while the index is below Count-1, e.g. Count
        ' 3 and index 1 moves to 2, after which Next is disabled.
        Me.actualPictureAndTextIndexToShow += 1
        Me.UpdateGUIState()
        Me.UpdatePictureAndText()

    End Sub

    Private Sub ShiftPictureAndTextToShowDown()
        ' Likewise relies on Previous being disabled at index 0.
        Me.actualPictureAndTextIndexToShow -= 1
        Me.UpdateGUIState()
        Me.UpdatePictureAndText()

    End Sub

    Private Sub UpdateGUIState()
        ' With an empty list the index is -1 and Count-1 is -1, so both Previous and Next end up
        ' disabled.
        Me.LEXbtn_PictPresDialog_Previous.Enabled = Me.actualPictureAndTextIndexToShow > 0
        Me.LEXbtn_PictPresDialog_Next.Enabled = Me.actualPictureAndTextIndexToShow < _
        Me.picturesAndTexts.Count - 1

        Dim row, col As Integer
        With Me.LEXlbl_PictPresDialog_LocationLabel
            ' Hidden first and shown again only if the current entry's Location is a grid cell, so
            ' intro and "X" entries show no large location text.
            .Visible = False
        End With
        For row = 0 To 3
            For col = 0 To 5
                With Me.LEXbtn_PictPresDialog_LocationButton(row, col)
                    If .Enabled Then
                        .BackColor = Me.buttonBgColorEnabled
                        .ForeColor = Me.buttonFgColorEnabled
                    Else
                        .BackColor = Me.buttonBgColorDisabled
                        .ForeColor = Me.buttonFgColorDisabled
                    End If
                End With
                ' The selected colours override the enabled colours set just above for the current
                ' entry's cell.
                If Me.actualPictureAndTextIndexToShow >= 0 Then
                    If Me.picturesAndTexts.Item(Me.actualPictureAndTextIndexToShow).Location.Equals(Me.RowAndColumnToLocationString(row, col)) Then
                        With Me.LEXbtn_PictPresDialog_LocationButton(row, col)
                            .BackColor = Me.buttonBgColorSelected
                            .ForeColor = Me.buttonFgColorSelected
                        End With
                        With Me.LEXlbl_PictPresDialog_LocationLabel
                            .Visible = True
                            .Text = Me.RowAndColumnToLocationString(row, col)
                        End With
                    End If
                End If
            Next
        Next

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Only enabled buttons raise Click, and those were enabled because a matching entry exists, so
    ''' the lookup normally finds one.
    ''' </summary>
    Private Sub LEXbtn_PictPresDialog_LocationButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Button As Button = CType(sender, Button)
        Dim props As List(Of Integer) = CType(Button.Tag, List(Of Integer))
        Dim row As Integer = props.Item(0)
        Dim column As Integer = props.Item(1)
        Me.SetActualLocationButton(row, column)
    End Sub

    Private Sub LEXbtn_PictPresDialog_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LEXbtn_PictPresDialog_Next.Click
        Me.ShiftPictureAndTextToShowUp()
    End Sub

    Private Sub LEXbtn_PictPresDialog_Previous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LEXbtn_PictPresDialog_Previous.Click
        Me.ShiftPictureAndTextToShowDown()
    End Sub

#End Region

End Class
