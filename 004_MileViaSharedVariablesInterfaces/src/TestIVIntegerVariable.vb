''' <summary>
''' Empty stub: the getter returns 0 and the setter discards the value.
''' </summary>
Public Class TestIVIntegerVariable
	Implements IVIntegerVariable

	Public Property Value() As Integer Implements IVIntegerVariable.Value
		Get

		End Get
		Set(ByVal value As Integer)

		End Set
	End Property

End Class
