Imports MileVia.Shared.Encryption
Imports System.IO
Imports MileVia.Shared.LoginDialog
Imports System.Management

Friend Module modLicenseUtility

    Public Const LICENSE_DELIMITER As String = ":L:"
    Public Const EXPIRATION_DELIMITER As String = ":ED:"

    Public Const PART_11 As String = "Part11"
    Public Const MAESTRO_SECURITY As String = "ScicloneSecurity"
    Public Const MAESTRO_RUNTIMEINTERFACE As String = "ScicloneRuntimeInterface"
    Public Const CONSUMABLES As String = "Consumables"

    Public Enum enumLicenseBehavior
        AlwaysValid = 0
        NeverValid
        GetLicenseFromFile
    End Enum

    ''' <summary>
    ''' Reads only the first Win32_ComputerSystemProduct instance and joins its identifying number,
    ''' name, UUID and vendor into four CRLF-separated lines; with no instance it returns an empty
    ''' string.
    ''' </summary>
    Private Function GetComputerID() As String
        Dim ID As ManagementObject
        Dim MOC As ManagementObjectCollection
        Dim search As ManagementObjectSearcher = New ManagementObjectSearcher("root\CIMV2", "Select * From Win32_ComputerSystemProduct")
        MOC = search.Get()
        GetComputerID = ""

        For Each ID In MOC
            GetComputerID = "ID: " & Trim(ID("IdentifyingNumber").ToString) & vbCrLf _
                          & "Name: " & Trim(ID("Name").ToString) & vbCrLf _
                          & "UUID: " & Trim(ID("UUID").ToString) & vbCrLf _
                          & "Vendor: " & Trim(ID("Vendor").ToString)
            Exit For
        Next
    End Function

    ''' <summary>
    ''' Returns False if the file is missing, empty, fails to decrypt, is bound to another machine
    ''' or has no unexpired entry for LicenseName; any runtime error also jumps to the invalid
    ''' label.
    ''' </summary>
    Public Function IsLicenseValid(ByRef LicenseFileSpec As String, ByRef LicenseName As String, Optional ByRef UseMasterFile As Boolean = False) As Boolean

        Dim Security As Encryption.Encryption = New Encryption.Encryption
        Dim ExpirationDate As String
        Dim Index As Short
        Dim LicenseFileData() As Byte
        Dim DecryptedText As String = ""

        'Error if we cannot get license
        On Error GoTo invalid

        If Not (System.IO.File.Exists(LicenseFileSpec)) Then Exit Function

        LicenseFileData = System.IO.File.ReadAllBytes(LicenseFileSpec)
        'The file may exist and open fine but have nothing in it -- zero size.
        If LicenseFileData.Length = 0 Then GoTo invalid

        For Index = 0 To LicenseFileData.Length - 1
            ' Each byte becomes exactly one character, so the text length equals the file size.
            DecryptedText = DecryptedText + Chr(LicenseFileData(Index))
        Next

        If Not Security.Decrypt(DecryptedText, "decrypt") Then GoTo invalid

        Dim DecryptedTokens() As String = Split(DecryptedText, LICENSE_DELIMITER)
        ' The first token must equal the whole GetComputerID string; a master file skips this
        ' machine binding.
        If Not UseMasterFile AndAlso DecryptedTokens(0) <> GetComputerID() Then GoTo invalid

        'First index contains machine ID, so skip it.
        For Index = 1 To UBound(DecryptedTokens)
            If InStr(DecryptedTokens(Index), LicenseName) = 1 Then
                ' Skips the name and the expiration delimiter: for "Consumables:ED:45000", 11 + 4
                ' + 1 = 16, so Mid returns "45000".
                Dim StartNdx As Short = Len(LicenseName) + Len(EXPIRATION_DELIMITER) + 1
                ExpirationDate = Mid(DecryptedTokens(Index), StartNdx)
                ' The date is an OLE Automation serial compared with the current time; a
                ' non-numeric value raises an error and ends at invalid.
                If CDbl(ExpirationDate) >= Now.ToOADate() Then Return True
            End If
        Next

invalid:
        'Unless we find a valid unexpired license we drop through to here.
        Return False

    End Function

End Module


Public Enum ValidationPoint
    vpModifyConsumable = 1
End Enum
