''' <summary>
''' Each interface gives a variable one typed Value property; IVLongVariable's Value is declared
''' Integer.
''' </summary>
Public Interface IVIntegerVariable
	Property Value() As Integer
End Interface
Public Interface IVLongVariable
	Property Value() As Integer
End Interface
Public Interface IVStringVariable
	Property Value() As String
End Interface
Public Interface IVSingleVariable
	Property Value() As Single
End Interface
Public Interface IVBooleanVariable
	Property Value() As Boolean
End Interface
