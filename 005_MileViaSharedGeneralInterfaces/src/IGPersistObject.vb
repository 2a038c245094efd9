Public Interface IGPersistObject
    ' All objects that can be saved and loaded implement this interface.
    ' This interface involves saving and loading of the individual object
    ' and the objects it contains.

    ' Implementation of ObjectSave and PersistData
    Sub BeginObjectSave(ByVal strObjectName As String)
    ' Automatically save the specified Field with the name strFieldName 
    ' But in the native language.
    Sub SaveStringField(ByVal strFieldName As String, ByVal strFieldValue As String)
    ''' <summary>
    ''' Each Save&lt;type&gt;Field has a matching Load&lt;type&gt;Field; load with the same field
    ''' name and type that was used to save.
    ''' </summary>
    Sub SaveIntegerField(ByVal strFieldName As String, ByVal iFieldValue As Integer)
    Sub SaveDoubleField(ByVal strFieldName As String, ByVal dblFieldValue As Double)
    Sub SaveDateField(ByVal strFieldName As String, ByVal dtFieldValue As Date)
    ''' <summary>
    ''' End calls take the object name, which should match the matching Begin call.
    ''' </summary>
    Sub EndObjectSave(ByVal strObjectName As String)
    ''' <summary>
    ''' bFound is ByRef, so the implementation can report whether the named object exists; callers
    ''' that omit it get nothing back.
    ''' </summary>
    Sub BeginObjectLoad(ByVal strObjectName As String, Optional ByRef bFound As Boolean = False)
    ' Automatically load the specified Field with the name strFieldName.
    ' Returns the Field in the native language, and is the complement
    ' of the .Save<datatype>Field methods.
    Function LoadStringField(ByVal strFieldName As String) As String
    Function LoadIntegerField(ByVal strFieldName As String) As Integer
    Function LoadDoubleField(ByVal strFieldName As String) As Double
    Function LoadDateField(ByVal strFieldName As String) As Date
    Function LoadSingleField(ByVal strFieldName As String) As Single
    ''' <summary>
    ''' Long fields are Integer here, the same 32-bit size as the Integer-field methods.
    ''' </summary>
    Function LoadLongField(ByVal strFieldName As String) As Integer
    Sub SaveSingleField(ByVal strFieldName As String, ByVal sngFieldValue As Single)
    Sub SaveLongField(ByVal strFieldName As String, ByVal lFieldValue As Integer)
    Sub EndObjectLoad(ByVal strObjectName As String)
End Interface
