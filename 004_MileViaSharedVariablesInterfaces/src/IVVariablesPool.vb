''' <summary>
''' Describes a pool of shared variables, looked up by ID or designation, and the parties around it.
''' A client uses a pool and can replace a variable or check whether one is in use. A GUI attaches
''' to a pool and returns a chosen variable. Pool comparison grades follow the variable scheme of ID
''' 1, name 2 and data 4.
''' </summary>
Public Enum enumVariablesPoolComparison
	'return 0
	DIFFERENT_VARIABLES_POOL

	'return 1
	SAME_VARIABLES_POOL_ID

	'return 2
	SAME_VARIABLES_POOL_NAME

	'return 3
	SAME_VARIABLES_POOL_ID_AND_NAME

	'return 4
	SAME_VARIABLES_POOL_DATA

	'return 5
	SAME_VARIABLES_POOL_ID_AND_DATA

	'return 6
	SAME_VARIABLES_POOL_NAME_AND_DATA

	'return 7
	SAME_VARIABLES_POOL
End Enum


Public Interface IVVariablesPool
	''' <summary>
	''' The lists are ByVal, so results come back by filling the caller's lists, not by replacing
	''' them as IVVariable.CompareTo may.
	''' </summary>
	Function CompareTo(ByVal aVariablesPool As IVVariablesPool, ByVal DifferenceField As List(Of String), ByVal ThisPoolValues As List(Of String), ByVal ComparedPoolValues As List(Of String)) As enumVariablesPoolComparison
	Sub Copy(ByVal aVariablesPool As IVVariablesPool)
	Property Designation() As String
	Function GetAllVariables() As List(Of IVVariable)
	Function GetAllVariablesWithThisType(ByVal aTemplateVariableFilter As Object) As List(Of IVVariable)
	Property ID() As String
	Function LookupVariableWithDesignation(ByVal aDesignation As String) As IVVariable
	Function LookupVariableWithID(ByVal anID As String) As IVVariable
	Function NewInstance() As IVVariablesPool
End Interface


Public Interface IVVariablesPoolClient
	Function ReplaceVariable(ByRef SearchVar As IVVariable, ByRef ReplaceVar As IVVariable) As Boolean
	Function IsVariableInUse(ByRef aVariable As IVVariable) As Boolean
	Property VariablesPoolToUse() As IVVariablesPool
End Interface


Public Interface IVVariablesPoolGUI
	Sub AttachTo(ByRef aVariablesPool As IVVariablesPool)
	Function GUIToSelectAnyVariableInPool() As IVVariable
	Function GUIToSelectAVariableWithThisTypeInPool(ByVal aTemplateVariableFilter As Object) As IVVariable
End Interface


Public Interface IVVariablesPoolGUIClient
	''' <summary>
	''' Write-only, so a GUI can be handed to a client but not read back.
	''' </summary>
	WriteOnly Property VariablesPoolGUIToUse() As IVVariablesPoolGUI
End Interface
