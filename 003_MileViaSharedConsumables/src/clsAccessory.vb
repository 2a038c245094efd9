Imports MileVia.[Shared].GeneralInterfaces
Imports Microsoft.Win32
Imports MileVia.[Shared].Consumables.COMPARISON

#Region "Interfaces"
''' <summary>
''' COM clients bind to this GUID, so it must stay fixed.
''' </summary>
<System.Runtime.InteropServices.Guid("A78E36A9-284D-437c-A670-971421A5B214"), _
System.Runtime.InteropServices.ComVisible(True)> _
Interface IAccessory

#Region "Properties"
    ''' <summary>
    ''' COM clients that bind early use the interface's slots in the order its members are declared,
    ''' so new properties belong at the end and existing ones must keep their place and signatures;
    ''' every member here is read-write.
    ''' </summary>
    Property AccessoryID() As String
    Property AccessoryType() As enumAccessoryType
    Property AccessoryName() As String
    Property AccessoryDescription() As String
    Property Manufacturer() As String
    Property PartNumber() As String

    ''' <summary>
    ''' Dimensions are plain Single values with no unit fixed by this code; the implementing class
    ''' stores whatever is assigned, including zero or negative numbers.
    ''' </summary>
    Property Width() As Single
    Property Length() As Single
    Property Height() As Single

    ''' <summary>
    ''' The four clearance flags are independent, so any combination, from none to all four, can be
    ''' set.
    ''' </summary>
    Property LeftClearanceNeeded() As Boolean
    Property RightClearanceNeeded() As Boolean
    Property TopClearanceNeeded() As Boolean
    Property BottomClearanceNeeded() As Boolean

    ''' <summary>
    ''' Skirt values are kept per side with no link to Width or Length; nothing in this code adds
    ''' them to the dimensions.
    ''' </summary>
    Property LeftSkirt() As Single
    Property RightSkirt() As Single
    Property FrontSkirt() As Single
    Property RearSkirt() As Single

#End Region

End Interface
#End Region

#Region "Types"
''' <summary>
''' The values are explicit and have gaps (8–10, 15, 16). COM clients see these numbers, so existing
''' members must not be renumbered.
''' </summary>
<System.Runtime.InteropServices.Guid("518395D4-BFC4-5195-B902-256674F4706F"), _
System.Runtime.InteropServices.ComVisible(True)> _
Public Enum enumAccessoryType
    ''' <summary>
    ''' No member has the value 0, so a field of this type that is never assigned holds 0, which
    ''' matches no named member.
    ''' </summary>
    PARKING_STATION = 1
    RESERVOIR = 2
    TIP_WASH = 3
    TEMPATURE_LOCATOR = 4
    ULTRASONIC_WASH = 5
    TIPBOX_96 = 6
    TIPBOX_384 = 7
    PRESS_STATION = 11
    TIP_WASTE_CHUTE = 12
    POSPRESSURE_PARKING_STATION = 13
    ''' <summary>
    ''' A new member should take a number not used here rather than simply the next in declaration
    ''' order; an integer outside the listed values can still be converted to this type and stored,
    ''' because Visual Basic does not check enum ranges on conversion.
    ''' </summary>
    POSPRESSURE_HVH_PARKING_STATION = 17
    ''' <summary>
    ''' The order of declaration does not matter, because every value is explicit.
    ''' </summary>
    LOWPROFILE_TIP_WASTE_CHUTE = 14
End Enum

#End Region

#Region "Accessory"
''' <summary>
''' An accessory of the deck (parking station, reservoir, tip wash, ...), as read by clsConsumablesAPI.Get_All_Accessories.
''' </summary>
<Serializable()> _
Public Class clsAccessory
    Implements IAccessory

#Region "Properties and Variables Definitions"

    ''' <summary>
    ''' The class is marked Serializable, so the runtime serializer writes and reads these private
    ''' fields by name; renaming or retyping one changes the serialized shape of every accessory.
    ''' </summary>
    Private m_sAccessoryID As String
    ''' <summary>
    ''' Holds 0 until AccessoryType is assigned, and 0 is not a named member of the enum.
    ''' </summary>
    Private m_eAccessoryType As enumAccessoryType
    ''' <summary>
    ''' The string fields start as Nothing until their properties are set, so code reading a fresh
    ''' instance must allow for that.
    ''' </summary>
    Private m_sAccessoryName As String
    Private m_sAccessoryDescription As String
    Private m_sManufacturer As String
    Private m_sPartNumber As String
    ''' <summary>
    ''' Numeric fields start at 0 and Boolean fields at False, so an accessory built without setting
    ''' them reports zero size, no clearance needed and no skirt.
    ''' </summary>
    Private m_sngWidth As Single
    Private m_sngLength As Single
    Private m_sngHeight As Single
    Private m_bLeftClearanceNeeded As Boolean
    Private m_bRightClearanceNeeded As Boolean
    Private m_bTopClearanceNeeded As Boolean
    Private m_bBottomClearanceNeeded As Boolean
    Private m_sngLeftSkirt As Single
    Private m_sngRightSkirt As Single
    Private m_sngFrontSkirt As Single
    Private m_sngRearSkirt As Single

    ''' <summary>
    ''' Each property below passes straight through to its field: the getter returns it unchanged
    ''' and the setter stores the value with no check, trimming or conversion, so duplicate or empty
    ''' IDs are not rejected here.
    ''' </summary>
    Public Property AccessoryID() As String Implements IAccessory.AccessoryID
        Get
            Return m_sAccessoryID
        End Get
        Set(ByVal Value As String)
            m_sAccessoryID = Value
        End Set
    End Property

    ''' <summary>
    ''' Any integer cast to enumAccessoryType is stored as given, so callers that branch on the type
    ''' should allow for values outside the named members.
    ''' </summary>
    Public Property AccessoryType() As enumAccessoryType Implements IAccessory.AccessoryType
        Get
            Return m_eAccessoryType
        End Get
        Set(ByVal Value As enumAccessoryType)
            m_eAccessoryType = Value
        End Set
    End Property

    Public Property AccessoryName() As String Implements IAccessory.AccessoryName
        Get
            Return m_sAccessoryName
        End Get
        Set(ByVal Value As String)
            m_sAccessoryName = Value
        End Set
    End Property

    Public Property AccessoryDescription() As String Implements IAccessory.AccessoryDescription
        Get
            Return m_sAccessoryDescription
        End Get
        Set(ByVal Value As String)
            m_sAccessoryDescription = Value
        End Set
    End Property

    Public Property Manufacturer() As String Implements IAccessory.Manufacturer
        Get
            Return m_sManufacturer
        End Get
        Set(ByVal Value As String)
            m_sManufacturer = Value
        End Set
    End Property

    ''' <summary>
    ''' PartNumber, like the other strings, can be Nothing, empty or shared by several accessories;
    ''' this class enforces no format or uniqueness.
    ''' </summary>
    Public Property PartNumber() As String Implements IAccessory.PartNumber
        Get
            Return m_sPartNumber
        End Get
        Set(ByVal Value As String)
            m_sPartNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Width, Length and Height are independent; changing one does not adjust the others or any
    ''' skirt.
    ''' </summary>
    Public Property Width() As Single Implements IAccessory.Width
        Get
            Return m_sngWidth
        End Get
        Set(ByVal Value As Single)
            m_sngWidth = Value
        End Set
    End Property

    Public Property Length() As Single Implements IAccessory.Length
        Get
            Return m_sngLength
        End Get
        Set(ByVal Value As Single)
            m_sngLength = Value
        End Set
    End Property

    Public Property Height() As Single Implements IAccessory.Height
        Get
            Return m_sngHeight
        End Get
        Set(ByVal Value As Single)
            m_sngHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a clearance flag only records True or False; this class stores no clearance distance
    ''' with it.
    ''' </summary>
    Public Property LeftClearanceNeeded() As Boolean Implements IAccessory.LeftClearanceNeeded
        Get
            Return m_bLeftClearanceNeeded
        End Get
        Set(ByVal Value As Boolean)
            m_bLeftClearanceNeeded = Value
        End Set
    End Property

    Public Property RightClearanceNeeded() As Boolean Implements IAccessory.RightClearanceNeeded
        Get
            Return m_bRightClearanceNeeded
        End Get
        Set(ByVal Value As Boolean)
            m_bRightClearanceNeeded = Value
        End Set
    End Property

    Public Property TopClearanceNeeded() As Boolean Implements IAccessory.TopClearanceNeeded
        Get
            Return m_bTopClearanceNeeded
        End Get
        Set(ByVal Value As Boolean)
            m_bTopClearanceNeeded = Value
        End Set
    End Property

    Public Property BottomClearanceNeeded() As Boolean Implements IAccessory.BottomClearanceNeeded
        Get
            Return m_bBottomClearanceNeeded
        End Get
        Set(ByVal Value As Boolean)
            m_bBottomClearanceNeeded = Value
        End Set
    End Property

    ''' <summary>
    ''' Skirt setters, like the dimension setters, accept negative values unchanged.
    ''' </summary>
    Public Property LeftSkirt() As Single Implements IAccessory.LeftSkirt
        Get
            Return m_sngLeftSkirt
        End Get
        Set(ByVal Value As Single)
            m_sngLeftSkirt = Value
        End Set
    End Property

    Public Property RightSkirt() As Single Implements IAccessory.RightSkirt
        Get
            Return m_sngRightSkirt
        End Get
        Set(ByVal Value As Single)
            m_sngRightSkirt = Value
        End Set
    End Property

    Public Property FrontSkirt() As Single Implements IAccessory.FrontSkirt
        Get
            Return m_sngFrontSkirt
        End Get
        Set(ByVal Value As Single)
            m_sngFrontSkirt = Value
        End Set
    End Property

    ''' <summary>
    ''' FrontSkirt and RearSkirt are separate fields, so an accessory can have different skirts at
    ''' front and rear.
    ''' </summary>
    Public Property RearSkirt() As Single Implements IAccessory.RearSkirt
        Get
            Return m_sngRearSkirt
        End Get
        Set(ByVal Value As Single)
            m_sngRearSkirt = Value
        End Set
    End Property

#End Region

End Class
#End Region
