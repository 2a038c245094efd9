' Loads image files into memory and answers lookups against a master list of consumables.
' ConsumableDensityAndCategory and DoesConsumableExist each create the consumables API and fetch
' the full consumable list on first use. Both are kept in module-level fields shared by every
' later call, and each then searches the list through GetMasterConsumable. Exceptions in those two
' functions are reported through _maestro.RaiseErrorFromVSTA instead of being rethrown, so the
' caller receives the default result. GetMasterConsumable does no loading of its own, so it relies
' on one of the other two having filled the list first.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Windows.Forms.PropertyGrid
Imports MileVia.Shared.Consumables

' DeckUtils.vb
Public Module DeckUtils

    ''' <summary>
    ''' Created lazily by the first lookup and reused afterwards.
    ''' </summary>
    Private _consumablesAPI As clsConsumablesAPI
    ''' <summary>
    ''' Filled once by Get_All_Consumables and never refreshed, so consumables added later are not
    ''' seen until the module is reloaded.
    ''' </summary>
    Private _MasterConsumablesList() As clsConsumable

    ''' <summary>
    ''' Reads the whole file into a byte array and builds the image from a MemoryStream, so the file
    ''' itself is closed before returning. If the file is missing, it returns Nothing and leaves the
    ''' caller's image untouched.
    ''' </summary>
    Public Function ReplaceImage(ByRef img As System.Drawing.Image, ByVal filePath As String) As System.Drawing.Image
        Dim bArr As Byte()
        Dim objfile As FileStream

        If File.Exists(filePath) Then
            objfile = New FileStream(filePath, FileMode.Open, FileAccess.Read)
            ReDim bArr(CType(objfile.Length, Integer))
            ' The caller's old image is disposed and cleared through the ByRef parameter only once
            ' the file is known to exist.
            If Not (img Is Nothing) Then
                img.Dispose()
                img = Nothing
            End If
            objfile.Read(bArr, 0, CType(objfile.Length, Integer))
            objfile.Close()
            Return Drawing.Image.FromStream(New MemoryStream(bArr))
        End If

        Return Nothing

    End Function

    Public Function ConsumableDensityAndCategory(ByVal ConsumableName As String) As String
        ' This default is what the caller gets when the lookup fails or raises an exception.
        ConsumableDensityAndCategory = String.Empty
        Try
            Dim matchConsumable As clsConsumable = Nothing
            Dim description As String = String.Empty
            If _consumablesAPI Is Nothing Then
                _consumablesAPI = New clsConsumablesAPI
            End If
            If _MasterConsumablesList Is Nothing Then
                _consumablesAPI.Get_All_Consumables(_MasterConsumablesList)
            End If

            matchConsumable = GetMasterConsumable(ConsumableName)
            If matchConsumable Is Nothing Then
                description = String.Empty
            Else
                ' For example, a density of "Low" and a category of "Plate" give "Low - Plate".
                description = matchConsumable.Density & " - " & matchConsumable.Category
            End If

            ConsumableDensityAndCategory = description
        Catch ex As Exception
            _maestro.RaiseErrorFromVSTA(-9999, "frmDeckLayout.ConsumableDensityAndCategory", ex.Message & vbCrLf & _
            "NOTE: Please Stop Execution of the application and call Caliper Service.")
        End Try
    End Function

    Public Function DoesConsumableExist(ByVal ConsumableName As String) As Boolean
        ' Stays False when an exception is caught, so errors read as "does not exist".
        DoesConsumableExist = False
        Try
            Dim matchingConsumable As clsConsumable = Nothing
            Dim Exist As Boolean = False
            If _consumablesAPI Is Nothing Then
                _consumablesAPI = New clsConsumablesAPI
            End If
            If _MasterConsumablesList Is Nothing Then
                _consumablesAPI.Get_All_Consumables(_MasterConsumablesList)
            End If

            matchingConsumable = GetMasterConsumable(ConsumableName)
            If matchingConsumable Is Nothing Then
                Exist = False
            Else
                Exist = True
            End If

            DoesConsumableExist = Exist

        Catch ex As Exception
            _maestro.RaiseErrorFromVSTA(-9999, "frmDeckLayout.DoesConsumableExist", ex.Message & vbCrLf & _
            "NOTE: Please Stop Execution of the application and call Caliper Service.")
        End Try
    End Function

    ''' <summary>
    ''' Name is not modified despite being ByRef.
    ''' </summary>
    Public Function GetMasterConsumable(ByRef Name As String) As clsConsumable
        GetMasterConsumable = Nothing
        ' The scan starts at index 1, so element 0 is never compared. It does not stop at the
        ' first hit, so if names repeat, the last match wins. UBound throws if the list has not
        ' been loaded yet.
        For iCursor As Int16 = 1 To UBound(_MasterConsumablesList, 1)
            If _MasterConsumablesList(iCursor).ConsumableName = Name Then
                GetMasterConsumable = _MasterConsumablesList(iCursor)
            End If
        Next
        Return GetMasterConsumable
    End Function

End Module
