''' <summary>
''' Declares the consumable store operations: listing all consumables or accessories into ByRef
''' arrays, fetching one by ID, adding, updating and deleting.
''' </summary>
Interface IConsumableAPI
    Sub Get_All_Consumables(ByRef Consumables() As clsConsumable)
    Sub Get_All_Accessories(ByRef Accessories() As clsAccessory)
    Sub Delete_Consumable(ByVal ConsumableID As String)
    Sub Get_Consumable(ByVal ConsumableID As String, ByRef Consumable As clsConsumable)
    Sub AddConsumable(ByRef aConsumable As clsConsumable)
    Sub UpdateConsumable(ByRef aConsumable As clsConsumable)
End Interface
