' Shows a 24-position instrument deck for one major step of a CDeckPopulation. Each position gets
' its own image, with stack-count and lid overlays, and the operator can inspect a position by
' clicking it or by moving the selection with the arrow keys. PrepareContentForDisplay must run
' first: it stores the graphics folder, step number and population, maps indexes 0 to 23 to
' picture boxes and fills them through FillDeckLocation. Clicks and arrow keys both end in
' PrepDeckLocationInfoAndDisplay, which reads the selected entry of DeckLayoutList, fills the
' detail labels and text box, and frames the picture box with PB_Selected. OK may offer a deck
' confirmation photo and Cancel sets the host's abort flag; both close the form.
Imports MileVia.Integrator.Consumables.Common
Imports Maestro
Imports System.IO

Friend Class frmDeckLayout
    ''' <summary>
    ''' Caption for every error message box this form shows.
    ''' </summary>
    Private Const DECKLAYOUT_ERROR_TITLE As String = "Application Deck Layout Error"
    ''' <summary>
    ''' Zero-based index (0 to 23) of the selected deck location; it stays 0 until a location is
    ''' chosen, so the first arrow key searches from A0.
    ''' </summary>
    Private _DeckPosition As Integer
    Private _AppGraphicsPath As String
    ''' <summary>
    ''' Key into _DeckPopulation.DeckList; every layout lookup in the form reads this one step.
    ''' </summary>
    Private _MajorStep As Integer
    ''' <summary>
    ''' Population passed to PrepareContentForDisplay; the form reads it and does not change it.
    ''' </summary>
    Private _DeckPopulation As CDeckPopulation
    ''' <summary>
    ''' Maps deck indexes 0 to 23 to their picture boxes in row order A0 to A5, B0 to B5, C0 to C5,
    ''' D0 to D5, so a step of one moves along a row and a step of six moves to the next row.
    ''' </summary>
    Private _DeckPBlist As New SortedList(Of Integer, PictureBox)
    Private _ConsumableName As String
    Private _DeckLocation As String
    Private _ConsumableDescription As String
    ''' <summary>
    ''' Arrow key directions that GetNext turns into index steps of 1 or 6.
    ''' </summary>
    Private Enum KeyStrokeDirection
        Up
        Down
        Left
        Right
    End Enum
    ''' <summary>
    ''' Held while a key press is handled, so one arrow key's search and redisplay run as a single
    ''' unit.
    ''' </summary>
    Private _KeyPressLock As New Object

    Public Sub New()
        InitializeComponent()
        ' Empty until PrepareContentForDisplay sets the real folder; Path.Combine with an empty
        ' folder yields the bare file name.
        _AppGraphicsPath = ""
        ' The detail controls and the selection frame stay hidden until a location is selected.
        lblConsumableName.Visible = False
        lblDeckLocation.Visible = False
        txtDeckLocationInfo.Visible = False
        PB_Selected.Visible = False
        lblExplanation.Text = "Please verify that all proper consumables, reagents and tips are present." + _
                              System.Environment.NewLine + System.Environment.NewLine + _
                              "Click on the deck locations to provide additional detail."
        ' A height of 0 leaves the height unbounded, so with AutoSize the label wraps at 400
        ' pixels and grows downward.
        lblExplanation.MaximumSize = New Size(400, 0)
        lblExplanation.AutoSize = True
        lblExplanation.Visible = True
    End Sub

    ''' <summary>
    ''' Set by PrepDeckLocationInfoAndDisplay and read back by it to build the caption; it is empty
    ''' when the selected location holds no consumable.
    ''' </summary>
    Public Property ConsumableName() As String
        Get
            Return _ConsumableName
        End Get
        Set(ByVal value As String)
            _ConsumableName = value
        End Set
    End Property

    Public Property DeckLocation() As String
        Get
            Return _DeckLocation
        End Get
        Set(ByVal value As String)
            _DeckLocation = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the description also shows the text box, even when the value is empty, as the
    ''' empty-location branch does.
    ''' </summary>
    Public WriteOnly Property ConsumableDescription() As String
        Set(ByVal value As String)
            _ConsumableDescription = value
            txtDeckLocationInfo.Text = value
            txtDeckLocationInfo.Visible = True
        End Set
    End Property

    ''' <summary>
    ''' Shows the details of one deck location. DeckPosition is one-based (1 for A0 through 24 for
    ''' D5), as passed by the click handlers and PrepNext, and is turned into the zero-based key
    ''' used by DeckLayoutList and _DeckPBlist. A position with no entry in the current step's
    ''' layout is ignored, and the previous selection stays on screen.
    ''' </summary>
    Private Sub PrepDeckLocationInfoAndDisplay(ByVal DeckPosition As Integer)
        Try
            If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList.ContainsKey(DeckPosition - 1) Then
            lblApplicationName.Visible = False
            lblStepName.Visible = False
            Dim SelectedPB As PictureBox = Nothing
            _DeckPBlist.TryGetValue(DeckPosition - 1, SelectedPB)

            ' Stored before the lookups below, which read the entry through _DeckPosition, and
            ' reused by PrepNext as the start of the next arrow-key search.
            _DeckPosition = DeckPosition - 1
            lblExplanation.Visible = False
            txtDeckLocationInfo.ScrollBars = ScrollBars.Vertical

            Dim ImageFilename As String = String.Empty
            ' A location holding at least one consumable shows the consumable's image and
            ' description; the Else branch covers a location with nothing on it and describes only
            ' the location type.
            If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(DeckPosition - 1).NumberOfStackedConsumables > 0 Then
                ConsumableName = _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).ConsumableName
                DeckLocation = _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).DeckPosition
                Dim ImageName As String = String.Empty
                ' The entry's own ImageFilename is used when it names an existing file, otherwise
                ' the DeckUtils density-and-category name plus ".png"; if neither file exists,
                ' imgSelectedLocation keeps whatever image it had.
                If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).ImageFilename <> String.Empty Then
                    ImageName = _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).ImageFilename
                    ImageFilename = Path.Combine(_AppGraphicsPath, ImageName)
                End If
                '*****
                '   Verify that image exists, if not, load default picture
                '*****
                If Not File.Exists(ImageFilename) Then
                    ImageName = DeckUtils.ConsumableDensityAndCategory(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).ConsumableName) + ".png"
                    ImageFilename = Path.Combine(_AppGraphicsPath, ImageName)
                End If
                If File.Exists(ImageFilename) Then
                    ImageFilename = Path.Combine(_AppGraphicsPath, ImageName)
                    If (File.Exists(ImageFilename)) Then
                        Me.imgSelectedLocation.Visible = True
                        Me.imgSelectedLocation.Image = DeckUtils.ReplaceImage(Me.imgSelectedLocation.Image, ImageFilename)
                    End If
                End If

                Dim ConsumableType As String

                ' A count of exactly 1 reads "Number of Consumables: 1"; any other count, for
                ' example 3, reads "Number of Stacked Consumables: 3".
                If (_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).NumberOfStackedConsumables = 1) Then
                    ConsumableType = "Number of Consumables: "
                Else
                    ConsumableType = "Number of Stacked Consumables: "
                End If

                ' The description is built as blocks separated by blank lines: density and
                ' category, then the count, then the Maestro description and the custom
                ' description, each only when it is non-empty.
                Dim Description As String = System.Environment.NewLine + "Consumable Density and Category: " + DeckUtils.ConsumableDensityAndCategory(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).ConsumableName) + System.Environment.NewLine + System.Environment.NewLine
                Description = Description + ConsumableType + CStr(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).NumberOfStackedConsumables) + System.Environment.NewLine + System.Environment.NewLine
                If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).MaestroConsumableDescription <> String.Empty Then
                    Description += _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).MaestroConsumableDescription + System.Environment.NewLine + System.Environment.NewLine
                End If
                If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).CustomDescription <> String.Empty Then
                    Description += _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).CustomDescription + System.Environment.NewLine + System.Environment.NewLine
                End If
                ' The setter writes the text into txtDeckLocationInfo and makes it visible.
                ConsumableDescription = Description
                '*****
                '   Creation of Border around selected Position
                '*****
                SelectedBorder(SelectedPB)
                ' Focus moves to the text box and its selection is cleared, so the text is not
                ' shown highlighted.
                txtDeckLocationInfo.Focus()
                txtDeckLocationInfo.DeselectAll()
            Else
                ' For an empty location the description and name are cleared, yet the setter still
                ' makes the text box visible; the image falls back to the picture for the location
                ' type.
                ConsumableDescription = ""
                ConsumableName = ""
                DeckLocation = _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).DeckPosition
                Dim ImageName As String = String.Empty
                If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).ImageFilename <> String.Empty Then
                    ImageName = _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).ImageFilename
                    ImageFilename = Path.Combine(_AppGraphicsPath, ImageName)
                End If
                '*****
                '   Verify that image exists, if not, load default picture
                '*****
                If Not File.Exists(ImageFilename) Then
                    ' Fallback picture chosen from the location type through LocationFilename,
                    ' which gives "Empty.png" for unlisted types.
                    ImageName = LocationFilename(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).LocationType)
                    ImageFilename = Path.Combine(_AppGraphicsPath, ImageName)
                End If
                If File.Exists(ImageFilename) Then
                    ImageFilename = Path.Combine(_AppGraphicsPath, ImageName)
                    If (File.Exists(ImageFilename)) Then
                        Me.imgSelectedLocation.Visible = True
                        Me.imgSelectedLocation.Image = DeckUtils.ReplaceImage(Me.imgSelectedLocation.Image, ImageFilename)
                    End If
                End If
                ' The same frame is drawn as for an occupied location, so the selection is visible
                ' either way.
                Me.SelectedBorder(SelectedPB)
            End If
            '*****
            '   Display/Hide
            '*****
            If ConsumableName <> String.Empty Then
                lblConsumableName.Text = DeckLocation + " : " + ConsumableName
            Else
                lblConsumableName.Text = DeckLocation
            End If
            lblConsumableName.Visible = True
            ' The second label always shows the location type's display name from
            ' LocationTypeName.
            lblDeckLocation.Text = LocationTypeName(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(_DeckPosition).LocationType)
            lblDeckLocation.Visible = True
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "Error in frmDeckLayout.PrepDeckLocationInfoAndDisplay: " & ex.Message & _
                                vbCrLf & vbCrLf & "NOTE: When given the opportunity, Stop Execution of the application and call Caliper Service.", DECKLAYOUT_ERROR_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            _maestro.RaiseErrorFromVSTA(-9999, "frmDeckLayout.PrepDeckLocationInfoAndDisplay", ex.Message + vbNewLine + "NOTE: Please Stop Execution of the application and call Caliper Service.")
        End Try
    End Sub

    ''' <summary>
    ''' Frames the selected picture box by moving PB_Selected 3 pixels outward on each side and
    ''' sending it behind the box. For example, a 100 by 80 box at left 50, top 40 gives a 106 by 86
    ''' frame at left 47, top 37.
    ''' </summary>
    Private Sub SelectedBorder(ByRef SelectedPB As PictureBox)
        PB_Selected.Height = SelectedPB.Height + 6
        PB_Selected.Width = SelectedPB.Width + 6
        PB_Selected.Top = SelectedPB.Top - 3
        PB_Selected.Left = SelectedPB.Left - 3
        PB_Selected.SendToBack()
        PB_Selected.Visible = True
    End Sub

    ''' <summary>
    ''' Maps a location type to the picture file shown when the location holds no consumable; any
    ''' type not listed gives "Empty.png".
    ''' </summary>
    Private Function LocationFilename(ByVal LocationType As eLocationType) As String
        Dim ImageFilename As String = "Empty.png"

        Select Case LocationType
            Case eLocationType.lt_CPAC_Deepwell_Insert
                ImageFilename = "CPAC Deepwell Insert.png"
            Case eLocationType.lt_CPAC_Plate_Insert_96
                ImageFilename = "CPAC 96 Microplate Insert.png"
            Case eLocationType.lt_CPAC_Plate_Insert_384
                ImageFilename = "CPAC 384 Microplate Insert.png"
            Case eLocationType.lt_CPAC_Reservoir_Insert
                ImageFilename = "CPAC Reservoir Insert.png"
            Case eLocationType.lt_CPAC_No_Insert
                ImageFilename = "CPAC No Insert.png"
            Case eLocationType.lt_Magnet
                ImageFilename = "Magnet.png"
            Case eLocationType.lt_MagnetWithSpacer
                ImageFilename = "Magnet With Spacer.png"
            Case eLocationType.lt_Plate_Locator
                ImageFilename = "Plate Locator.png"
            Case eLocationType.lt_Unused
                ImageFilename = "Unused.png"
            Case eLocationType.lt_Recessed_Position
                ImageFilename = "Recessed Position.png"
            Case eLocationType.lt_Shaker_Insert_96
                ImageFilename = "Shaker 96.png"
            Case eLocationType.lt_Shaker_Insert_384
                ImageFilename = "Shaker 384.png"
            Case eLocationType.lt_Shaker_No_Insert
                ImageFilename = "Shaker No Insert.png"
            Case eLocationType.lt_Tips_Waste_Chute
                ImageFilename = "Tips Waste Chute.png"
            Case Else
                ImageFilename = "Empty.png"
        End Select

        Return ImageFilename
    End Function

    ''' <summary>
    ''' Maps a location type to the text shown in lblDeckLocation; unlisted types read "Unused".
    ''' </summary>
    Private Function LocationTypeName(ByVal LocationType As eLocationType) As String
        Dim LocTypeName As String = "Unused"

        Select Case LocationType
            Case eLocationType.lt_CPAC_Deepwell_Insert
                LocTypeName = "CPAC with Deepwell Insert"
            Case eLocationType.lt_CPAC_Plate_Insert_96
                LocTypeName = "CPAC with 96 Microplate Insert"
            Case eLocationType.lt_CPAC_Plate_Insert_384
                LocTypeName = "CPAC with 384 Microplate Insert"
            Case eLocationType.lt_CPAC_Reservoir_Insert
                LocTypeName = "CPAC with Reservoir Insert"
            Case eLocationType.lt_CPAC_No_Insert
                LocTypeName = "CPAC Unused"
            Case eLocationType.lt_Magnet
                LocTypeName = "Magnet (no spacer)"
            Case eLocationType.lt_MagnetWithSpacer
                LocTypeName = "Magnet with Spacer"
            Case eLocationType.lt_Plate_Locator
                LocTypeName = "Plate Locator"
            Case eLocationType.lt_Unused
                LocTypeName = "Unused"
            Case eLocationType.lt_Recessed_Position
                LocTypeName = "Recessed Position"
            Case eLocationType.lt_Shaker_Insert_96
                LocTypeName = "Shaker with 96 insert"
            Case eLocationType.lt_Shaker_Insert_384
                LocTypeName = "Shaker with 384 insert"
            Case eLocationType.lt_Shaker_No_Insert
                LocTypeName = "Shaker Unused"
            Case eLocationType.lt_Tips_Waste_Chute
                LocTypeName = "Tips Waste Chute"
            Case Else
                LocTypeName = "Unused"
        End Select


        Return LocTypeName
    End Function

    ''' <summary>
    ''' Draws the picture for one zero-based deck index into PictBox. A location holding consumables
    ''' uses its density-and-category image, an empty listed location uses its location-type image,
    ''' and an index absent from the layout uses "Empty.png".
    ''' </summary>
    Private Sub FillDeckLocation(ByVal deckPosition As Integer, ByRef PictBox As PictureBox)
        Dim ImageFileName As String
        Dim ImageFilePath As String

        ' A layout entry with zero or fewer stacked consumables is treated as an empty location.
        If (_DeckPopulation.DeckList(_MajorStep).DeckLayoutList.ContainsKey(deckPosition)) Then
            If (_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(deckPosition).NumberOfStackedConsumables > 0) Then
                ImageFileName = DeckUtils.ConsumableDensityAndCategory(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(deckPosition).ConsumableName) + ".png"
            Else
                ImageFileName = LocationFilename(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(deckPosition).LocationType)
            End If
        Else
            ImageFileName = "Empty.png"
        End If


        ' All images come from _AppGraphicsPath, so PrepareContentForDisplay must set it before
        ' this runs.
        ImageFilePath = Path.Combine(_AppGraphicsPath, ImageFileName)

        ' Overlays are drawn onto the image just loaded into the picture box, not onto the file on
        ' disk.
        If (File.Exists(ImageFilePath)) Then
            PictBox.Image = DeckUtils.ReplaceImage(PictBox.Image, ImageFilePath)
            If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList.ContainsKey(deckPosition) Then
                Using FillWell As Graphics = Graphics.FromImage(PictBox.Image)
                ' A stack of two or more gets its count drawn large in dark orange at (43, 8); a
                ' single consumable gets no number.
                If (_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(deckPosition).NumberOfStackedConsumables > 1) Then
                    Dim NumberText As String = CStr(_DeckPopulation.DeckList(_MajorStep).DeckLayoutList(deckPosition).NumberOfStackedConsumables)
                    Using NumberFont As New System.Drawing.Font("Microsoft Sans Serif", 55, FontStyle.Regular)
                        FillWell.DrawString(NumberText, NumberFont, Brushes.DarkOrange, 43.0F, 8.0F)
                    End Using
                End If
                ' A lidded consumable gets "Lid" at (90, 2), to the right of the count.
                If _DeckPopulation.DeckList(_MajorStep).DeckLayoutList(deckPosition).Lid Then
                    Dim LidTxt As String = "Lid"
                    Using LidFont As New System.Drawing.Font("Microsoft Sans Serif", 30, FontStyle.Bold)
                        FillWell.DrawString(LidTxt, LidFont, Brushes.DarkOrange, 90.0F, 2.0F)
                    End Using
                End If
                End Using
            End If
        Else
            '*****
            '   If file does not exist, give a visual que
            '*****
            PictBox.BorderStyle = BorderStyle.FixedSingle
        End If
        '*****
        '   Tips Waste Chute needs an override because it does not use the Deck Element
        '*****
        If (deckPosition = 23) Then
            ' Index 23 is D5; when the waste chute picture exists it replaces whatever was drawn
            ' above, overlays included, whatever the layout entry holds.
            ImageFileName = "Tips Waste Chute.png"
            ImageFilePath = Path.Combine(_AppGraphicsPath, ImageFileName)
            If (File.Exists(ImageFilePath)) Then
                PictBox.Image = DeckUtils.ReplaceImage(PictBox.Image, ImageFilePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Must run before the form is shown and only once per form instance. It stores the step,
    ''' population and graphics folder that every other method reads, and a second call would add
    ''' duplicate keys to _DeckPBlist and throw.
    ''' </summary>
    Public Sub PrepareContentForDisplay(ByVal GraphicsPath As String, ByVal MajorStep As Integer, ByRef DeckPopulation As CDeckPopulation)
        Try
            _MajorStep = MajorStep

            _DeckPopulation = DeckPopulation

            _AppGraphicsPath = GraphicsPath

            '================================================================================
            'Code to pin deck layout to left side of screen when forcing to specific page
            '================================================================================

            Me.Top = 0
            Me.Left = 0
            ' Index equals the row letter (A=0 to D=3) times 6 plus the digit, so C2 is 2*6+2 =
            ' 14.
            _DeckPBlist.Add(0, imgDeckA0)
            _DeckPBlist.Add(1, imgDeckA1)
            _DeckPBlist.Add(2, imgDeckA2)
            _DeckPBlist.Add(3, imgDeckA3)
            _DeckPBlist.Add(4, imgDeckA4)
            _DeckPBlist.Add(5, imgDeckA5)
            _DeckPBlist.Add(6, imgDeckB0)
            _DeckPBlist.Add(7, imgDeckB1)
            _DeckPBlist.Add(8, imgDeckB2)
            _DeckPBlist.Add(9, imgDeckB3)
            _DeckPBlist.Add(10, imgDeckB4)
            _DeckPBlist.Add(11, imgDeckB5)
            _DeckPBlist.Add(12, imgDeckC0)
            _DeckPBlist.Add(13, imgDeckC1)
            _DeckPBlist.Add(14, imgDeckC2)
            _DeckPBlist.Add(15, imgDeckC3)
            _DeckPBlist.Add(16, imgDeckC4)
            _DeckPBlist.Add(17, imgDeckC5)
            _DeckPBlist.Add(18, imgDeckD0)
            _DeckPBlist.Add(19, imgDeckD1)
            _DeckPBlist.Add(20, imgDeckD2)
            _DeckPBlist.Add(21, imgDeckD3)
            _DeckPBlist.Add(22, imgDeckD4)
            _DeckPBlist.Add(23, imgDeckD5)

            ' An unknown step raises an exception, which is caught below and re-raised to the
            ' caller.
            If _DeckPopulation.DeckList.ContainsKey(_MajorStep) Then
                lblApplicationName.Visible = True
                lblStepName.Visible = True
                lblApplicationName.Text = "Application: " & _DeckPopulation.ApplicationName
                ' When the step has no name, lblStepName keeps its designer text.
                If _DeckPopulation.DeckList(MajorStep).MajorStepName <> String.Empty Then
                    lblStepName.Text = _DeckPopulation.DeckList(MajorStep).MajorStepName
                End If
                ' All 24 boxes are drawn, including indexes absent from the layout, which get
                ' "Empty.png".
                For i As Integer = 0 To 23
                    Dim pb As PictureBox = Nothing
                    _DeckPBlist.TryGetValue(i, pb)
                    If pb IsNot Nothing Then
                        FillDeckLocation(i, pb)
                    End If
                Next
            Else
                Throw New Exception("MajorStep #" & _MajorStep & " does not exist.  The application developer needs to modify the VSTA code to utilize the correct Method Step." + Environment.NewLine + "frmDeckLayout: PrepareContentForDisplay")
            End If
        Catch ex As Exception
            ' Re-raises through the VB Err object with this method as the source, so the caller
            ' receives the failure instead of a message box appearing here.
            Err.Raise(Err.Number, "frmDeckLayout.PrepareContentForDisplay", Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the layout first. When a whole-deck photo exists for the step, it then shows
    ''' frmDeckConfirmationPhoto modally over the Maestro host window; the form is closed in every
    ''' case.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Me.Hide()

            If DoesEntireDeckPhotoExist() Then
                Dim CapturePhotoOptionForm As New frmDeckConfirmationPhoto
                CapturePhotoOptionForm.ShowDialog(_maestro.HostWindow)
                CapturePhotoOptionForm.Dispose()
            End If

        Catch ex As Exception
            MessageBox.Show(Me, "Error in frmDeckLayout.cmdOK_Click: " & ex.Message & _
                                vbCrLf & vbCrLf & "NOTE: When given the opportunity, Stop Execution of the application and call Caliper Service.", DECKLAYOUT_ERROR_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            _maestro.RaiseErrorFromVSTA(-9999, "frmDeckLayout.cmdOK_Click", ex.Message + vbNewLine + "NOTE: Please Stop Execution of the application and call Caliper Service.")
        Finally
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Cancel flags the run as aborted through the host global g_ApplicationAborted. The catch
    ''' tries the write once more before reporting, and the form closes either way.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            _maestro.SetGlobalVariableValue("g_ApplicationAborted", True)
        Catch ex As Exception
            _maestro.SetGlobalVariableValue("g_ApplicationAborted", True)
            _maestro.RaiseErrorFromVSTA(-9999, "Deck Layout Form", "Unable to write to global variables:  g_NumberOfColumnsToProcess or g_IsAdapterPreBroadcast")
        Finally
            Me.Hide()
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The click handlers pass one-based positions, A0 as 1 up to D5 as 24, which
    ''' PrepDeckLocationInfoAndDisplay turns back into indexes 0 to 23.
    ''' </summary>
    Private Sub imgDeckA0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckA0.Click
        PrepDeckLocationInfoAndDisplay(1)
    End Sub

    Private Sub imgDeckA1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckA1.Click
        PrepDeckLocationInfoAndDisplay(2)
    End Sub

    Private Sub imgDeckA2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckA2.Click
        PrepDeckLocationInfoAndDisplay(3)
    End Sub

    Private Sub imgDeckA3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckA3.Click
        PrepDeckLocationInfoAndDisplay(4)
    End Sub

    Private Sub imgDeckA4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckA4.Click
        PrepDeckLocationInfoAndDisplay(5)
    End Sub

    Private Sub imgDeckA5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckA5.Click
        PrepDeckLocationInfoAndDisplay(6)
    End Sub

    Private Sub imgDeckB0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckB0.Click
        PrepDeckLocationInfoAndDisplay(7)
    End Sub

    Private Sub imgDeckB1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckB1.Click
        PrepDeckLocationInfoAndDisplay(8)
    End Sub

    Private Sub imgDeckB2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckB2.Click
        PrepDeckLocationInfoAndDisplay(9)
    End Sub

    Private Sub imgDeckB3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckB3.Click
        PrepDeckLocationInfoAndDisplay(10)
    End Sub

    Private Sub imgDeckB4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckB4.Click
        PrepDeckLocationInfoAndDisplay(11)
    End Sub

    Private Sub imgDeckB5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckB5.Click
        PrepDeckLocationInfoAndDisplay(12)
    End Sub

    Private Sub imgDeckC0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckC0.Click
        PrepDeckLocationInfoAndDisplay(13)
    End Sub

    Private Sub imgDeckC1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckC1.Click
        PrepDeckLocationInfoAndDisplay(14)
    End Sub

    Private Sub imgDeckC2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckC2.Click
        PrepDeckLocationInfoAndDisplay(15)
    End Sub

    Private Sub imgDeckC3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckC3.Click
        PrepDeckLocationInfoAndDisplay(16)
    End Sub

    Private Sub imgDeckC4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckC4.Click
        PrepDeckLocationInfoAndDisplay(17)
    End Sub

    Private Sub imgDeckC5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckC5.Click
        PrepDeckLocationInfoAndDisplay(18)
    End Sub

    Private Sub imgDeckD0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckD0.Click
        PrepDeckLocationInfoAndDisplay(19)
    End Sub

    Private Sub imgDeckD1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckD1.Click
        PrepDeckLocationInfoAndDisplay(20)
    End Sub

    Private Sub imgDeckD2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckD2.Click
        PrepDeckLocationInfoAndDisplay(21)
    End Sub

    Private Sub imgDeckD3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckD3.Click
        PrepDeckLocationInfoAndDisplay(22)
    End Sub

    Private Sub imgDeckD4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckD4.Click
        PrepDeckLocationInfoAndDisplay(23)
    End Sub

    ''' <summary>
    ''' D5 is index 23, the position FillDeckLocation draws as the tips waste chute.
    ''' </summary>
    Private Sub imgDeckD5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imgDeckD5.Click
        PrepDeckLocationInfoAndDisplay(24)
    End Sub

    ''' <summary>
    ''' Arrow keys move the selection; every key press, arrow or not, is marked handled.
    ''' </summary>
    Private Sub frmDeckLayout_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        SyncLock _KeyPressLock
            Select Case e.KeyCode
                Case Keys.Down
                    PrepNext(KeyStrokeDirection.Down)
                Case Keys.Up
                    PrepNext(KeyStrokeDirection.Up)
                Case Keys.Left
                    PrepNext(KeyStrokeDirection.Left)
                Case Keys.Right
                    PrepNext(KeyStrokeDirection.Right)
            End Select
            e.Handled = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Moves the selection from _DeckPosition one step at a time in Direction, skipping indexes not
    ''' in the current step's layout. The first listed index found is shown, passed back as a
    ''' one-based position.
    ''' </summary>
    Private Sub PrepNext(ByVal Direction As KeyStrokeDirection)
        Try
            Dim Position As Integer = GetNext(_DeckPosition, Direction)
            ' The loop ends only once it reaches a position listed in DeckLayoutList. Up and Down
            ' only visit the four positions of the starting column, while Left and Right visit all
            ' 24. If the search comes back to the starting position, the selection stays as it is.
            While (Not DetermineIfValidPosition(Position))
                Position = GetNext(Position, Direction)
                If Position = _DeckPosition Then Exit Sub
            End While
            PrepDeckLocationInfoAndDisplay(Position + 1)
        Catch ex As Exception
            MessageBox.Show(Me, "Error in frmDeckLayout.PrepNext: " & ex.Message & _
                                vbCrLf & vbCrLf & "NOTE: When given the opportunity, Stop Execution of the application and call Caliper Service.", DECKLAYOUT_ERROR_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            _maestro.RaiseErrorFromVSTA(-9999, "frmDeckLayout.PrepNext", ex.Message + vbNewLine + "NOTE: Please Stop Execution of the application and call Caliper Service.")
        End Try
    End Sub

    ''' <summary>
    ''' True when the current step's layout has an entry for the zero-based index.
    ''' </summary>
    Private Function DetermineIfValidPosition(ByVal Position As Integer) As Boolean
        Return _DeckPopulation.DeckList(_MajorStep).DeckLayoutList.ContainsKey(Position)
    End Function

    ''' <summary>
    ''' Returns the neighbouring index on the 4-row by 6-column grid, wrapping at the edges. Down
    ''' adds 6 and wraps from row D to row A, so 20 (D2) becomes 2 (A2), and Up from 3 gives 21.
    ''' Left from 0 gives 23 and Right from 23 gives 0, so Left and Right run through all rows as
    ''' one 24-step ring.
    ''' </summary>
    Private Function GetNext(ByVal CurrentPostion As Integer, ByVal Direction As KeyStrokeDirection) As Integer
        Dim Result As Integer

        Select Case Direction
            Case KeyStrokeDirection.Down
                If CurrentPostion < 18 Then
                    Result = CurrentPostion + 6
                Else
                    Result = CurrentPostion - 18
                End If
            Case KeyStrokeDirection.Up
                If CurrentPostion > 5 Then
                    Result = CurrentPostion - 6
                Else
                    Result = CurrentPostion + 18
                End If
            Case KeyStrokeDirection.Left
                If CurrentPostion > 0 Then
                    Result = CurrentPostion - 1
                Else
                    Result = CurrentPostion + 23
                End If
            Case KeyStrokeDirection.Right
                If CurrentPostion < 23 Then
                    Result = CurrentPostion + 1
                Else
                    Result = CurrentPostion - 23
                End If
        End Select

        Return Result
    End Function

    ''' <summary>
    ''' True when EntireDeckPhoto.png or EntireDeckPhoto.jpg exists under the common application
    ''' data folder, in the subfolder named by the host global g_DeckLayoutFolder and then by
    ''' g_MajorStep. For example, folder "Layouts" and step 2 give
    ''' ...\Layouts\2\EntireDeckPhoto.png. The step comes from the host global, not from _MajorStep.
    ''' </summary>
    Private ReadOnly Property DoesEntireDeckPhotoExist() As Boolean
        Get
            Dim PhotoPath As String = System.IO.Path.Combine( _
                                                              System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), _
                                                              CStr(_maestro.GetGlobalVariableValue("g_DeckLayoutFolder")))
            PhotoPath = System.IO.Path.Combine(PhotoPath, CStr(_maestro.GetGlobalVariableValue("g_MajorStep")))
            PhotoPath = System.IO.Path.Combine(PhotoPath, "EntireDeckPhoto")
            ' .png is checked before .jpg, and either file is enough.
            If System.IO.File.Exists(PhotoPath + ".png") Then Return True Else If System.IO.File.Exists(PhotoPath + ".jpg") Then Return True Else Return False
        End Get
    End Property
End Class
