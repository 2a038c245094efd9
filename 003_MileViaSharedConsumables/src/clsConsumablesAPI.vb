' Exposes consumable and accessory records to COM clients by reading DataTables from a
' clsDBInterface instance and copying each row's columns into clsConsumable or clsAccessory
' objects. Write calls go the other way: they flatten a clsConsumable into a long argument list
' for the database layer. List methods return 1-based arrays whose slot 0 is always Nothing.
' Single-record reads fill an object the caller supplies and never create one.
Imports System.Runtime.InteropServices

#Region "Consumables"
    ''' <summary>
    ''' AutoDual exposes the class's members to COM clients for both early and late binding, and the
    ''' fixed GUID keeps the class identity the same across builds.
    ''' </summary>
    <ClassInterface(ClassInterfaceType.AutoDual)> _
   <GuidAttribute("CE349692-FF3D-449C-9CF5-56D6BA4F2565")> _
 Public Class clsConsumablesAPI
    Implements IConsumableAPI
    ''' <summary>
    ''' Created with each API object and shared by every method. All reads and writes go through
    ''' this one instance.
    ''' </summary>
    Dim istDBInterface As New clsDBInterface

    ''' <summary>
    ''' Maps database column names onto the consumable's properties. Apart from the two inside
    ''' dimensions, every numeric and boolean column must hold a value. DBNull.ToString gives an
    ''' empty string, which CShort, CSng and CBool cannot convert, so a NULL there raises an
    ''' exception.
    ''' </summary>
    Private Sub Copy_Consumable_Record_To_Type(ByRef row As DataRow, ByRef Consumable As clsConsumable)
        Consumable.ConsumableID = row("ConsumableID").ToString
        Consumable.ConsumableName = row("vchName").ToString
        Consumable.ConsumableDescription = row("vchDescription").ToString
        Consumable.Manufacturer = row("sManufacturer").ToString
        Consumable.PartNumber = row("vchPartNumber").ToString
        Consumable.Category = row("sCategory").ToString
        Consumable.Density = row("sDensity").ToString
        Consumable.Rows = CShort(row("iRows").ToString)
        Consumable.Columns = CShort(row("iColumns").ToString)
        Consumable.RowPitch = CSng(row("rRowPitch").ToString)
        Consumable.ColumnPitch = CSng(row("rColumnPitch").ToString)
        Consumable.WellShape = row("sWellsShape").ToString
        Consumable.BottomShape = row("sBottomShape").ToString
        Consumable.RowOffset = CSng(row("rRowOffset").ToString)
        Consumable.ColumnOffset = CSng(row("rColumnOffset").ToString)
        Consumable.Width = CSng(row("rWidth").ToString)
        Consumable.Length = CSng(row("rLength").ToString)
        Consumable.Height = CSng(row("rHeight").ToString)
        Consumable.WellsDiameter = CSng(row("rWellsDiameter").ToString)
        Consumable.WellsDepth = CSng(row("rWellsDepth").ToString)
        Consumable.T2StackingHeight = CSng(row("rT2StackingHeight").ToString)
        Consumable.T2StackingOffset = CSng(row("rT2StackingOffset").ToString)
        Consumable.ReadOnly = CBool(row("bReadOnly").ToString)
        ' Inside length and width may be NULL. When they are, the target value is reset to
        ' the default for its type.
        If IsDBNull(row("rInsideLength")) = False Then
            Consumable.InsideLength = CSng(row("rInsideLength").ToString)
        Else
            ' If the property is numeric, this stores 0. A NULL inside length therefore reads back
            ' the same as a stored zero.
            Consumable.InsideLength = Nothing
        End If
        If IsDBNull(row("rInsideWidth")) = False Then
            Consumable.InsideWidth = CSng(row("rInsideWidth").ToString)
        Else
            Consumable.InsideWidth = Nothing
        End If
        Consumable.ConsumableUserName = row("UserName").ToString
        Consumable.IsValidSource = CBool(row("bSource").ToString)
        Consumable.IsValidDestination = CBool(row("bDestination").ToString)
        Consumable.TopWidth = CSng(row("rTopWidth").ToString)
        Consumable.TopLength = CSng(row("rTopLength").ToString)
        Consumable.TopHeight = CSng(row("rTopHeight").ToString)
        Consumable.NotchUL = CBool(row("bNotchUL").ToString)
        Consumable.NotchUR = CBool(row("bNotchUR").ToString)
        Consumable.NotchLL = CBool(row("bNotchLL").ToString)
        Consumable.NotchLR = CBool(row("bNotchLR").ToString)
        Consumable.Color = row("vchColor").ToString
    End Sub
    Private Sub Copy_Accessory_Record_To_Type(ByRef row As DataRow, ByRef Accessory As clsAccessory)
        Accessory.AccessoryID = row("AccessoryID").ToString
        ' The accessory kind is stored as an integer and cast to the enum. CType does not reject
        ' an integer that has no matching enum member.
        Accessory.AccessoryType = CType(CInt(row("AccessoryEnum").ToString), enumAccessoryType)
        Accessory.AccessoryName = row("vchName").ToString
        Accessory.AccessoryDescription = row("vchDescription").ToString
        Accessory.Manufacturer = row("sManufacturer").ToString
        Accessory.PartNumber = row("vchPartNumber").ToString
        Accessory.Width = CSng(row("rWidth").ToString)
        Accessory.Length = CSng(row("rLength").ToString)
        Accessory.Height = CSng(row("rHeight").ToString)
        Accessory.LeftClearanceNeeded = CBool(row("bLeftClearanceNeeded").ToString)
        Accessory.RightClearanceNeeded = CBool(row("bRightClearanceNeeded").ToString)
        Accessory.TopClearanceNeeded = CBool(row("bTopClearanceNeeded").ToString)
        Accessory.BottomClearanceNeeded = CBool(row("bBottomClearanceNeeded").ToString)
        Accessory.LeftSkirt = CSng(row("rLeftSkirt").ToString)
        Accessory.RightSkirt = CSng(row("rRightSkirt").ToString)
        Accessory.FrontSkirt = CSng(row("rFrontSkirt").ToString)
        Accessory.RearSkirt = CSng(row("rRearSkirt").ToString)
    End Sub
    ''' <summary>
    ''' Builds a 1-based array. For example, three rows give an array of length 4 with items in
    ''' indexes 1 to 3 and Nothing in index 0. An empty table gives a single Nothing element. The
    ''' counter is a Short, so more than 32767 rows overflow it.
    ''' </summary>
    Public Sub Get_All_Consumables(ByRef Consumables() As clsConsumable) Implements IConsumableAPI.Get_All_Consumables
        Dim ConsumablesTable As DataTable = Nothing
        Dim ConsumableCounter As Short
        istDBInterface.Get_All_Consumables(ConsumablesTable)
        ' Replaces whatever array the caller passed in, so callers always get a fresh array.
        ReDim Consumables(0)
        For Each row As DataRow In ConsumablesTable.Rows
            ConsumableCounter += 1
            ' Grows the array by one slot for each row, copying the existing elements every time.
            ReDim Preserve Consumables(ConsumableCounter)
            Consumables(ConsumableCounter) = New clsConsumable
            Copy_Consumable_Record_To_Type(row, Consumables(ConsumableCounter))
        Next
        ConsumablesTable = Nothing
    End Sub

    ''' <summary>
    ''' Uses the same 1-based layout as Get_All_Consumables, with slot 0 left as Nothing.
    ''' </summary>
    Public Sub Get_All_Accessories(ByRef Accessories() As clsAccessory) Implements IConsumableAPI.Get_All_Accessories
        Dim AccessoriesTable As DataTable = Nothing
        Dim AccessoryCounter As Short
        istDBInterface.Get_All_Accessories(AccessoriesTable)
        ReDim Accessories(0)
        For Each row As DataRow In AccessoriesTable.Rows
            AccessoryCounter += 1
            ReDim Preserve Accessories(AccessoryCounter)
            Accessories(AccessoryCounter) = New clsAccessory
            Copy_Accessory_Record_To_Type(row, Accessories(AccessoryCounter))
        Next
        AccessoriesTable = Nothing
    End Sub

    ''' <summary>
    ''' Passes the identifier straight to the database layer without checking it here.
    ''' </summary>
    Public Sub Delete_Consumable(ByVal ConsumableID As String) Implements IConsumableAPI.Delete_Consumable
        istDBInterface.Delete_Consumable(ConsumableID)
    End Sub

    ''' <summary>
    ''' The caller must pass an existing clsConsumable, because this method only sets its
    ''' properties. If no row matches, the object is left untouched. If several rows come back, each
    ''' one overwrites the previous, so the last row wins.
    ''' </summary>
    Public Sub Get_Consumable(ByVal ConsumableID As String, ByRef Consumable As clsConsumable) Implements IConsumableAPI.Get_Consumable
        Dim ConsumableTable As DataTable = Nothing
        istDBInterface.Get_Consumable(ConsumableID, ConsumableTable)
        If ConsumableTable.Rows.Count <= 0 Then Exit Sub
        For Each row As DataRow In ConsumableTable.Rows
            Copy_Consumable_Record_To_Type(row, Consumable)
        Next
    End Sub

    ''' <summary>
    ''' Most dimensions are converted to strings with CStr, which uses the current culture's number
    ''' format. The top dimensions are passed unconverted. The timestamp comes from Now and the
    ''' argument after it is an empty string. An inside dimension that was read as NULL is sent as
    ''' "0".
    ''' </summary>
    Public Sub AddConsumable(ByRef aConsumable As clsConsumable) Implements IConsumableAPI.AddConsumable
        istDBInterface.Get_ForeignKeys_And_Insert_Consumable(aConsumable.ConsumableID, aConsumable.ConsumableName, _
            aConsumable.ConsumableDescription, aConsumable.Category, aConsumable.Density, aConsumable.BottomShape, _
            aConsumable.WellShape, aConsumable.Manufacturer, aConsumable.ReadOnly, _
            CStr(aConsumable.RowOffset), CStr(aConsumable.ColumnOffset), CStr(aConsumable.Width), CStr(aConsumable.Length), CStr(aConsumable.Height), _
            CStr(aConsumable.WellsDiameter), CStr(aConsumable.WellsDepth), aConsumable.PartNumber, CStr(aConsumable.T2StackingHeight), _
            CStr(aConsumable.T2StackingOffset), CStr(aConsumable.InsideWidth), CStr(aConsumable.InsideLength), aConsumable.ConsumableUserName, _
            CStr(Now), "", aConsumable.IsValidSource, aConsumable.IsValidDestination, _
            aConsumable.TopWidth, aConsumable.TopLength, aConsumable.TopHeight)
    End Sub

    ''' <summary>
    ''' Builds the same argument list in the same order as AddConsumable and differs only in the
    ''' database method it calls. Any change to one list must be mirrored in the other to keep the
    ''' positions aligned.
    ''' </summary>
    Public Sub UpdateConsumable(ByRef aConsumable As clsConsumable) Implements IConsumableAPI.UpdateConsumable
        istDBInterface.Get_ForeignKeys_And_Update_Consumable(aConsumable.ConsumableID, aConsumable.ConsumableName, _
            aConsumable.ConsumableDescription, aConsumable.Category, aConsumable.Density, aConsumable.BottomShape, _
            aConsumable.WellShape, aConsumable.Manufacturer, aConsumable.ReadOnly, _
            CStr(aConsumable.RowOffset), CStr(aConsumable.ColumnOffset), CStr(aConsumable.Width), CStr(aConsumable.Length), CStr(aConsumable.Height), _
            CStr(aConsumable.WellsDiameter), CStr(aConsumable.WellsDepth), aConsumable.PartNumber, CStr(aConsumable.T2StackingHeight), _
            CStr(aConsumable.T2StackingOffset), CStr(aConsumable.InsideWidth), CStr(aConsumable.InsideLength), aConsumable.ConsumableUserName, _
            CStr(Now), "", aConsumable.IsValidSource, aConsumable.IsValidDestination, _
            aConsumable.TopWidth, aConsumable.TopLength, aConsumable.TopHeight)
    End Sub

    ''' <summary>
    ''' Not part of IConsumableAPI, but still reachable through the class's own COM interface. It
    ''' fills the caller's object from the stored revision in the same way as Get_Consumable,
    ''' leaving it unchanged when no row is found.
    ''' </summary>
    Public Sub Get_ArchivedConsumable(ByVal ConsumableID As String, ByVal Revision As Short, ByRef Consumable As clsConsumable)
        Dim ConsumableTable As DataTable = Nothing
        istDBInterface.Get_Archived_Consumable(ConsumableID, Revision, ConsumableTable)
        If ConsumableTable.Rows.Count = 0 Then
            Exit Sub
        Else
            For Each row As DataRow In ConsumableTable.Rows
                Copy_Consumable_Record_To_Type(row, Consumable)
            Next
        End If
    End Sub

End Class
#End Region
