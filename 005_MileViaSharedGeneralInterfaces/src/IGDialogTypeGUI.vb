Public Interface IGDialogTypeGUI    ' Connects different chunks of code together in order to 
    ' generate a Generalized GUI  
    WriteOnly Property PresentationLanguage() As String
    ''' <summary>
    ''' Both arguments are ByRef, and Style defaults to 1; the interface does not define what Style
    ''' values mean.
    ''' </summary>
    Sub Show(ByRef parentForm As System.Windows.Forms.IWin32Window, Optional ByRef Style As Short = 1)
    Sub Hide()
    Function ChangesHaveBeenCancelled() As Boolean
    Sub AttachTo(ByRef anObject As Object)
    Sub UpdateAttachedObjectFromUI()
    Sub UpdateUIFromAttachedObject()
End Interface
