' Represents one lab consumable definition as a flat set of text, number and flag fields exposed
' through IConsumable, and derives its well volume and dVdH from those fields. Category, density,
' well shape and bottom shape are kept as the text that was set or loaded. The four lookup tables
' built in the constructor turn that text into enum values on demand, so the volume and dVdH
' getters fail unless those strings match a table key exactly. Load and Save move most fields to
' and from an IGPersistObject between begin and end calls on the same tag. CompareTo collects
' per-field differences into three parallel arrays and returns flags for same data, same name and
' same ID. Copy transfers every property from another instance, including the notch flags and
' color, which are neither persisted nor compared.
Option Strict Off
Imports MileVia.Shared.GeneralInterfaces

''' <summary>
''' Serializable lets the whole instance, including its four lookup dictionaries, go through .NET
''' serialization. The fixed Guid and AutoDual class interface give COM clients a stable class
''' identity and a dual interface generated from the public members, so reordering or renaming
''' public members changes what those clients bind to.
''' </summary>
<Serializable(), _
 System.Runtime.InteropServices.Guid("AE349692-FF9D-449b-9BF5-46D6BA4F2565"), _
 System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
Public Class clsConsumable
    Implements IConsumable

    'Consumables values start with m_
    '======================================================
    'Persist (save/load) related constant definitions
    '======================================================
    'Define Tags
    Private Const CONSUMABLE_TAG As String = "Consumable"
    ''' <summary>
    ''' Each tag names one field in the persisted record, and Load and Save must use the same tag
    ''' for that field; both methods refer to these shared constants so they cannot drift apart.
    ''' </summary>
    Private Const CONSUMABLE_ID As String = "ConsumableID"
    Private Const CONSUMABLE_NAME As String = "ConsumableName"
    Private Const CONSUMABLE_CATEGORY As String = "Category"
    Private Const CONSUMABLE_DENSITY As String = "Density"
    Private Const CONSUMABLE_WELLS_BOTTOM_SHAPE As String = "WellsBottomShape"
    Private Const CONSUMABLE_WELLS_SHAPE As String = "WellsShape"
    Private Const CONSUMABLE_MANUFACTURER As String = "Manufacturer"
    Private Const CONSUMABLE_READ_ONLY As String = "ReadOnly"
    Private Const CONSUMABLE_ROW_OFFSET As String = "RowOffset"
    Private Const CONSUMABLE_COLUMN_OFFSET As String = "ColumnOffset"
    Private Const CONSUMABLE_WIDTH As String = "Width"
    Private Const CONSUMABLE_LENGTH As String = "Length"
    Private Const CONSUMABLE_HEIGHT As String = "Height"
    Private Const CONSUMABLE_WELLS_DIAMETER As String = "WellsDiameter"
    Private Const CONSUMABLE_WELLS_DEPTH As String = "WellsDepth"
    Private Const CONSUMABLE_DESCRIPTION As String = "Description"
    Private Const CONSUMABLE_PART_NUMBER As String = "PartNumber"
    Private Const CONSUMABLE_T2_STACKING_HEIGHT As String = "T2StackingHeight"
    Private Const CONSUMABLE_T2_STACKING_OFFSET As String = "T2StackingOffset"
    Private Const CONSUMABLE_INSIDE_LENGTH As String = "InsideLength"
    Private Const CONSUMABLE_INSIDE_WIDTH As String = "InsideWidth"
    Private Const CONSUMABLE_COLUMNS As String = "Columns"
    Private Const CONSUMABLE_ROWS As String = "Rows"
    Private Const CONSUMABLE_ROW_PITCH As String = "RowPitch"
    Private Const CONSUMABLE_COLUMN_PITCH As String = "ColumnPitch"

    'Define "man-readable" field names
    Const BOTTOM_SHAPE_DESCRIPTION As String = "Bottom Shape"
    ''' <summary>
    ''' These are the labels CompareTo writes into the difference list. Description, valid
    ''' source/destination, top dimensions, change comment and user name are labelled with their
    ''' persist tags instead, so the list mixes spaced labels such as "Row Pitch" with tags such as
    ''' "WidthAtTop".
    ''' </summary>
    Const CATEGORY_DESCRIPTION As String = "Category"
    Const COLUMN_OFFSET_DESCRIPTION As String = "Column Offset"
    Const COLUMN_PITCH_DESCRIPTION As String = "Column Pitch"
    Const COLUMNS_DESCRIPTION As String = "Columns"
    Const DENSITY_DESCRIPTION As String = "Density"
    Const HEIGHT_DESCRIPTION As String = "Height"
    Const RESERVOIR_LENGTH_DESCRIPTION As String = "Reservoir Length"
    Const RESERVOIR_WIDTH_DESCRIPTION As String = "Reservoir Width"
    Const LENGTH_DESCRIPTION As String = "Length"
    Const MANUFACTURER_DESCRIPTION As String = "Manufacturer"
    Const PART_NUMBER_DESCRIPTION As String = "Part Number"
    Const READ_ONLY_DESCRIPTION As String = "Read Only"
    Const ROW_OFFSET_DESCRIPTION As String = "Row Offset"
    Const ROW_PITCH_DESCRIPTION As String = "Row Pitch"
    Const ROWS_DESCRIPTION As String = "Rows"
    Const T2_STACKING_HEIGHT_DESCRIPTION As String = "T2 Stacking Height"
    Const T2_STACKING_OFFSET_DESCRIPTION As String = "T2 Stacking Offset"
    Const WELL_DEPTH_DESCRIPTION As String = "Well Depth"
    Const WELLS_DIAMETER_DESCRIPTION As String = "Well Diameter"
    Const WELL_SHAPE_DESCRIPTION As String = "Well Shape"
    Const WIDTH_DESCRIPTION As String = "Width"

    ''' <summary>
    ''' These tags serve both for persistence and, in CompareTo, as the difference labels for their
    ''' fields.
    ''' </summary>
    Const CONSUMABLE_USER_NAME As String = "ConsumableUserName"
    Const CONSUMABLE_CHANGECOMMENT As String = "ChangeComment"
    Const CONSUMABLE_VALID_SOURCE As String = "ValidPipettingSource"
    Const CONSUMABLE_VALID_DESTINATION As String = "ValidPipettingDestination"
    Const CONSUMABLE_TOP_WIDTH As String = "WidthAtTop"
    Const CONSUMABLE_TOP_LENGTH As String = "LengthAtTop"
    Const CONSUMABLE_TOP_HEIGHT As String = "HeightOfTopDimensions"

    Const NOT_SPECIFIED As String = "Not Specified"
    '======================================================
    'Define interal variable
    Private m_collConsumableWellShape As Dictionary(Of String, enumConsumableWellShape)
    ''' <summary>
    ''' These are per-instance lookup tables from stored text to enum, filled in ClassInitialize and
    ''' indexed by the Get...AsEnum functions. Stored text that is not a key throws
    ''' KeyNotFoundException, and this includes text that differs only in letter case, since the
    ''' default comparer is case-sensitive. A Nothing string throws ArgumentNullException.
    ''' </summary>
    Private m_collConsumableDensity As Dictionary(Of String, enumConsumableDensity)
    Private m_collConsumableCategory As Dictionary(Of String, enumConsumableCategory)
    Private m_collConsumableWellBottom As Dictionary(Of String, enumConsumableWellBottom)


    'Define Setting and Getting of values

#Region "Properties and Variables Definitions"

    ''' <summary>
    ''' Category, density and the two shapes are held as text and converted to enums only when a
    ''' Get...AsEnum function is called, so an unknown value is stored without error and fails only
    ''' at lookup time.
    ''' </summary>
    Private m_sConsumableID As String
    Private m_sName As String
    Private m_sDescription As String
    Private m_sManufacturer As String
    Private m_sPartNumber As String
    Private m_sCategory As String
    Private m_sDensity As String
    ''' <summary>
    ''' Columns and rows are Short; Load narrows the persisted integer with CShort, which throws
    ''' OverflowException outside -32768 to 32767.
    ''' </summary>
    Private m_iColumns As Short
    Private m_iRows As Short
    Private m_sngRowPitch As Single
    Private m_sngColumnPitch As Single
    Private m_sWellShape As String
    Private m_sBottomShape As String
    Private m_sngRowOffset As Single
    Private m_sngColumnOffset As Single
    Private m_sngWidth As Single
    Private m_sngLength As Single
    Private m_sngHeight As Single
    Private m_sngWellsDiameter As Single
    Private m_sngWellsDepth As Single
    Private m_sngInsideLength As Single
    Private m_sngInsideWidth As Single
    Private m_sngT2StackingHeight As Single
    Private m_sngT2StackingOffset As Single
    Private m_bReadOnly As Boolean
    Private m_bIsValidSource As Boolean
    Private m_bIsValidDestination As Boolean
    Private m_sChangeComment As String
    Private m_sUserName As String
    Private m_sngTopWidth As Single
    Private m_sngTopLength As Single
    Private m_sngTopHeight As Single
    ''' <summary>
    ''' Notch flags and color are carried only in memory: Copy transfers them, but Load, Save and
    ''' CompareTo do not touch them, so a freshly constructed instance that is then loaded has them
    ''' at False and Nothing.
    ''' </summary>
    Private m_bNotchUL As Boolean
    Private m_bNotchUR As Boolean
    Private m_bNotchLL As Boolean
    Private m_bNotchLR As Boolean
    Private m_sColor As String

    ''' <summary>
    ''' The plain get/set accessors that follow do no validation, so, for example, Category can be
    ''' set to text that later makes GetCategoryAsEnum throw.
    ''' </summary>
    Public Property ConsumableID() As String Implements IConsumable.ConsumableID
        Get
            Return m_sConsumableID
        End Get
        Set(ByVal Value As String)
            m_sConsumableID = Value
        End Set
    End Property

    Public Property ConsumableName() As String Implements IConsumable.ConsumableName
        Get
            Return m_sName
        End Get
        Set(ByVal Value As String)
            m_sName = Value
        End Set
    End Property

    Public Property ConsumableDescription() As String Implements IConsumable.ConsumableDescription
        Get
            Return m_sDescription
        End Get
        Set(ByVal Value As String)
            m_sDescription = Value
        End Set
    End Property

    Public Property ConsumableChangeComment() As String Implements IConsumable.ConsumableChangeComment
        Get
            Return m_sChangeComment
        End Get
        Set(ByVal Value As String)
            m_sChangeComment = Value
        End Set
    End Property

    Public Property Manufacturer() As String Implements IConsumable.Manufacturer
        Get
            Return m_sManufacturer
        End Get
        Set(ByVal Value As String)
            m_sManufacturer = Value
        End Set
    End Property

    Public Property PartNumber() As String Implements IConsumable.PartNumber
        Get
            Return m_sPartNumber
        End Get
        Set(ByVal Value As String)
            m_sPartNumber = Value
        End Set
    End Property

    Public Property Width() As Single Implements IConsumable.Width
        Get
            Return m_sngWidth
        End Get
        Set(ByVal Value As Single)
            m_sngWidth = Value
        End Set
    End Property

    Public Property Length() As Single Implements IConsumable.Length
        Get
            Return m_sngLength
        End Get
        Set(ByVal Value As Single)
            m_sngLength = Value
        End Set
    End Property

    Public Property InsideLength() As Single Implements IConsumable.InsideLength
        Get
            Return m_sngInsideLength
        End Get
        Set(ByVal Value As Single)
            m_sngInsideLength = Value
        End Set
    End Property

    Public Property InsideWidth() As Single Implements IConsumable.InsideWidth
        Get
            Return m_sngInsideWidth
        End Get
        Set(ByVal Value As Single)
            m_sngInsideWidth = Value
        End Set
    End Property

    Public Property Height() As Single Implements IConsumable.Height
        Get
            Return m_sngHeight
        End Get
        Set(ByVal Value As Single)
            m_sngHeight = Value
        End Set
    End Property

    Public Property Category() As String Implements IConsumable.Category
        Get
            Return m_sCategory
        End Get
        Set(ByVal Value As String)
            m_sCategory = Value
        End Set
    End Property

    Public Property Density() As String Implements IConsumable.Density
        Get
            Return m_sDensity
        End Get
        Set(ByVal Value As String)
            m_sDensity = Value
        End Set
    End Property

    Public Property Columns() As Short Implements IConsumable.Columns
        Get
            Return m_iColumns
        End Get
        Set(ByVal Value As Short)
            m_iColumns = Value
        End Set
    End Property

    Public Property Rows() As Short Implements IConsumable.Rows
        Get
            Return m_iRows
        End Get
        Set(ByVal Value As Short)
            m_iRows = Value
        End Set
    End Property

    Public Property RowPitch() As Single Implements IConsumable.RowPitch
        Get
            Return m_sngRowPitch
        End Get
        Set(ByVal Value As Single)
            m_sngRowPitch = Value
        End Set
    End Property

    Public Property ColumnPitch() As Single Implements IConsumable.ColumnPitch
        Get
            Return m_sngColumnPitch
        End Get
        Set(ByVal Value As Single)
            m_sngColumnPitch = Value
        End Set
    End Property

    Public Property WellShape() As String Implements IConsumable.WellShape
        Get
            Return m_sWellShape
        End Get
        Set(ByVal Value As String)
            m_sWellShape = Value
        End Set
    End Property

    Public Property BottomShape() As String Implements IConsumable.BottomShape
        Get
            Return m_sBottomShape
        End Get
        Set(ByVal Value As String)
            m_sBottomShape = Value
        End Set
    End Property

    Public Property RowOffset() As Single Implements IConsumable.RowOffset
        Get
            Return m_sngRowOffset
        End Get
        Set(ByVal Value As Single)
            m_sngRowOffset = Value
        End Set
    End Property

    Public Property ColumnOffset() As Single Implements IConsumable.ColumnOffset
        Get
            Return m_sngColumnOffset
        End Get
        Set(ByVal Value As Single)
            m_sngColumnOffset = Value
        End Set
    End Property

    Public Property WellsDiameter() As Single Implements IConsumable.WellsDiameter
        Get
            Return m_sngWellsDiameter
        End Get
        Set(ByVal Value As Single)
            m_sngWellsDiameter = Value
        End Set
    End Property

    Public Property WellsDepth() As Single Implements IConsumable.WellsDepth
        Get
            Return m_sngWellsDepth
        End Get
        Set(ByVal Value As Single)
            m_sngWellsDepth = Value
        End Set
    End Property

    ''' <summary>
    ''' dVdH is recomputed on every read from the current fields. Reservoirs use inside width,
    ''' inside length and wells depth. Every other category, including tip boxes and wash stations,
    ''' uses well diameter, depth and the shape and bottom enums, so a non-reservoir with an
    ''' unmapped WellShape or BottomShape string throws here. The volume computed alongside is
    ''' discarded.
    ''' </summary>
    Public ReadOnly Property dVdH() As Single Implements IConsumable.dVdH
        Get
            Dim sngVolume As Single
            Dim sngDVdH As Single
            ' The category lookup runs first, so an unmapped Category throws before either
            ' calculation is called.
            If Me.GetCategoryAsEnum() = enumConsumableCategory.RESERVOIR Then
                ' For reservoirs, WellsDiameter and the shape strings are not consulted, so those
                ' strings need not map to a key.
                Calculate_Volume_and_dVdH_forReservoir(Me.InsideWidth, Me.InsideLength, Me.WellsDepth, sngVolume, sngDVdH)
            Else
                Calculate_Volume_and_dVdH(Me.WellsDiameter, Me.WellsDepth, Me.GetWellShapeAsEnum, Me.GetBottomShapeAsEnum, sngVolume, sngDVdH)
            End If
            ' Only the dVdH output is returned; sngDVdH starts at 0, which is what a caller gets
            ' if the calculation leaves it unset.
            dVdH = sngDVdH
        End Get
    End Property

    ''' <summary>
    ''' Volume is recomputed on every read. Tip boxes return -1 and wash stations return 0 without
    ''' any calculation, so neither needs valid shape or dimension fields. Reservoirs and all other
    ''' categories go through the same calculations as dVdH and return only the volume output.
    ''' </summary>
    Public ReadOnly Property Volume() As Single Implements IConsumable.Volume
        Get
            Dim sngVolume As Single
            Dim sngdVdH As Single

            'We do not want to calculate volume of a tip box or of a wash station
            If Me.GetCategoryAsEnum = enumConsumableCategory.TIP_BOX Then
                ' -1 is not a real quantity, so callers that sum or compare volumes must check for
                ' it before using the value.
                sngVolume = -1
            ElseIf Me.GetCategoryAsEnum = enumConsumableCategory.WASH_STATION Then
                ' Wash stations report 0 rather than -1, which keeps them distinguishable from tip
                ' boxes by the returned value.
                sngVolume = 0
            Else
                ' GetCategoryAsEnum is evaluated up to three times per read, each time a
                ' dictionary lookup on m_sCategory.
                If Me.GetCategoryAsEnum() = enumConsumableCategory.RESERVOIR Then
                    Calculate_Volume_and_dVdH_forReservoir(Me.InsideWidth, Me.InsideLength, Me.WellsDepth, sngVolume, sngdVdH)
                Else
                    Calculate_Volume_and_dVdH(Me.WellsDiameter, Me.WellsDepth, Me.GetWellShapeAsEnum, Me.GetBottomShapeAsEnum, sngVolume, sngdVdH)
                End If
            End If
            Volume = sngVolume
        End Get
    End Property

    Public Property T2StackingHeight() As Single Implements IConsumable.T2StackingHeight
        Get
            ' The getter assigns to the property name instead of using Return; both forms yield
            ' the field value.
            T2StackingHeight = m_sngT2StackingHeight
        End Get
        Set(ByVal Value As Single)
            m_sngT2StackingHeight = Value
        End Set
    End Property

    Public Property T2StackingOffset() As Single Implements IConsumable.T2StackingOffset
        Get
            T2StackingOffset = m_sngT2StackingOffset
        End Get
        Set(ByVal Value As Single)
            m_sngT2StackingOffset = Value
        End Set
    End Property

    Public Property ConsumableUserName() As String Implements IConsumable.ConsumableUserName
        Get
            Return m_sUserName
        End Get
        Set(ByVal Value As String)
            m_sUserName = Value
        End Set
    End Property

    Public Property IsValidSource() As Boolean Implements MileVia.Shared.Consumables.IConsumable.IsValidSource
        Get
            Return m_bIsValidSource
        End Get
        Set(ByVal Value As Boolean)
            m_bIsValidSource = Value
        End Set
    End Property

    Public Property IsValidDestination() As Boolean Implements MileVia.Shared.Consumables.IConsumable.IsValidDestination
        Get
            Return m_bIsValidDestination
        End Get
        Set(ByVal Value As Boolean)
            m_bIsValidDestination = Value
        End Set
    End Property

    Public Property [ReadOnly]() As Boolean Implements MileVia.Shared.Consumables.IConsumable.ReadOnly
        Get
            Return m_bReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_bReadOnly = Value
        End Set
    End Property

    Public Property TopWidth() As Single Implements IConsumable.TopWidth
        Get
            Return m_sngTopWidth
        End Get
        Set(ByVal Value As Single)
            m_sngTopWidth = Value
        End Set
    End Property

    Public Property TopLength() As Single Implements IConsumable.TopLength
        Get
            Return m_sngTopLength
        End Get
        Set(ByVal Value As Single)
            m_sngTopLength = Value
        End Set
    End Property

    Public Property TopHeight() As Single Implements IConsumable.TopHeight
        Get
            Return m_sngTopHeight
        End Get
        Set(ByVal Value As Single)
            m_sngTopHeight = Value
        End Set
    End Property

    Public Property NotchUL() As Boolean Implements IConsumable.NotchUL
        Get
            Return m_bNotchUL
        End Get
        Set(ByVal Value As Boolean)
            m_bNotchUL = Value
        End Set
    End Property

    Public Property NotchUR() As Boolean Implements IConsumable.NotchUR
        Get
            Return m_bNotchUR
        End Get
        Set(ByVal Value As Boolean)
            m_bNotchUR = Value
        End Set
    End Property

    Public Property NotchLL() As Boolean Implements IConsumable.NotchLL
        Get
            Return m_bNotchLL
        End Get
        Set(ByVal Value As Boolean)
            m_bNotchLL = Value
        End Set
    End Property

    Public Property NotchLR() As Boolean Implements IConsumable.NotchLR
        Get
            Return m_bNotchLR
        End Get
        Set(ByVal Value As Boolean)
            m_bNotchLR = Value
        End Set
    End Property

    Public Property Color() As String Implements IConsumable.Color
        Get
            Return m_sColor
        End Get
        Set(ByVal Value As String)
            m_sColor = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Maps stored category text to the enum through the constructor-built table. For example, "Tip
    ''' Box" gives TIP_BOX, while "tip box" or Nothing throws because the lookup is exact.
    ''' </summary>
    Public Function GetCategoryAsEnum() As enumConsumableCategory Implements IConsumable.GetCategoryAsEnum
        Return m_collConsumableCategory.Item(m_sCategory)
    End Function

    ''' <summary>
    ''' Density text is a well count such as "96" or "384"; any other count, or the same count
    ''' written differently such as "96.0", has no key and throws.
    ''' </summary>
    Public Function GetDensityAsEnum() As enumConsumableDensity Implements IConsumable.GetDensityAsEnum
        Return m_collConsumableDensity.Item(m_sDensity)
    End Function

    ''' <summary>
    ''' Only "Circle" and "Square" are keys, so any other well shape text throws here and in the
    ''' non-reservoir volume and dVdH paths.
    ''' </summary>
    Public Function GetWellShapeAsEnum() As enumConsumableWellShape Implements IConsumable.GetWellShapeAsEnum
        Return m_collConsumableWellShape.Item(m_sWellShape)
    End Function

    ''' <summary>
    ''' Only "Angled", "Spherical", "Flat" and "Conical" are keys; the result feeds the
    ''' non-reservoir volume and dVdH calculation.
    ''' </summary>
    Public Function GetBottomShapeAsEnum() As enumConsumableWellBottom Implements IConsumable.GetBottomShapeAsEnum
        Return m_collConsumableWellBottom.Item(m_sBottomShape)
    End Function

    ''' <summary>
    ''' Builds this instance's four lookup tables. Dictionary.Add throws ArgumentException on a
    ''' duplicate key, so adding a second mapping for existing text fails at construction time.
    ''' </summary>
    Private Sub ClassInitialize()

        m_collConsumableWellShape = New Dictionary(Of String, enumConsumableWellShape)
        m_collConsumableDensity = New Dictionary(Of String, enumConsumableDensity)
        m_collConsumableCategory = New Dictionary(Of String, enumConsumableCategory)
        m_collConsumableWellBottom = New Dictionary(Of String, enumConsumableWellBottom)

        m_collConsumableWellShape.Add("Circle", enumConsumableWellShape.CIRCLE_WELL)
        m_collConsumableWellShape.Add("Square", enumConsumableWellShape.SQUARE_WELL)

        ' Density keys are well counts written as text, matching the strings stored in m_sDensity.
        m_collConsumableDensity.Add("1", enumConsumableDensity.WELLS_1)
        m_collConsumableDensity.Add("96", enumConsumableDensity.WELLS_96)
        m_collConsumableDensity.Add("384", enumConsumableDensity.WELLS_384)
        m_collConsumableDensity.Add("1536", enumConsumableDensity.WELLS_1536)

        ' These ten keys are the only category strings the Volume and dVdH getters accept.
        m_collConsumableCategory.Add("Micronic Rack", enumConsumableCategory.MICRONIC_RACK)
        m_collConsumableCategory.Add("Tubes", enumConsumableCategory.TUBES)
        m_collConsumableCategory.Add("Deep Well", enumConsumableCategory.DEEP_WELL)
        m_collConsumableCategory.Add("Tip Box", enumConsumableCategory.TIP_BOX)
        m_collConsumableCategory.Add("SBS Plate", enumConsumableCategory.SBS_PLATE)
        m_collConsumableCategory.Add("Reservoir", enumConsumableCategory.RESERVOIR)
        m_collConsumableCategory.Add("Wash Station", enumConsumableCategory.WASH_STATION)
        m_collConsumableCategory.Add("Lid", enumConsumableCategory.LID)
        m_collConsumableCategory.Add("Collection Plate", enumConsumableCategory.COLLECTION_PLATE)
        m_collConsumableCategory.Add("SPE Plate", enumConsumableCategory.SPE_PLATE)

        m_collConsumableWellBottom.Add("Angled", enumConsumableWellBottom.ANGLED_BOTTOM)
        m_collConsumableWellBottom.Add("Spherical", enumConsumableWellBottom.SPHERICAL_BOTTOM)
        m_collConsumableWellBottom.Add("Flat", enumConsumableWellBottom.FLAT_BOTTOM)
        m_collConsumableWellBottom.Add("Conical", enumConsumableWellBottom.CONICAL_BOTTOM)

    End Sub

    ''' <summary>
    ''' The lookup tables must exist before any Get...AsEnum call, so any added constructor must
    ''' also run ClassInitialize. The string fields stay Nothing until they are set or loaded.
    ''' </summary>
    Public Sub New()
        ClassInitialize()
    End Sub

    ''' <summary>
    ''' Reads one record between BeginObjectLoad and EndObjectLoad on CONSUMABLE_TAG, overwriting
    ''' each persisted field of this instance. Fields Save does not write, namely the notch flags
    ''' and color, keep their current values.
    ''' </summary>
    Public Sub Load(ByRef aPersistObject As IGPersistObject) Implements IConsumable.Load

        aPersistObject.BeginObjectLoad(CONSUMABLE_TAG, False)

        ' Text fields are taken as stored; an unknown category or shape is accepted here and fails
        ' only later, at enum lookup.
        m_sConsumableID = aPersistObject.LoadStringField(CONSUMABLE_ID)
        m_sName = aPersistObject.LoadStringField(CONSUMABLE_NAME)
        m_sDescription = aPersistObject.LoadStringField(CONSUMABLE_DESCRIPTION)
        m_sManufacturer = aPersistObject.LoadStringField(CONSUMABLE_MANUFACTURER)
        m_sPartNumber = aPersistObject.LoadStringField(CONSUMABLE_PART_NUMBER)
        m_sCategory = aPersistObject.LoadStringField(CONSUMABLE_CATEGORY)
        m_sDensity = aPersistObject.LoadStringField(CONSUMABLE_DENSITY)
        ' A stored value outside the Short range throws OverflowException and aborts the load
        ' part-way, after the earlier fields have already been overwritten.
        m_iColumns = CShort(aPersistObject.LoadIntegerField(CONSUMABLE_COLUMNS))
        m_iRows = CShort(aPersistObject.LoadIntegerField(CONSUMABLE_ROWS))
        m_sngRowPitch = aPersistObject.LoadSingleField(CONSUMABLE_ROW_PITCH)
        m_sngColumnPitch = aPersistObject.LoadSingleField(CONSUMABLE_COLUMN_PITCH)
        m_sWellShape = aPersistObject.LoadStringField(CONSUMABLE_WELLS_SHAPE)
        m_sBottomShape = aPersistObject.LoadStringField(CONSUMABLE_WELLS_BOTTOM_SHAPE)
        m_sngRowOffset = aPersistObject.LoadSingleField(CONSUMABLE_ROW_OFFSET)
        m_sngColumnOffset = aPersistObject.LoadSingleField(CONSUMABLE_COLUMN_OFFSET)
        m_sngWidth = aPersistObject.LoadSingleField(CONSUMABLE_WIDTH)
        m_sngLength = aPersistObject.LoadSingleField(CONSUMABLE_LENGTH)
        m_sngHeight = aPersistObject.LoadSingleField(CONSUMABLE_HEIGHT)
        m_sngWellsDiameter = aPersistObject.LoadSingleField(CONSUMABLE_WELLS_DIAMETER)
        m_sngWellsDepth = aPersistObject.LoadSingleField(CONSUMABLE_WELLS_DEPTH)
        m_sngInsideLength = aPersistObject.LoadSingleField(CONSUMABLE_INSIDE_LENGTH)
        m_sngInsideWidth = aPersistObject.LoadSingleField(CONSUMABLE_INSIDE_WIDTH)
        m_sngT2StackingHeight = aPersistObject.LoadSingleField(CONSUMABLE_T2_STACKING_HEIGHT)
        m_sngT2StackingOffset = aPersistObject.LoadSingleField(CONSUMABLE_T2_STACKING_OFFSET)
        ' Booleans are stored as text. CBool turns "True" or "False", as written by Save, back
        ' into a Boolean and also accepts numeric text such as "1". It throws InvalidCastException
        ' on empty or other text.
        m_bReadOnly = CBool(aPersistObject.LoadStringField(CONSUMABLE_READ_ONLY))
        m_sUserName = aPersistObject.LoadStringField(CONSUMABLE_USER_NAME)
        m_sChangeComment = aPersistObject.LoadStringField(CONSUMABLE_CHANGECOMMENT)
        m_bIsValidSource = CBool(aPersistObject.LoadStringField(CONSUMABLE_VALID_SOURCE))
        m_bIsValidDestination = CBool(aPersistObject.LoadStringField(CONSUMABLE_VALID_DESTINATION))
        ' The top dimensions are read last, in the same position they occupy at the end of Save.
        m_sngTopWidth = aPersistObject.LoadSingleField(CONSUMABLE_TOP_WIDTH)
        m_sngTopLength = aPersistObject.LoadSingleField(CONSUMABLE_TOP_LENGTH)
        m_sngTopHeight = aPersistObject.LoadSingleField(CONSUMABLE_TOP_HEIGHT)

        ' The load ends with the same tag it began with; BeginObjectLoad and EndObjectLoad must
        ' stay paired around the field reads.
        aPersistObject.EndObjectLoad(CONSUMABLE_TAG)

    End Sub

    ''' <summary>
    ''' Writes the persisted fields between BeginObjectSave and EndObjectSave on CONSUMABLE_TAG, in
    ''' the same order Load reads them. A new persisted field needs a matching line in both methods
    ''' using the same tag constant.
    ''' </summary>
    Public Sub Save(ByRef aPersistObject As IGPersistObject) Implements IConsumable.Save

        aPersistObject.BeginObjectSave(CONSUMABLE_TAG)

        aPersistObject.SaveStringField(CONSUMABLE_ID, m_sConsumableID)
        aPersistObject.SaveStringField(CONSUMABLE_NAME, m_sName)
        aPersistObject.SaveStringField(CONSUMABLE_DESCRIPTION, m_sDescription)
        aPersistObject.SaveStringField(CONSUMABLE_MANUFACTURER, m_sManufacturer)
        aPersistObject.SaveStringField(CONSUMABLE_PART_NUMBER, m_sPartNumber)
        aPersistObject.SaveStringField(CONSUMABLE_CATEGORY, m_sCategory)
        aPersistObject.SaveStringField(CONSUMABLE_DENSITY, m_sDensity)
        ' The Short columns and rows widen to the integer field without loss.
        aPersistObject.SaveIntegerField(CONSUMABLE_COLUMNS, m_iColumns)
        aPersistObject.SaveIntegerField(CONSUMABLE_ROWS, m_iRows)
        aPersistObject.SaveSingleField(CONSUMABLE_ROW_PITCH, m_sngRowPitch)
        aPersistObject.SaveSingleField(CONSUMABLE_COLUMN_PITCH, m_sngColumnPitch)
        aPersistObject.SaveStringField(CONSUMABLE_WELLS_SHAPE, m_sWellShape)
        aPersistObject.SaveStringField(CONSUMABLE_WELLS_BOTTOM_SHAPE, m_sBottomShape)
        aPersistObject.SaveSingleField(CONSUMABLE_ROW_OFFSET, m_sngRowOffset)
        aPersistObject.SaveSingleField(CONSUMABLE_COLUMN_OFFSET, m_sngColumnOffset)
        aPersistObject.SaveSingleField(CONSUMABLE_WIDTH, m_sngWidth)
        aPersistObject.SaveSingleField(CONSUMABLE_LENGTH, m_sngLength)
        aPersistObject.SaveSingleField(CONSUMABLE_HEIGHT, m_sngHeight)
        aPersistObject.SaveSingleField(CONSUMABLE_WELLS_DIAMETER, m_sngWellsDiameter)
        aPersistObject.SaveSingleField(CONSUMABLE_WELLS_DEPTH, m_sngWellsDepth)
        aPersistObject.SaveSingleField(CONSUMABLE_INSIDE_LENGTH, m_sngInsideLength)
        aPersistObject.SaveSingleField(CONSUMABLE_INSIDE_WIDTH, m_sngInsideWidth)
        aPersistObject.SaveSingleField(CONSUMABLE_T2_STACKING_HEIGHT, m_sngT2StackingHeight)
        aPersistObject.SaveSingleField(CONSUMABLE_T2_STACKING_OFFSET, m_sngT2StackingOffset)
        ' Booleans are written through CStr as "True" or "False", which is the form Load's CBool
        ' reads back.
        aPersistObject.SaveStringField(CONSUMABLE_READ_ONLY, CStr(m_bReadOnly))
        aPersistObject.SaveStringField(CONSUMABLE_USER_NAME, m_sUserName)
        aPersistObject.SaveStringField(CONSUMABLE_CHANGECOMMENT, m_sChangeComment)
        aPersistObject.SaveStringField(CONSUMABLE_VALID_SOURCE, CStr(m_bIsValidSource))
        aPersistObject.SaveStringField(CONSUMABLE_VALID_DESTINATION, CStr(m_bIsValidDestination))
        ' Top dimensions are written after the text fields, mirroring their place at the end of
        ' Load.
        aPersistObject.SaveSingleField(CONSUMABLE_TOP_WIDTH, m_sngTopWidth)
        aPersistObject.SaveSingleField(CONSUMABLE_TOP_LENGTH, m_sngTopLength)
        aPersistObject.SaveSingleField(CONSUMABLE_TOP_HEIGHT, m_sngTopHeight)

        aPersistObject.EndObjectSave(CONSUMABLE_TAG)

    End Sub

    ''' <summary>
    ''' Compares this consumable with another field by field, ignoring case on the text form of each
    ''' value, and appends a label plus both values to the three ByRef arrays for each field that
    ''' differs. The arrays are grown in place, not cleared, so entries from earlier calls stay in
    ''' front. The result starts at DIFFERENT_CONSUMABLE and gets a flag OR-ed on for identical
    ''' data, a name equal ignoring case, and an equal ID. Name and ID are not part of the data
    ''' comparison.
    ''' </summary>
    Public Function CompareTo(ByRef aConsumable As clsConsumable, ByRef DifferenceField() As String, ByRef ThisConsumableValue() As String, ByRef ComparedConsumableValue() As String) As enumConsumableComparison Implements IConsumable.CompareTo
        ' bSame starts True and each unequal field clears it; every comparison still runs, so all
        ' differences are logged and not just the first.
        Dim bSame As Boolean = True
        Dim eResult As enumConsumableComparison = enumConsumableComparison.DIFFERENT_CONSUMABLE

        ' Each value goes through CStr, so numbers compare by their formatted text: the Singles
        ' 1.5 and 1.50 both format as "1.5" and match, and Booleans compare as "True" and "False".
        If Not CompareAndLogDifferences(CStr(Me.BottomShape), CStr(aConsumable.BottomShape), BOTTOM_SHAPE_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Category), CStr(aConsumable.Category), CATEGORY_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.ColumnOffset), CStr(aConsumable.ColumnOffset), COLUMN_OFFSET_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.ColumnPitch), CStr(aConsumable.ColumnPitch), COLUMN_PITCH_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Columns), CStr(aConsumable.Columns), COLUMNS_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.ConsumableDescription), CStr(aConsumable.ConsumableDescription), CONSUMABLE_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Density), CStr(aConsumable.Density), DENSITY_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Height), CStr(aConsumable.Height), HEIGHT_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        ' Inside length and width are reported under the reservoir labels whatever the category.
        If Not CompareAndLogDifferences(CStr(Me.InsideLength), CStr(aConsumable.InsideLength), RESERVOIR_LENGTH_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.InsideWidth), CStr(aConsumable.InsideWidth), RESERVOIR_WIDTH_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Length), CStr(aConsumable.Length), LENGTH_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Manufacturer), CStr(aConsumable.Manufacturer), MANUFACTURER_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.PartNumber), CStr(aConsumable.PartNumber), PART_NUMBER_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.ReadOnly), CStr(aConsumable.ReadOnly), READ_ONLY_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.RowOffset), CStr(aConsumable.RowOffset), ROW_OFFSET_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.RowPitch), CStr(aConsumable.RowPitch), ROW_PITCH_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Rows), CStr(aConsumable.Rows), ROWS_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.T2StackingHeight), CStr(aConsumable.T2StackingHeight), T2_STACKING_HEIGHT_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.T2StackingOffset), CStr(aConsumable.T2StackingOffset), T2_STACKING_OFFSET_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.WellsDepth), CStr(aConsumable.WellsDepth), WELL_DEPTH_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.WellsDiameter), CStr(aConsumable.WellsDiameter), WELLS_DIAMETER_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.WellShape), CStr(aConsumable.WellShape), WELL_SHAPE_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.Width), CStr(aConsumable.Width), WIDTH_DESCRIPTION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        ' From here on, the persist tag constants serve as labels, so these differences appear as,
        ' for example, "ValidPipettingSource" rather than a spaced name.
        If Not CompareAndLogDifferences(CStr(Me.IsValidSource), CStr(aConsumable.IsValidSource), CONSUMABLE_VALID_SOURCE, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.IsValidDestination), CStr(aConsumable.IsValidDestination), CONSUMABLE_VALID_DESTINATION, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.TopWidth), CStr(aConsumable.TopWidth), CONSUMABLE_TOP_WIDTH, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.TopLength), CStr(aConsumable.TopLength), CONSUMABLE_TOP_LENGTH, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.TopHeight), CStr(aConsumable.TopHeight), CONSUMABLE_TOP_HEIGHT, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.ConsumableChangeComment), CStr(aConsumable.ConsumableChangeComment), CONSUMABLE_CHANGECOMMENT, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False
        If Not CompareAndLogDifferences(CStr(Me.ConsumableUserName), CStr(aConsumable.ConsumableUserName), CONSUMABLE_USER_NAME, DifferenceField, ThisConsumableValue, ComparedConsumableValue) Then bSame = False

        ' SAME_CONSUMABLE_DATA is set only when every listed field matched. For example, two
        ' records that differ only in name get the DATA and ID flags but not NAME.
        If bSame Then eResult = eResult Or enumConsumableComparison.SAME_CONSUMABLE_DATA
        ' Names are compared after ToUpper, so a Nothing name on either side throws
        ' NullReferenceException.
        If Me.ConsumableName.ToUpper = aConsumable.ConsumableName.ToUpper Then eResult = eResult Or enumConsumableComparison.SAME_CONSUMABLE_NAME
        ' The ID check uses the language = operator without upper-casing, unlike the name check;
        ' VB string = treats a Nothing ID and an empty ID as equal.
        If Me.ConsumableID = aConsumable.ConsumableID Then eResult = eResult Or enumConsumableComparison.SAME_CONSUMABLE_ID

        Return eResult
    End Function

    ''' <summary>
    ''' Appends one entry to each of the three parallel arrays when Val1 and Val2 differ ignoring
    ''' case, and returns whether they matched. The arrays must already exist, because UBound on a
    ''' Nothing array throws. Starting from empty arrays (UBound -1), the first difference goes to
    ''' index 0. Starting from one-element arrays, it goes to index 1 and leaves index 0 as the
    ''' caller set it.
    ''' </summary>
    Private Function CompareAndLogDifferences(ByRef Val1 As String, ByRef Val2 As String, ByRef FieldDescription As String, ByRef Differences() As String, ByRef FirstValueArray() As String, ByRef SecondValueArray() As String) As Boolean Implements IConsumable.CompareAndLogDifferences
        Dim bSame As Boolean = True

        ' VB's "= Nothing" is true for both Nothing and empty text, so both become String.Empty
        ' and ToUpper below never sees a null. The reassignment changes only a temporary, since
        ' the callers pass CStr results.
        If Val1 = Nothing Then Val1 = String.Empty
        If Val2 = Nothing Then Val2 = String.Empty

        If Val1.ToUpper <> Val2.ToUpper Then
            ' ReDim Preserve copies each array into a new one a slot longer. Because the
            ' parameters are ByRef, the caller's variables end up pointing at the grown arrays.
            ' All three grow together, so index i in each array refers to the same field.
            ReDim Preserve Differences(UBound(Differences, 1) + 1)
            ReDim Preserve FirstValueArray(UBound(FirstValueArray, 1) + 1)
            ReDim Preserve SecondValueArray(UBound(SecondValueArray, 1) + 1)
            ' The new last slot of each array, found again through UBound, receives the label and
            ' the two compared texts, for example "Row Pitch", "9" and "4.5".
            Differences(UBound(Differences, 1)) = FieldDescription
            FirstValueArray(UBound(FirstValueArray, 1)) = Val1
            SecondValueArray(UBound(SecondValueArray, 1)) = Val2
            bSame = False
        End If

        ' True means the field matched; CompareTo clears its own bSame on False but keeps
        ' comparing the remaining fields.
        Return bSame
    End Function

    ''' <summary>
    ''' Overwrites every property of this instance with the other one's values through the property
    ''' setters, including ID, name, notch flags and color. The lookup tables are not copied, since
    ''' each instance already built its own. String fields end up referring to the same immutable
    ''' string objects.
    ''' </summary>
    Public Sub Copy(ByRef aConsumable As clsConsumable) Implements IConsumable.Copy
        Me.BottomShape = aConsumable.BottomShape
        Me.Category = aConsumable.Category
        Me.ColumnOffset = aConsumable.ColumnOffset
        Me.ColumnPitch = aConsumable.ColumnPitch
        Me.Columns = aConsumable.Columns
        Me.ConsumableDescription = aConsumable.ConsumableDescription
        ' The ID is copied too, so CompareTo between the pair afterwards sets all three flags,
        ' provided the name is not Nothing.
        Me.ConsumableID = aConsumable.ConsumableID
        Me.ConsumableName = aConsumable.ConsumableName
        Me.Density = aConsumable.Density
        Me.Height = aConsumable.Height
        Me.InsideLength = aConsumable.InsideLength
        Me.InsideWidth = aConsumable.InsideWidth
        Me.Length = aConsumable.Length
        Me.Manufacturer = aConsumable.Manufacturer
        Me.PartNumber = aConsumable.PartNumber
        Me.ReadOnly = aConsumable.ReadOnly
        Me.RowOffset = aConsumable.RowOffset
        Me.RowPitch = aConsumable.RowPitch
        Me.Rows = aConsumable.Rows
        Me.T2StackingHeight = aConsumable.T2StackingHeight
        Me.T2StackingOffset = aConsumable.T2StackingOffset
        Me.WellsDepth = aConsumable.WellsDepth
        Me.WellsDiameter = aConsumable.WellsDiameter
        Me.WellShape = aConsumable.WellShape
        Me.Width = aConsumable.Width
        Me.ConsumableUserName = aConsumable.ConsumableUserName
        Me.ConsumableChangeComment = aConsumable.ConsumableChangeComment
        Me.IsValidSource = aConsumable.IsValidSource
        Me.IsValidDestination = aConsumable.IsValidDestination
        Me.TopWidth = aConsumable.TopWidth
        Me.TopLength = aConsumable.TopLength
        Me.TopHeight = aConsumable.TopHeight
        ' The notch flags and color are copied here, although Save and CompareTo leave them out.
        Me.NotchUL = aConsumable.NotchUL
        Me.NotchUR = aConsumable.NotchUR
        Me.NotchLL = aConsumable.NotchLL
        Me.NotchLR = aConsumable.NotchLR
        Me.Color = aConsumable.Color
    End Sub

End Class
