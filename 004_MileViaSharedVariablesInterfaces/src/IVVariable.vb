''' <summary>
''' Describes a shared variable and grades how two variables match: the grades run 0 to 7 as a sum
''' of ID 1, name 2 and data 4, so matching ID and data gives 5.
''' </summary>
Public Enum enumVariableComparison
	'return 0
	DIFFERENT_VARIABLE

	'return 1
	SAME_VARIABLE_ID

	'return 2
	SAME_VARIABLE_NAME

	'return 3
	SAME_VARIABLE_ID_AND_NAME

	'return 4
	SAME_VARIABLE_DATA

	'return 5
	SAME_VARIABLE_ID_AND_DATA

	'return 6
	SAME_VARIABLE_NAME_AND_DATA

	'return 7
	SAME_VARIABLE
End Enum


Public Interface IVVariable
	''' <summary>
	''' The arrays are ByRef, so an implementation can hand back new arrays naming differing fields
	''' and values.
	''' </summary>
	Function CompareTo(ByRef aVariable As IVVariable, ByRef DifferenceField() As String, ByRef ThisVariableValues() As String, ByRef ComparedVariableValues() As String) As enumVariableComparison
	Sub Copy(ByVal aVariable As IVVariable)
	Property Description() As String
	Property Designation() As String
	Property ID() As String
	Property ValueImage() As String


	Property PoolID() As String
	Property PoolDesignation() As String

	Property IDOld() As String
End Interface
