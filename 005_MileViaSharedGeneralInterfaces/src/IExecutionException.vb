''' <summary>
''' Describes an execution error: settable method, line tag, description, deck material and
''' location, plus read-only stack information.
''' </summary>
Public Interface IExecutionException

#Region "Methods"
    Property MethodName() As String
    Property LineTag() As String
    Property ErrorDescription() As String
    Property DeckMaterial() As String
    Property DeckLocation() As String
    ReadOnly Property StackInfo() As String
#End Region
End Interface
