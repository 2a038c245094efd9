' Models the deck layout used at each major step of a run. CDeckPopulation holds one CDeck per
' major step, keyed by step number. Each CDeck holds CDeckLocation entries keyed by a position
' number from 0 to 23. Positions are named by a letter A to D, covering four groups of six,
' followed by a digit from 0 to 5. The two Lookup functions convert between names and numbers and
' exist with identical logic in both CDeckLocation and CDeckPopulation. InitializeMajorSteps must
' run first to create the step decks and fill every position as Unused. AddConsumableToMajorStep
' then replaces single positions, attaching any custom image and description files found on disk.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.IO
Imports System.Drawing
Imports System.Collections
Imports System.Security
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' A collection of deck layouts per major step
''' </summary>
Public Class CDeck

    ''' <summary>
    ''' Ordered deck layout list
    ''' </summary>
    Private m_DeckLayoutList As New SortedList(Of Integer, CDeckLocation)

    ''' <summary>
    ''' Major step name in ordered deck layout list
    ''' </summary>
    Private m_MajorStepName As String

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Returns the live list, so callers that add or remove entries change this deck directly.
    ''' </summary>
    Public Property DeckLayoutList() As SortedList(Of Integer, CDeckLocation)
        Get
            Return m_DeckLayoutList
        End Get
        Set(ByVal value As SortedList(Of Integer, CDeckLocation))
            m_DeckLayoutList = value
        End Set
    End Property

    Public Property MajorStepName() As String
        Get
            Return m_MajorStepName
        End Get
        Set(ByVal Value As String)
            m_MajorStepName = Value
        End Set
    End Property
End Class

''' <summary>
''' Contains information on a particular Deck Location
''' </summary>
Public Class CDeckLocation

    ''' <summary>
    ''' The single stored form of the position; DeckPosition is derived from it in both directions.
    ''' </summary>
    Private _DeckPositionNumber As Integer
    Private _MaestroConsumableName As String
    Private _ConsumableName As String
    Private _MaestroConsumableDescription As String
    Private _CustomDescription As String
    Private _NumberOfStackedConsumables As Integer
    Private _Lid As Boolean
    Private _ImageFilename As String
    Private _LocationType As Maestro.eLocationType

    Public Property DeckPositionNumber() As Integer
        Get
            Return _DeckPositionNumber
        End Get
        Set(ByVal value As Integer)
            _DeckPositionNumber = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the stored number to a name, for example 9 gives "B3". The setter parses
    ''' a name, for example "B3" gives 3 + 6 = 9, and throws when LookupDeckNumber returns -1.
    ''' </summary>
    Public Property DeckPosition() As String
        Get
            Return LookupDeckNumberID(_DeckPositionNumber)
        End Get
        Set(ByVal value As String)
            _DeckPositionNumber = LookupDeckNumber(value)
            If _DeckPositionNumber = -1 Then
                Throw New Exception("CDeckLocation.DeckPosition: Deck Position: " & value & " is invalid.")
            End If
        End Set
    End Property

    Public Property MaestroConsumableName() As String
        Get
            Return _MaestroConsumableName
        End Get
        Set(ByVal value As String)
            _MaestroConsumableName = value
        End Set
    End Property

    Public Property ConsumableName() As String
        Get
            Return _ConsumableName
        End Get
        Set(ByVal value As String)
            _ConsumableName = value
        End Set
    End Property

    Public Property MaestroConsumableDescription() As String
        Get
            Return _MaestroConsumableDescription
        End Get
        Set(ByVal value As String)
            _MaestroConsumableDescription = value
        End Set
    End Property

    Public Property CustomDescription() As String
        Get
            Return _CustomDescription
        End Get
        Set(ByVal value As String)
            _CustomDescription = value
        End Set
    End Property

    Public Property NumberOfStackedConsumables() As Integer
        Get
            Return _NumberOfStackedConsumables
        End Get
        Set(ByVal value As Integer)
            _NumberOfStackedConsumables = value
        End Set
    End Property

    Public Property ImageFilename() As String
        Get
            Return _ImageFilename
        End Get
        Set(ByVal value As String)
            _ImageFilename = value
        End Set
    End Property

    Public Property Lid() As Boolean
        Get
            Return _Lid
        End Get
        Set(ByVal value As Boolean)
            _Lid = value
        End Set
    End Property

    Public Property LocationType() As Maestro.eLocationType
        Get
            Return _LocationType
        End Get
        Set(ByVal value As Maestro.eLocationType)
            _LocationType = value
        End Set
    End Property

	''' <summary>
	''' Operator precedence matters here: "-" binds tighter than "&amp;", so for 7, Format gives
	''' "7", "7" - 6 gives 1, and the result is "B1". Negative numbers fall into the A branch, so -1
	''' gives "A-1". Numbers from 24 upwards give an empty string.
	''' </summary>
	Public Function LookupDeckNumberID(ByVal deckNum As Integer) As String
		Dim deckID As String
		deckID = String.Empty

		If deckNum < 6 Then
			deckID = "A" & Format(deckNum, "")
		Else
			If deckNum < 12 Then 'B Deck
				deckID = "B" & Format(deckNum, "") - 6
			Else
				If deckNum < 18 Then 'C Deck
					deckID = "C" & Format(deckNum, "") - 12
				Else
					If deckNum < 24 Then 'D Deck
						deckID = "D" & Format(deckNum, "") - 18
					End If
				End If
			End If
		End If

		LookupDeckNumberID = deckID

	End Function

    ''' <summary>
    ''' Only the second character is read as the digit, so "C4" gives 4 + 12 = 16, and "A12" is read
    ''' as "A1". A letter other than uppercase A to D, or a digit above 5, gives -1. A string
    ''' shorter than two characters, or a non-digit second character, throws instead of returning
    ''' -1.
    ''' </summary>
    Public Function LookupDeckNumber(ByVal deckID As String) As Integer
        Dim deckNum As Integer
        deckNum = Convert.ToInt32(deckID.Substring(1, 1))

        If deckNum < 0 Or deckNum > 5 Then
            deckNum = -1
        Else
            Select Case deckID.Substring(0, 1)
                Case "A"
                    deckNum = deckNum
                Case "B"
                    deckNum = deckNum + 6
                Case "C"
                    deckNum = deckNum + 12
                Case "D"
                    deckNum = deckNum + 18
                Case Else
                    deckNum = -1
            End Select
        End If
        LookupDeckNumber = deckNum
    End Function

End Class

''' <summary>
''' Owns the per-step decks and is the usual entry point for building and editing layouts.
''' </summary>
Public Class CDeckPopulation

    ''' <summary>
    ''' Ordered list of deck layouts per major step
    ''' </summary>
    Private m_DeckLayoutList As New SortedList(Of Integer, CDeck)

    Private m_ApplicationName As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Steps are keyed 1 to NumberOfMajorSteps, and names are read from MajorStepNames(1) upward.
    ''' Element 0 is ignored, so the array needs at least NumberOfMajorSteps + 1 entries. Calling
    ''' this twice throws, because SortedList.Add rejects the existing keys.
    ''' </summary>
    Public Sub InitializeMajorSteps(ByVal NumberOfMajorSteps As Integer, ByVal MajorStepNames() As String, ByVal ApplicationName As String)
        m_ApplicationName = ApplicationName
        For i As Integer = 1 To NumberOfMajorSteps
            Dim deck As New CDeck
            deck.MajorStepName = MajorStepNames(i)
            m_DeckLayoutList.Add(i, deck)
            ' Every position is routed through AddConsumableToMajorStep, so even empty positions
            ' pick up any custom image or description on disk.
            For j As Integer = 0 To 23
                AddConsumableToMajorStep(i, LookupDeckNumberID(j), Maestro.eLocationType.Unused, String.Empty, String.Empty, 0, False)
            Next
            deck = Nothing
        Next
    End Sub

    Public Property ApplicationName() As String
        Get
            Return m_ApplicationName
        End Get
        Set(ByVal Value As String)
            m_ApplicationName = Value
        End Set
    End Property


    Public Property DeckList() As SortedList(Of Integer, CDeck)
        Get
            Return m_DeckLayoutList
        End Get
        Set(ByVal Value As SortedList(Of Integer, CDeck))
            m_DeckLayoutList = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds a fresh CDeckLocation and replaces whatever is already at that position in the given
    ''' step. The step must already exist, or indexing m_DeckLayoutList throws.
    ''' </summary>
    Public Sub AddConsumableToMajorStep(ByVal MajorStep As Integer, ByVal DeckPosition As String, ByVal LocationType As Maestro.eLocationType, ByVal ConsumableName As String, ByVal MaestroConsumableName As String, ByVal NumberOfStackedConsumables As Integer, ByVal Lid As Boolean)
        Dim CustomDescriptionFilename As String
        Dim ImageSaveFileName As String
        Dim CustomDeckImagesFolder As String
        Dim DeckLayoutLocation As New CDeckLocation
        ' An invalid position name throws here, before any file lookup or list change.
        DeckLayoutLocation.DeckPosition = DeckPosition
        DeckLayoutLocation.LocationType = LocationType
        DeckLayoutLocation.Lid = False
        ' The stack count is forced to 0 when there is no consumable name, whatever value was
        ' passed in.
        If ConsumableName <> String.Empty Then
            DeckLayoutLocation.NumberOfStackedConsumables = NumberOfStackedConsumables
        Else
            DeckLayoutLocation.NumberOfStackedConsumables = 0
        End If
        DeckLayoutLocation.ConsumableName = ConsumableName
        DeckLayoutLocation.MaestroConsumableName = MaestroConsumableName
        DeckLayoutLocation.Lid = Lid

        ' The base folder is the common application data folder combined with the value of the
        ' global variable g_DeckLayoutFolder. Files are looked up as <base>\<step>\<position
        ' name>, for example <base>\2\B1.png.
        CustomDeckImagesFolder = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), _maestro.GetGlobalVariableValue("g_DeckLayoutFolder"))

        'Find custom deck image if exists
        ImageSaveFileName = System.IO.Path.Combine(CustomDeckImagesFolder, MajorStep & "\" & DeckPosition)
        ' A .png file is preferred over a .jpg. If neither exists, ImageFilename stays Nothing.
        If System.IO.File.Exists(ImageSaveFileName & ".png") Then
            DeckLayoutLocation.ImageFilename = ImageSaveFileName & ".png"
        ElseIf System.IO.File.Exists(ImageSaveFileName & ".jpg") Then
            DeckLayoutLocation.ImageFilename = ImageSaveFileName & ".jpg"
        End If

        'Look for custom deck description
        CustomDescriptionFilename = System.IO.Path.Combine(CustomDeckImagesFolder, MajorStep & "\" & DeckPosition & ".txt")
        ' The whole text file becomes the custom description for this step and position.
        If System.IO.File.Exists(CustomDescriptionFilename) Then
            DeckLayoutLocation.CustomDescription = System.IO.File.ReadAllText(CustomDescriptionFilename)
        End If

        ' Any existing entry is removed first, because SortedList.Add throws on a duplicate key,
        ' so adding acts as replacing.
        If m_DeckLayoutList(MajorStep).DeckLayoutList.ContainsKey(DeckLayoutLocation.DeckPositionNumber) = True Then
            m_DeckLayoutList(MajorStep).DeckLayoutList.Remove(DeckLayoutLocation.DeckPositionNumber)
        End If
        m_DeckLayoutList(MajorStep).DeckLayoutList.Add(DeckLayoutLocation.DeckPositionNumber, DeckLayoutLocation)

        DeckLayoutLocation = Nothing
    End Sub

    ''' <summary>
    ''' Deletes the position entirely instead of resetting it to Unused, so the key is absent
    ''' afterwards. An absent or invalid position, which maps to key -1, is silently ignored.
    ''' </summary>
    Public Sub RemoveConsumableFromMajorStep(ByVal MajorStep As Integer, ByVal DeckLocation As String)
        If m_DeckLayoutList(MajorStep).DeckLayoutList.ContainsKey(LookupDeckNumber(DeckLocation)) = True Then
            m_DeckLayoutList(MajorStep).DeckLayoutList.Remove(LookupDeckNumber(DeckLocation))
        End If
    End Sub

	''' <summary>
	''' Same mapping as CDeckLocation.LookupDeckNumberID; for example, 13 gives "C1" and 24 gives an
	''' empty string.
	''' </summary>
	Public Function LookupDeckNumberID(ByVal deckNum As Integer) As String
		Dim deckID As String
		deckID = String.Empty

		If deckNum < 6 Then
			deckID = "A" & Format(deckNum, "")
		Else
			If deckNum < 12 Then 'B Deck
				deckID = "B" & Format(deckNum, "") - 6
			Else
				If deckNum < 18 Then 'C Deck
					deckID = "C" & Format(deckNum, "") - 12
				Else
					If deckNum < 24 Then 'D Deck
						deckID = "D" & Format(deckNum, "") - 18
					End If
				End If
			End If
		End If

		LookupDeckNumberID = deckID

	End Function

	''' <summary>
	''' Same parsing as CDeckLocation.LookupDeckNumber; for example, "D5" gives 23 and "E1" gives
	''' -1.
	''' </summary>
	Public Function LookupDeckNumber(ByVal deckID As String) As Integer
		Dim deckNum As Integer
		deckNum = Convert.ToInt32(deckID.Substring(1, 1))

		If deckNum < 0 Or deckNum > 5 Then
			deckNum = -1
		Else
			Select Case deckID.Substring(0, 1)
				Case "A"
					deckNum = deckNum
				Case "B"
					deckNum = deckNum + 6
				Case "C"
					deckNum = deckNum + 12
				Case "D"
					deckNum = deckNum + 18
				Case Else
					deckNum = -1
			End Select
		End If
		LookupDeckNumber = deckNum
	End Function

    ''' <summary>
    ''' Lets callers confirm a step was initialized before calling the Add and Remove methods, which
    ''' index the step directly and throw when it is missing.
    ''' </summary>
    Public Function MajorStepExist(ByVal MajorStep As Integer) As Boolean
        If m_DeckLayoutList.ContainsKey(MajorStep) = True Then
            MajorStepExist = True
        Else
            MajorStepExist = False
        End If
    End Function

End Class
