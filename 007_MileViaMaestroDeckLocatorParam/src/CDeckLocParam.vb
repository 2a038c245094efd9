' Wraps a deck locator variable so that a parameter can refer to it. Reads of position, material,
' well and stacking data are forwarded to the attached variable and to the material held in its
' Value, and empty defaults (empty strings, Nothing, 0, eTypEmpty) are returned when nothing is
' attached. Persistence stores only the variable's ID in one field, and Load turns that ID back
' into a variable through the variables pool. Setters that this wrapper treats as read only show
' an error message and store nothing. The interfaces and enum that follow define the material,
' well and position contracts the wrapper casts to.
Imports System
Imports System.Runtime.InteropServices
Imports MileVia.Shared.VariablesInterfaces
Imports MileVia.Shared.GeneralInterfaces
Imports MileVia.Shared.Consumables


''' <summary>
''' With ClassInterfaceType.None, no class interface is generated, so COM clients reach this object
''' only through IVDeckLocatorVariable and IDeckLocatorPosition. Changing the GUID gives the class a
''' new COM identity for registered clients.
''' </summary>
<ClassInterface(ClassInterfaceType.None), ComVisible(True), Guid("2E2A2EF7-0A82-4e95-98EC-6CCF5CDB32A5")> _
Public Class CDeckLocParam
       Implements IVDeckLocatorVariable, IDeckLocatorPosition

	Private Const MyName As String = "CDeckLocParam"
	''' <summary>
	''' Field key that both Save and Load use, so a saved parameter can be read back; the two must
	''' stay in step.
	''' </summary>
	Private Const DECK_ELEMENT_ID As String = "DeckVariableID"
	''' <summary>
	''' Sentinel written in place of an ID when no variable is attached; Load treats it as an
	''' explicit "nothing selected".
	''' </summary>
	Private Const NO_ITEM_SELECTED As String = "[[[[---NONE---]]]]"

	''' <summary>
	''' Only Load uses the pool, to resolve a saved ID back to a variable.
	''' </summary>
	Private m_MyVariablesPool As IVVariablesPool
	Private m_DeckLocVariable As IVDeckLocatorVariable
	''' <summary>
	''' Held only in memory: Save does not persist it and CopyTo does not copy it.
	''' </summary>
	Private m_AddFullTipBox As Boolean
       Private m_NumberOfStackedConsumables As Integer

	'------------------------------------------------------------------
	Public Sub New()
		MyBase.New()
       End Sub


       ''' <summary>
       ''' The setter stores the value as a deck locator variable, so the assigned IVVariable must
       ''' also implement IVDeckLocatorVariable.
       ''' </summary>
       Public Property AssociatedVariable() As IVVariable
           Get
               Return m_DeckLocVariable
           End Get
           Set(ByVal Value As IVVariable)
               m_DeckLocVariable = Value
           End Set
       End Property

	Public ReadOnly Property Description() As String
		Get
               If AssociatedVariable Is Nothing Then
                   Return ""
			Else
                   Return AssociatedVariable.Designation
			End If
		End Get
	End Property

	Public WriteOnly Property VariablesPoolToUse() As IVVariablesPool
		Set(ByVal Value As IVVariablesPool)
			m_MyVariablesPool = Value
		End Set
	End Property
       '------------------------------------------------------------------
       '   property Instrument
       Property IDeckLocatorPosition_Instrument() As String Implements IDeckLocatorPosition.Instrument
           Get
               ' CType of Nothing yields Nothing, so the check below covers the case where no
               ' variable is attached. An attached variable must also implement
               ' IDeckLocatorPosition for the cast to succeed.
               Dim obj As IDeckLocatorPosition = CType(m_DeckLocVariable, IDeckLocatorPosition)
               If obj IsNot Nothing Then
                   Return obj.Instrument
               Else
                   Return ""
               End If

           End Get
           Set(ByVal Value As String)
               ' Shows a message and discards the value; callers continue as if the set had
               ' happened.
               ReadOnlyProperty("Instrument")
           End Set
       End Property

       '   property LocatorDesignation
       Property IDeckLocatorPosition_LocatorDesignation() As String Implements IDeckLocatorPosition.LocatorDesignation
           Get
               Dim obj As IDeckLocatorPosition = CType(m_DeckLocVariable, IDeckLocatorPosition)
               If obj IsNot Nothing Then
                   Return obj.LocatorDesignation
               Else
                   Return ""
               End If
           End Get
           Set(ByVal Value As String)
               ReadOnlyProperty("LocatorDesignation")
           End Set
       End Property
       Public Property NumberOfStackedConsumables() As Integer Implements IVDeckLocatorVariable.NumberOfStackedConsumables

           Get
               ' With no variable attached the getter reports 0 and the setter below drops the
               ' value silently.
               Return If(m_DeckLocVariable Is Nothing, 0, m_DeckLocVariable.NumberOfStackedConsumables)
           End Get
           Set(ByVal Value As Integer)
               If m_DeckLocVariable IsNot Nothing Then m_DeckLocVariable.NumberOfStackedConsumables = Value
           End Set
       End Property

       '------------------------------------------------------------------
       ' Begin properties inherited from IVDeckLocatorVariable
       ' property Value
       Property IVDeckLocatorVariable_Value() As IDeckLocatorMaterial Implements IVDeckLocatorVariable.Value
           Get
               'property inherited from IVDeckLocatorVariable
               Return oLocatorMaterial()
           End Get
           Set(ByVal Value As IDeckLocatorMaterial)
               'property inherited from IVDeckLocatorVariable
               ReadOnlyProperty("Value")
           End Set
       End Property

       ' property ValueDesignation
       ReadOnly Property IVDeckLocatorVariable_ValueDesignation() As String Implements IVDeckLocatorVariable.ValueDesignation
           Get
               'property inherited from IVDeckLocatorVariable
               Dim obj As IDeckLocatorMaterial = oLocatorMaterial()

               If obj IsNot Nothing Then
                   Return obj.Designation
               Else
                   Return ""
               End If

           End Get
       End Property

       ' End properties inherited from IVDeckLocatorVariable
       '------------------------------------------------------------------

       Public ReadOnly Property Accessory() As clsAccessory
		Get
			Dim obj As IDeckLocatorMaterial
			obj = oLocatorMaterial()
			If obj IsNot Nothing Then
				Return obj.Accessory
			Else
				Return Nothing
			End If
		End Get
	End Property

	'   property Consumable
	Public ReadOnly Property Consumable() As clsConsumable
		Get
			Dim obj As IDeckLocatorMaterial
			obj = oLocatorMaterial()
			If obj IsNot Nothing Then
				Return obj.Consumable
			Else
				Return Nothing
			End If
		End Get
	End Property

       Public ReadOnly Property eMaterialType() As enumDeckLocMaterialType
           Get
               Dim obj As IDeckLocatorMaterial = oLocatorMaterial()
               If obj IsNot Nothing Then
                   Return obj.eMaterialType
               Else
                   Return enumDeckLocMaterialType.eTypEmpty
               End If
           End Get
       End Property

       Public ReadOnly Property UseLiquidLevelTracking() As Boolean
           Get

               Dim obj As IDeckLocatorMaterial
               obj = oLocatorMaterial()
               If obj IsNot Nothing Then
                   Return obj.UseLiquidLevelTracking
               Else
                   Return False
               End If
           End Get
       End Property

       ''' <summary>
       ''' Three outcomes: no variable gives the Short default 0, a variable with no material gives
       ''' 1, and otherwise the material's own bound is returned. The material object must implement
       ''' IDeckLocatorWell.
       ''' </summary>
       Public ReadOnly Property nWellLBound() As Short
           Get
               If m_DeckLocVariable IsNot Nothing Then
                   Dim oDeckLocatorWell As IDeckLocatorWell
                   Dim oIDeckLocatorWell As Object = m_DeckLocVariable.Value
                   If oIDeckLocatorWell IsNot Nothing Then
                       oDeckLocatorWell = CType(oIDeckLocatorWell, IDeckLocatorWell)
                       nWellLBound = oDeckLocatorWell.nWellLBound
                   Else
                       nWellLBound = 1
                   End If
               End If
           End Get

       End Property
       ''' <summary>
       ''' Same rules as nWellLBound: 0 with no variable, 1 with a variable but no material.
       ''' </summary>
       Public ReadOnly Property nWellUBound() As Short
           Get
               If m_DeckLocVariable IsNot Nothing Then
                   Dim oDeckLocatorWell As IDeckLocatorWell
                   Dim oIDeckLocatorWell As Object = m_DeckLocVariable.Value
                   If oIDeckLocatorWell IsNot Nothing Then
                       oDeckLocatorWell = CType(oIDeckLocatorWell, IDeckLocatorWell)
                       nWellUBound = oDeckLocatorWell.nWellUBound
                   Else
                       nWellUBound = 1
                   End If
               End If
           End Get

       End Property

       Public Property AddFullTipBox() As Boolean
           Get
               Return m_AddFullTipBox
           End Get
           Set(ByVal Value As Boolean)
               m_AddFullTipBox = Value
           End Set
       End Property


       '------------------------------------------------------------------
	Public Function CompareTo(ByRef roDeckLocParam As CDeckLocParam) As Boolean
           ' The And operator evaluates both sides, so roDeckLocParam itself must not be Nothing.
           ' If both variables are set, the result depends on the variables' own comparison; if
           ' both are unset the result is True; if exactly one is set the result is False.
           If AssociatedVariable IsNot Nothing And roDeckLocParam.AssociatedVariable IsNot Nothing Then
               Dim enumResult As enumVariableComparison
               ' Two-element buffers that the variable comparison fills with difference details;
               ' only the enum result is kept here.
               Dim strData1(1) As String
               Dim strData2(1) As String
               Dim DifferenceField(1) As String
               enumResult = AssociatedVariable.CompareTo(roDeckLocParam.AssociatedVariable, strData1, strData2, DifferenceField)
               If enumResult = enumVariableComparison.SAME_VARIABLE Then
                   Return True
               Else
                   Return False
               End If
           ElseIf AssociatedVariable Is Nothing And roDeckLocParam.AssociatedVariable Is Nothing Then
               Return True
           Else
               Return False
           End If
	End Function

	Public Sub CopyTo(ByRef roDeckLocParam As CDeckLocParam)
		' Copies the reference, so both parameters then point at the same variable object. The
		' pool and AddFullTipBox stay as they were on the target.
		roDeckLocParam.AssociatedVariable = AssociatedVariable
	End Sub

	Public Sub Load(ByRef roPersistObject As IGPersistObject)
		Dim strDeckElemVariableID As String

		' Reads the same key that Save writes, so the value is either a variable ID or the
		' sentinel.
		strDeckElemVariableID = roPersistObject.LoadStringField(DECK_ELEMENT_ID)
		' The sentinel clears the current variable; a missing pool leaves it untouched. Set
		' VariablesPoolToUse before calling Load, or a saved ID is ignored.
		If strDeckElemVariableID <> NO_ITEM_SELECTED Then
			If m_MyVariablesPool IsNot Nothing Then
				m_DeckLocVariable = CType(m_MyVariablesPool.LookupVariableWithID(strDeckElemVariableID), IVDeckLocatorVariable)
			End If
		Else
			m_DeckLocVariable = Nothing
		End If

	End Sub

	Public Sub Save(ByRef roPersistObject As IGPersistObject)
		Dim strVariableID As String

           ' The attached variable is stored by ID only; its material and well values are not
           ' written here.
           If m_DeckLocVariable IsNot Nothing Then
               Dim obj As IVVariable = CType(m_DeckLocVariable, IVVariable)
               strVariableID = obj.ID
           Else
               strVariableID = NO_ITEM_SELECTED
           End If

		roPersistObject.SaveStringField(DECK_ELEMENT_ID, strVariableID)
	End Sub

	Public Function fWellArray() As Single()
		Dim obj As IDeckLocatorMaterial
		Dim fRetArray() As Single
		obj = oLocatorMaterial()
		fWellArray = Nothing
		If obj IsNot Nothing Then
			' Returns a fresh copy, so the caller can change the array without touching the
			' material's wells.
			fWellArray = New Single(obj.fWellArray().Length - 1) {}
			Array.Copy(obj.fWellArray(), fWellArray, obj.fWellArray().Length)
		Else
			' ReDim to upper bound 1 gives two elements, so with no material the caller gets a
			' two-element array of zeros and not Nothing.
			ReDim fRetArray(1)
			fWellArray = New Single(fRetArray.Length - 1) {}
			Array.Copy(fRetArray, fWellArray, fRetArray.Length)
		End If
	End Function

	''' <summary>
	''' Central accessor for the material in the attached variable's Value; most material-based
	''' properties go through it and take its Nothing as "no material".
	''' </summary>
	Public Function oLocatorMaterial() As IDeckLocatorMaterial
           If m_DeckLocVariable IsNot Nothing Then
               oLocatorMaterial = m_DeckLocVariable.Value
           Else
               oLocatorMaterial = Nothing
           End If
	End Function

	Private Sub ReadOnlyProperty(ByVal vsProperty As String)
		' MsgBox is modal, so the caller waits until the message is dismissed.
		MsgBox("Programming Error: the property, " + vsProperty + ", is read only in CDeckLocParam")
	End Sub

	'------------------------------------------------------------------
	'   method fWell
	Public Function fWellGet(ByVal vnIndex) As Single
		Dim oDeckLocatorWell As IDeckLocatorWell
		Dim oIDeckLocatorWell As Object
		' With no variable or no material, the function's implicit return value stays at the
		' Single default 0.
		If m_DeckLocVariable IsNot Nothing Then
			oIDeckLocatorWell = m_DeckLocVariable.Value
			If oIDeckLocatorWell IsNot Nothing Then
				oDeckLocatorWell = CType(oIDeckLocatorWell, IDeckLocatorWell)
				fWellGet = oDeckLocatorWell.fWellGet(vnIndex)
			End If
		End If
	End Function

       '   method fWell
       Public Sub fWellPut(ByVal vnIndex As Short, ByVal vfWell As Single)
           If m_DeckLocVariable IsNot Nothing Then

               ' CType of a Nothing Value gives Nothing, so the next check also skips a variable
               ' with no material; in that case the write is dropped silently.
               Dim oDeckLocatorWell As IDeckLocatorWell = CType(m_DeckLocVariable.Value, IDeckLocatorWell)

               If oDeckLocatorWell IsNot Nothing Then
                   oDeckLocatorWell.fWellPut(vnIndex, vfWell)
               End If

           End If
       End Sub

   End Class


   <Guid("581AE24A-EA22-40d9-83AE-E2AD773CB4EE"), ComVisible(True)> _
   Public Interface IDeckLocatorMaterial
       Property Accessory() As clsAccessory
       Property Consumable() As clsConsumable
       Property Designation() As String

       ReadOnly Property eAccOrConsTypeSaved() As enumDeckLocMaterialType
       ReadOnly Property eMaterialType() As enumDeckLocMaterialType
       Property IDLocMaterial() As String
       ReadOnly Property IDAccOrConsSaved() As String
       Property InitialVolume() As Single
       Property UseLiquidLevelTracking() As Boolean
       Function CompareTo(ByRef roDeckLocatorMaterial As IDeckLocatorMaterial, ByRef DifferenceField() As String, ByRef ThisDeckItemValues() As String, ByRef ComparedDeckItemValues() As String) As Boolean
       Sub Copy(ByRef roDeckLocatorMaterial As IDeckLocatorMaterial)
       Function fWellArray() As Single()
       Sub LoadValue(ByRef roPersistObject As IGPersistObject)
       Sub SaveValue(ByRef roPersistObject As IGPersistObject)
       Sub SetWellsToInitalVolume()
   End Interface

   <Guid("F0570A66-4A88-4160-AC0A-C13934E30516"), ComVisible(True)> _
   Public Interface IDeckLocatorWell
       ''' <summary>
       ''' The index parameter has no declared type, so callers may pass any value; it is forwarded
       ''' unchanged.
       ''' </summary>
       Function fWellGet(ByVal vnIndex) As Single
       Sub fWellPut(ByVal vnIndex As Short, ByVal vfWell As Single)
       ReadOnly Property nWellLBound() As Short
       ReadOnly Property nWellUBound() As Short
   End Interface

   <Guid("46F79D37-BF74-4b2e-A6D5-6FA66368B721"), ComVisible(True)> _
   Public Interface IDeckLocatorPosition
       Property Instrument() As String
       Property LocatorDesignation() As String

   End Interface

   <Guid("E31DC6B6-BC4D-44de-81AA-64F995F5CAF6"), ComVisible(True)> _
   Public Interface IVDeckLocatorVariable
       ''' <summary>
       ''' CDeckLocParam reads the material from this property and also casts the same object to
       ''' IDeckLocatorWell for well access.
       ''' </summary>
       Property Value() As IDeckLocatorMaterial
       ReadOnly Property ValueDesignation() As String
       Property NumberOfStackedConsumables() As Integer
   End Interface

   <ComVisible(True), Guid("72F4B74D-F9B9-49c1-ACC2-B06794C58E97")> _
   Public Enum enumDeckLocMaterialType
       eTypConsumable = 0
       eTypAccessory = 1
       ''' <summary>
       ''' Reported by CDeckLocParam.eMaterialType whenever no material is available.
       ''' </summary>
       eTypEmpty = 2
   End Enum
