' Reads and writes settings in INI files through the Win32 profile-string APIs and in the Windows
' registry through Microsoft.Win32. GetIniString and GetRegistryString fall back to a supplied
' default when the setting is absent and write that default back, so the next read finds it.
' Registry paths are strings that start with a backslash and a hive name. The two registry entry
' points split such a path, map the hive name to a root RegistryKey, and hand the rest to
' ReadSubKeyValue or WriteSubKeyValue, which open, use and close the subkey.
Imports Microsoft.Win32
Imports System.runtime.InteropServices



<System.Runtime.InteropServices.Guid("E28E46A0-284D-4a7c-A670-351421A5B214"), _
    System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
Module MRegistryAndIniFunctions
    ''' <summary>
    ''' Relative keys passed to the registry functions are appended to this path; its leading
    ''' backslash makes the hive name element 1 after splitting on backslash.
    ''' </summary>
    Public Const CONSUMABLES_REGISTRYKEY = "\HKEY_LOCAL_MACHINE\Software\DalroVia\Consumables\"


    ''' <summary>
    ''' The ANSI entry points are used, so strings are marshalled as ANSI; lpReturnedString must be
    ''' a preallocated buffer of nSize characters, and the return value is the count of characters
    ''' copied into it.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' When IniFileSpec is empty it becomes AssemblyName.ini in the executable's folder, and
    ''' because it is ByRef the caller's variable receives that path.
    ''' </summary>
    Public Function GetIniString(ByRef Header As Object, ByRef Key As Object, Optional ByRef DefaultValue As Object = Nothing, Optional ByRef IniFileSpec As String = "") As Object
        Dim Val As String
        Dim ValRet As Short
        Dim sReturn As String, vReturn As Object
        Dim Length As Short

        If Len(IniFileSpec) = 0 Then
            IniFileSpec = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"
        End If

        ' A sentinel is passed as the API default so a missing key can be told apart from a stored
        ' value; the 255-space buffer caps how long a returned value can be.
        sReturn = "__No_Data_Found_"
        Length = 255
        Val = Space(Length)

        ValRet = CShort(GetPrivateProfileString(CStr(Header), CStr(Key), sReturn, Val, Length, IniFileSpec))
        vReturn = Left$(Val, ValRet)

        ' Example: with the key missing and DefaultValue "5", the API hands back the sentinel, so
        ' "5" is written under Header and Key and returned; with no default, Nothing is returned
        ' and the file is left unchanged.
        If vReturn <> sReturn Then
            GetIniString = vReturn
        ElseIf IsNothing(DefaultValue) Then
            GetIniString = Nothing
        Else
            Call WriteINIString(Header, Key, DefaultValue, IniFileSpec)
            GetIniString = DefaultValue
        End If

    End Function

    Public Function WriteINIString(ByRef Header As Object, ByRef Key As Object, ByRef KeyData As Object, Optional ByRef strINIFile As String = "") As Integer
        If Len(strINIFile) = 0 Then
            strINIFile = My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".ini"
        End If
        Call WritePrivateProfileString(CStr(Header), CStr(Key), CStr(KeyData), strINIFile)
    End Function

    Public Function GetRegistryString(ByRef Key As String, ByRef StringName As String, Optional ByRef DefaultValue As Object = Nothing, Optional ByRef UseSecureKey As Boolean = False, Optional ByRef KeyIsComplete As Boolean = False) As String
        Dim KeyWork As String
        Dim i As Integer
        Dim RegObj As RegistryKey
        Dim Value As String
        Dim ErrInfo As String
        Dim WorkComplete As String
        Dim Work() As String
        Dim Temp As String
        Dim Temp2 As String

        Value = ""
        Temp2 = ""

        ErrInfo = ""

        ' With KeyIsComplete the Key must already be a full path such as \HKEY_CURRENT_USER\...,
        ' since element 1 after the split is read as the hive.
        If KeyIsComplete = True Then KeyWork = Key : GoTo Process

        If UseSecureKey = True Then
            KeyWork = CONSUMABLES_REGISTRYKEY & Key & "\"
        Else
            KeyWork = CONSUMABLES_REGISTRYKEY & Key & "\"
        End If

Process:
        On Error GoTo ErrHandler

        RegObj = Nothing
        WorkComplete = KeyWork
        ' Splitting \HKEY_LOCAL_MACHINE\Software\... gives an empty element 0, the hive name at 1
        ' and the subkey parts from 2 on, which the loop rejoins with a backslash after each; an
        ' unknown hive leaves RegObj Nothing, and the failure then comes back as ErrInfo from
        ' ReadSubKeyValue.
        Work = WorkComplete.Split(CChar("\"))
        Select Case Work(1)
            Case "HKEY_CLASSES_ROOT"
                RegObj = Registry.ClassesRoot
            Case "HKEY_CURRENT_CONFIG"
                RegObj = Registry.CurrentConfig
            Case "HKEY_CURRENT_USER"
                RegObj = Registry.CurrentUser
            Case "HKEY_LOCAL_MACHINE"
                RegObj = Registry.LocalMachine
            Case "HKEY_USERS"
                RegObj = Registry.Users
        End Select

        For i = 2 To Work.Length - 1
            Temp = Work(i)
            Temp2 = Temp2 + Temp + "\"
        Next

        GetRegistryString = ReadSubKeyValue(RegObj, Temp2, StringName, ErrInfo)

        ' ErrInfo is also set when the stored value is an empty string, so an empty value is
        ' replaced by the default as well; the write passes KeyIsComplete True because KeyWork is
        ' already a full path.
        If ErrInfo <> "" And Not IsNothing(DefaultValue) Then
            GetRegistryString = DefaultValue
            Call WriteRegistryString(KeyWork, StringName, DefaultValue, True)
        End If

        Exit Function

ErrHandler:
        ' Errors raised here rather than inside ReadSubKeyValue, such as a complete key with no
        ' backslash, land in this handler; the default is returned and written only when one is
        ' given and UseSecureKey is False.
        If IsNothing(DefaultValue) = True Or UseSecureKey = True Then Exit Function

        GetRegistryString = DefaultValue
        Call WriteRegistryString(KeyWork, StringName, DefaultValue, True)
    End Function

    ''' <summary>
    ''' Returns the value as a string, or an empty string when the subkey or value is missing or an
    ''' exception occurs; ErrInfo then carries the exception message or a not-found message, so
    ''' callers test ErrInfo rather than the result.
    ''' </summary>
    Public Function ReadSubKeyValue( _
                                       ByVal MainKey As RegistryKey, _
                                       ByVal Key As String, _
                                       ByVal ValueName As String, _
                                Optional ByRef ErrInfo As String = "") As Object
        Dim SubKey As RegistryKey
        Dim SubKeyValue As String

        SubKeyValue = ""

        ' Open a subKey as read-only.
        Try
            ' OpenSubKey without a writable flag opens read-only and returns Nothing for a missing
            ' subkey rather than throwing.
            SubKey = MainKey.OpenSubKey(Key)

            ' If the RegistrySubKey doesn't exist -> (SubKey Is Nothing).
            If Not (SubKey Is Nothing) Then
                ' Return the Requested SubKey Value
                SubKeyValue = SubKey.GetValue(ValueName)
            End If
        Catch e As Exception
            ErrInfo = e.Message
        Finally
            If Not (SubKey Is Nothing) Then SubKey.Close()
            If ErrInfo = "" And SubKeyValue = "" Then
                ErrInfo = "No value found for requested registry key"
            End If
        End Try

        ' Return The Value
        Return SubKeyValue
    End Function

    ''' <summary>
    ''' Builds the path the same way as GetRegistryString, except that a relative Key gets no
    ''' trailing backslash; errors before the write show a message box instead of propagating.
    ''' </summary>
    Public Function WriteRegistryString(ByRef Key As String, ByRef StringName As String, ByRef StringValue As Object, Optional ByRef KeyIsComplete As Boolean = False) As Boolean
        Dim KeyWork As String
        Dim i As Integer
        Dim RegObj As RegistryKey
        Dim Value As String
        Dim WorkComplete As String
        Dim Work() As String
        Dim Temp

        Value = ""

        If KeyIsComplete = True Then KeyWork = Key : GoTo Process
        KeyWork = CONSUMABLES_REGISTRYKEY & Key

Process:
        On Error GoTo ErrHandler

        RegObj = Nothing
        WorkComplete = KeyWork
        Work = WorkComplete.Split(CChar("\"))
        Select Case Work(1)
            Case "HKEY_CLASSES_ROOT"
                RegObj = Registry.ClassesRoot
            Case "HKEY_CURRENT_CONFIG"
                RegObj = Registry.CurrentConfig
            Case "HKEY_CURRENT_USER"
                RegObj = Registry.CurrentUser
            Case "HKEY_LOCAL_MACHINE"
                RegObj = Registry.LocalMachine
            Case "HKEY_USERS"
                RegObj = Registry.Users
        End Select

        For i = 2 To Work.Length - 1
            Temp = Work(i)
            Value = Value + Temp + "\"
        Next

        Call WriteSubKeyValue(RegObj, Value, StringName, StringValue, RegistryValueKind.String)

        Exit Function

ErrHandler:
        MsgBox("Error occured while attempting to write to the Registry." & Chr(13) _
            & Chr(13) & "Error Number: " & Err.Number _
            & Chr(13) & "Description: " & Err.Description _
            & Chr(13) & Chr(13) & "Write down this information and contact Customer Support.")

        Exit Function
    End Function

    ''' <summary>
    ''' Opens the subkey writable, creating it if missing, sets the value with the given kind and
    ''' returns True; any exception is shown in a message box and gives False, and the subkey is
    ''' closed either way.
    ''' </summary>
    Public Function WriteSubKeyValue( _
ByVal MainKey As RegistryKey, _
ByVal sKey As String, _
ByVal sKeyName As String, _
ByVal oNameValue As Object, _
ByVal RegType As RegistryValueKind) As Boolean

        Dim SubKey As RegistryKey

        Try

            SubKey = MainKey.OpenSubKey(sKey, True)
            If SubKey Is Nothing Then
                SubKey = MainKey.CreateSubKey(sKey, RegistryKeyPermissionCheck.Default)
            End If
            SubKey.SetValue(sKeyName, oNameValue, RegType)
            Return True
        Catch e As Exception
            MsgBox("Error Description: " & e.Message & Chr(13) & Chr(13) & "Error: Writing Registry Value" _
                       & Chr(13) & Chr(13) & "Write down this information and contact Customer Support.")
            Return False
        Finally
            If Not (SubKey Is Nothing) Then SubKey.Close()
        End Try

    End Function
End Module
