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
    Property AccessoryID() As String
    Property AccessoryType() As enumAccessoryType
    Property AccessoryName() As String
    Property AccessoryDescription() As String
    Property Manufacturer() As String
    Property PartNumber() As String

    Property Width() As Single
    Property Length() As Single
    Property Height() As Single

    Property LeftClearanceNeeded() As Boolean
    Property RightClearanceNeeded() As Boolean
    Property TopClearanceNeeded() As Boolean
    Property BottomClearanceNeeded() As Boolean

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
    POSPRESSURE_HVH_PARKING_STATION = 17
    ''' <summary>
    ''' The order of declaration does not matter, because every value is explicit.
    ''' </summary>
    LOWPROFILE_TIP_WASTE_CHUTE = 14
End Enum

#End Region
