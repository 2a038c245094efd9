''' <summary>
''' Binds a control to an object, with values copied between the UI and that object in either
''' direction.
''' </summary>
Public Interface IGActiveXCtrlTypeGUI
    WriteOnly Property PresentationLanguage() As String
    Sub AttachTo(ByRef anObject As Object)
    Sub UpdateAttachedObjectFromUI()
    Sub UpdateUIFromAttachedObject()
End Interface
