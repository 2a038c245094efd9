Option Explicit On
Option Strict On
''' <summary>
''' One deck position. The constructor creates the gripper, gantry and taught coordinate objects, so
''' their pass-through properties work from the start. TaughtCoordinate can be replaced, and setting
''' it to Nothing makes PickZHeight throw.
''' </summary>
Public Class CDeckInfo

    ''' <summary>
    ''' These offsets share the units of the taught Z coordinate.
    ''' </summary>
    Private Const TEACH_BLOCK_HEIGHT As Double = 14.35
    Private Const TOLERANCE As Double = 2
    ''' <summary>
    ''' Subtracted from every pick height, whatever the deck type.
    ''' </summary>
    Private Const TIP_LENGTH As Integer = 52
    ''' <summary>
    ''' Subtracted only on sunken decks, and only for deck IDs A0 through D1.
    ''' </summary>
    Private Const RECESS_DECK_OFFSET As Integer = 38

    Private m_DeckID As String
    Private m_DeckNumber As Integer
    ''' <summary>
    ''' Created in the constructor and never replaced, so the LeftGripper pass-through properties
    ''' can always dereference it.
    ''' </summary>
    Private m_LeftGripper As CLeftGripper
    ''' <summary>
    ''' Created in the constructor with no setter, so the GantryHead pass-through properties always
    ''' have an object to read and write.
    ''' </summary>
    Private m_GantryHead As CGantry
    Private m_NumStackedPlates As Integer
    ''' <summary>
    ''' PickZHeight adds this only when the deck is sunken. On other decks the value is stored but
    ''' does not change the pick height.
    ''' </summary>
    Private m_ConsumableHeight As Double
    Private m_TaughtCoordinate As CCoordinate
    Private m_MinSafePickHeight As Double
    Private m_IsEmpty As Boolean
    Private m_LayoutName As String
    Private m_IsConflict As Boolean
    ''' <summary>
    ''' Chooses which branch PickZHeight takes: the recess offset or the teach block offset.
    ''' </summary>
    Private m_IsSunkenDeckNGS As Boolean

    Public Property DeckID() As String
        Get
            Return m_DeckID
        End Get
        Set(ByVal Value As String)
            m_DeckID = Value
        End Set
    End Property

    Public Property DeckNumber() As Integer
        Get
            Return m_DeckNumber
        End Get
        Set(ByVal Value As Integer)
            m_DeckNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the gripper, gantry and coordinate objects before any property is touched.
    ''' Constructors that add their own setup should chain through this one.
    ''' </summary>
    Public Sub New()
        m_GantryHead = New CGantry()
        m_LeftGripper = New CLeftGripper
        m_TaughtCoordinate = New CCoordinate
    End Sub

    Public Sub New(ByVal deckID As String)
        ' Chaining here creates the owned objects first, then the deck ID is recorded.
        Me.New()
        m_DeckID = deckID
    End Sub


    Public Property NumStackedPlates() As Integer
        Get
            Return m_NumStackedPlates
        End Get
        Set(ByVal Value As Integer)
            m_NumStackedPlates = Value
        End Set
    End Property

    Public Property ConsumableHeight() As Double
        Get
            Return m_ConsumableHeight
        End Get
        Set(ByVal Value As Double)
            m_ConsumableHeight = Value
        End Set
    End Property

    Public Property TaughtCoordinate() As CCoordinate
        Get
            Return m_TaughtCoordinate
        End Get
        Set(ByVal Value As CCoordinate)
            m_TaughtCoordinate = Value
        End Set
    End Property


    Public Property LayoutName() As String
        Get
            Return m_LayoutName
        End Get
        Set(ByVal Value As String)
            m_LayoutName = Value
        End Set
    End Property


    Public Function IsSafeToPick() As Boolean
        Dim res As Boolean = False

        Return res
    End Function

    ''' <summary>
    ''' Pick height is the taught Z minus the tip length, then adjusted by deck type. Not sunken:
    ''' subtract the teach block and ignore the consumable height, so Z 100 gives 100 - 52 - 14.35 =
    ''' 33.65. Sunken, deck A1, consumable 10: 100 - 52 - 38 + 10 = 20.
    ''' </summary>
    Public Function PickZHeight() As Double
        ' Starts as the consumable height. The non-sunken branch zeroes it, so the final sum adds
        ' it only for sunken decks.
        Dim teachHeight As Double = Me.m_ConsumableHeight
        ' The tip length is removed first in both branches. For example, Z 80 gives 80 - 52 = 28
        ' before any deck adjustment.
        Dim dblHeight As Double = Me.m_TaughtCoordinate.ZCoordinate + (-1 * TIP_LENGTH)

        ' The ID test compares DeckID with fixed strings. A deck ID of Nothing matches none of
        ' them. For example, sunken deck E1 with Z 100 and consumable 10 gives 100 - 52 + 10 = 58.
        If m_IsSunkenDeckNGS Then
            ' Other sunken positions get no recess offset but still add the consumable height.
            If Me.DeckID = "A0" Or Me.DeckID = "B0" Or Me.DeckID = "C0" Or Me.DeckID = "D0" Or _
                (Me.DeckID = "A1" Or Me.DeckID = "B1" Or Me.DeckID = "C1" Or Me.DeckID = "D1") Then
                dblHeight += (-1 * RECESS_DECK_OFFSET)
            End If


        ElseIf Not m_IsSunkenDeckNGS Then

            ' This qualified name refers to the same TEACH_BLOCK_HEIGHT constant declared in this
            ' class.
            dblHeight += (-1 * Modified_TruSEQ_DNA_Library_PrepMacros.vbproj.CDeckInfo.TEACH_BLOCK_HEIGHT)
            ' Consumable height counts only on the sunken deck.
            teachHeight = 0
        End If


        ' Combines the deck-adjusted height with the consumable height, which is zero on
        ' non-sunken decks.
        Dim res As Double = dblHeight + teachHeight
        Return res
    End Function


    ''' <summary>
    ''' Read-only, and nothing in this class assigns m_IsEmpty, so the value reflects only its field
    ''' state.
    ''' </summary>
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return m_IsEmpty
        End Get
    End Property

    Public Property IsConflict() As Boolean
        Get
            Return m_IsConflict
        End Get
        Set(ByVal Value As Boolean)
            m_IsConflict = Value
        End Set
    End Property

    ''' <summary>
    ''' The gripper and gantry properties read and write Single values on the owned objects.
    ''' PickZHeight, by contrast, works in Double from the taught coordinate.
    ''' </summary>
    Public Property LeftGripperX() As Single
        Get
            Return m_LeftGripper.XCoordinate
        End Get
        Set(ByVal Value As Single)
            m_LeftGripper.XCoordinate = Value
        End Set
    End Property

    Public Property LeftGripperY() As Single
        Get
            Return m_LeftGripper.YCoordinate
        End Get
        Set(ByVal Value As Single)
            m_LeftGripper.YCoordinate = Value
        End Set
    End Property

    Public Property LeftGripperZ() As Single
        Get
            Return m_LeftGripper.ZCoordinate
        End Get
        Set(ByVal Value As Single)
            m_LeftGripper.ZCoordinate = Value
        End Set
    End Property

    Public Property GantryHeadX() As Single
        Get
            Return m_GantryHead.XCoordinate
        End Get
        Set(ByVal Value As Single)
            m_GantryHead.XCoordinate = Value
        End Set
    End Property

    Public Property GantryHeadY() As Single
        Get
            Return m_GantryHead.YCoordinate
        End Get
        Set(ByVal Value As Single)
            m_GantryHead.YCoordinate = Value
        End Set
    End Property

    Public Property GantryHeadZ() As Single
        Get
            Return m_GantryHead.ZCoordinate
        End Get
        Set(ByVal Value As Single)
            m_GantryHead.ZCoordinate = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing this flag between calls changes what PickZHeight returns for the same taught Z,
    ''' because it selects the offset branch.
    ''' </summary>
    Public Property IsSunkenDeckNGS() As Boolean
        Get
            Return m_IsSunkenDeckNGS
        End Get
        Set(ByVal value As Boolean)
            m_IsSunkenDeckNGS = value
        End Set
    End Property
End Class
