' Defines the COM-visible contract for a labware consumable and the enumerations its values map
' to. Properties cover identity text, outer and inside dimensions, the well grid of rows, columns,
' pitches and offsets, and well diameter and depth. They also cover read-only volume and dVdH,
' stacking, source and destination permissions, top dimensions and corner notches. Category,
' density, well shape and bottom shape are held as strings, each with a GetXAsEnum method
' returning the matching enum. Persistence goes through Load and Save on an IGPersistObject, and
' CompareTo grades a match as an enumConsumableComparison.
Imports MileVia.[Shared].GeneralInterfaces
Imports MileVia.[Shared].ConsumablesSecurity.clsConsumablesSecurity
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Imports MileVia.[Shared].Consumables.COMPARISON

#Region "Interfaces"

''' <summary>
''' The fixed Guid gives the interface a stable COM identity, and COM clients bind to its members in
''' declaration order, so changing the Guid or reordering members changes what those clients see.
''' </summary>
<System.Runtime.InteropServices.Guid("978E46A9-284D-4a7c-A670-971421A5B214"), _
System.Runtime.InteropServices.ComVisible(True)> _
Interface IConsumable
#Region "Properties"
    Property ConsumableID() As String
    Property ConsumableName() As String
    Property ConsumableDescription() As String
    Property ConsumableChangeComment() As String
    Property Manufacturer() As String

    Property PartNumber() As String

    Property Width() As Single
    Property Length() As Single
    Property InsideLength() As Single
    Property InsideWidth() As Single
    Property Height() As Single

    Property Category() As String
    Property Density() As String
    Property Columns() As Short
    Property Rows() As Short

    Property RowPitch() As Single
    Property ColumnPitch() As Single

    Property WellShape() As String
    Property BottomShape() As String

    Property RowOffset() As Single
    Property ColumnOffset() As Single

    Property WellsDiameter() As Single
    Property WellsDepth() As Single

    ''' <summary>
    ''' These two have no setters because they are derived values; the geometry module computes such
    ''' a pair from well diameter, depth, aperture and bottom shape, or from inside width, length
    ''' and depth for a reservoir.
    ''' </summary>
    ReadOnly Property dVdH() As Single
    ReadOnly Property Volume() As Single

    Property T2StackingHeight() As Single
    Property T2StackingOffset() As Single

    Property ConsumableUserName() As String
    Property IsValidSource() As Boolean
    Property IsValidDestination() As Boolean
    Property [ReadOnly]() As Boolean

    Property TopWidth() As Single
    Property TopLength() As Single
    Property TopHeight() As Single

    Property NotchUL() As Boolean
    Property NotchUR() As Boolean
    Property NotchLL() As Boolean
    Property NotchLR() As Boolean
    Property Color() As String

#End Region

#Region "Functions/Methods"

    Function GetCategoryAsEnum() As enumConsumableCategory
    Function GetDensityAsEnum() As enumConsumableDensity
    Function GetWellShapeAsEnum() As enumConsumableWellShape
    Function GetBottomShapeAsEnum() As enumConsumableWellBottom

    Sub Load(ByRef aPersistObject As GeneralInterfaces.IGPersistObject)
    Sub Save(ByRef aPersistObject As GeneralInterfaces.IGPersistObject)
    Function CompareTo(ByRef aConsumable As clsConsumable, ByRef DifferenceField() As String, ByRef ThisConsumableValue() As String, ByRef ComparedConsumableValue() As String) As enumConsumableComparison
    Function CompareAndLogDifferences(ByRef Val1 As String, ByRef Val2 As String, ByRef FieldDescription As String, ByRef Differences() As String, ByRef FirstValueArray() As String, ByRef SecondValueArray() As String) As Boolean
    Sub Copy(ByRef aConsumable As clsConsumable)

#End Region

End Interface
#End Region


#Region "Types"
''' <summary>
''' Values are explicit, from 0 through 9, so each category keeps its number even if members are
''' reordered.
''' </summary>
<System.Runtime.InteropServices.Guid("04AE4ACD-6D73-4366-AFB1-D4898CE44160"), _
System.Runtime.InteropServices.ComVisible(True)> _
Public Enum enumConsumableCategory
    MICRONIC_RACK = 0
    TUBES = 1
    DEEP_WELL = 2
    RESERVOIR = 3
    TIP_BOX = 4
    SBS_PLATE = 5
    WASH_STATION = 6
    LID = 7
    COLLECTION_PLATE = 8
    SPE_PLATE = 9
End Enum

<System.Runtime.InteropServices.Guid("A8C1BF95-B45A-3C54-9B37-0C5C21BAC322"), _
        System.Runtime.InteropServices.ComVisible(True)> _
Public Enum enuShowMode
    NewConsumable
    EditConsumable
    CopyConsumable
    ReadOnlyConsumable
End Enum


''' <summary>
''' The values combine like flags: ID is 1, name 2 and data 4, and each combined member is their
''' sum, e.g. SAME_CONSUMABLE_NAME_AND_ID = 1 + 2 = 3 and SAME_CONSUMABLE = 1 + 2 + 4 = 7, so each
''' part can be tested with And.
''' </summary>
<System.Runtime.InteropServices.Guid("F91EEC75-1419-4204-BF9D-FEE986305F91"), _
    System.Runtime.InteropServices.ComVisible(True)>
Public Enum enumConsumableComparison
    DIFFERENT_CONSUMABLE = 0
    SAME_CONSUMABLE_ID = 1
    SAME_CONSUMABLE_NAME = 2
    SAME_CONSUMABLE_NAME_AND_ID = 3
    SAME_CONSUMABLE_DATA = 4
    SAME_CONSUMABLE_ID_AND_DATA = 5
    SAME_CONSUMABLE_NAME_AND_DATA = 6
    SAME_CONSUMABLE = 7
End Enum

''' <summary>
''' No explicit values: CIRCLE_WELL is 0 and SQUARE_WELL is 1 by declaration order, so inserting or
''' reordering members renumbers them.
''' </summary>
<System.Runtime.InteropServices.Guid("F2B6E595-13EE-437c-838F-537CB65EC9AA"), _
        System.Runtime.InteropServices.ComVisible(True)>
Public Enum enumConsumableWellShape
    CIRCLE_WELL
    SQUARE_WELL
End Enum

<System.Runtime.InteropServices.Guid("5B706B02-CF94-4f1b-8AEE-95BA6505117E"), _
        System.Runtime.InteropServices.ComVisible(True)>
Public Enum enumConsumableWellBottom
    ANGLED_BOTTOM
    SPHERICAL_BOTTOM
    FLAT_BOTTOM
    CONICAL_BOTTOM
End Enum

''' <summary>
''' Values follow declaration order, so WELLS_96 is 1, not 96; the number is an index, not a well
''' count.
''' </summary>
<System.Runtime.InteropServices.Guid("418395D4-BFC4-4195-B902-2B6674F4706F"), _
    System.Runtime.InteropServices.ComVisible(True)>
Public Enum enumConsumableDensity
    WELLS_1
    WELLS_96
    WELLS_384
    WELLS_1536
End Enum
#End Region
