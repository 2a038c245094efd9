Option Explicit On

Imports MileVia.Shared.Encryption
#Region "Documentation"
''' <summary>
'''   Responsible for managing validation and permission prompts for 
'''   authorized users to interact with the Sciclone.
''' </summary>
#End Region

''' <summary>
''' Gates actions behind a Windows-group login when a license is valid, and grants edit rights to a
''' fixed default user when it is not. Construction sizes the relogin table, checks the license file
''' beside the application, loads or creates the encrypted settings file, then logs out so a
''' licensed session starts with no user. Callers ask CanUserContinue before an action. It calls
''' Login when the user lacks permission, or when that point's relogin delay has passed, then checks
''' again and reports a refusal. Login, Logout and the checks share the user name, edit flag and
''' relogin target time, and report changes through the public events.
''' </summary>
Public Class SecurityProvider
#Region "Security Provider Credentials"
    Private Const vpConfigureSecurity As Short = 0  'This vp is not defined in sciCloneData.bas
    ''' <summary>
    ''' Highest index of ReLoginPoints and the number of flags written to the settings file, taken
    ''' from ValidationPoint.vpModifyConsumable.
    ''' </summary>
    Private MaxArraySize As ValidationPoint = ValidationPoint.vpModifyConsumable
    ''' <summary>
    ''' Minutes a permitted user may keep acting before being prompted again; values loaded from the
    ''' file are rounded down to 0, 1, 5, 10, 15, 20, 25 or 30.
    ''' </summary>
    Private mReloginDelayMinutes As Short
    ''' <summary>
    ''' Time after which CanUserContinue prompts again; each licensed Login resets it.
    ''' </summary>
    Private ReloginTargetTime As Date
#End Region

#Region "Server settings"
    ''' <summary>
    ''' Compared with uppercased group names, so the group match ignores case.
    ''' </summary>
    Private Const CONSUMABLEADMIN As String = "CONSUMABLES ADMINISTRATORS"
#End Region

#Region "Persistence settings"
    ''' <summary>
    ''' Placeholder name meaning nobody is logged in; Login and PermissionDenied test for it.
    ''' </summary>
    Private Const USERNAME_NONE As String = "None"
    Private Const PersistenceFileName As String = "SecurityProvider.dat"
    Private PersistenceFileSpec As String
#End Region

#Region "Security Information Management"
    Private mCanEdit As Boolean
    Private mUserName As String

    Private mLicenseIsValid As Boolean
    Private mConfigString As String
    ''' <summary>
    ''' Indexed by validation point; True means that point prompts again once the delay has passed.
    ''' Index 0 is allocated and reset but never persisted.
    ''' </summary>
    Private ReLoginPoints() As Boolean
#End Region

#Region "Public members"
    Public ReadOnly Property CanEdit() As Boolean
        Get
            Return mCanEdit
        End Get
    End Property
    Public ReadOnly Property LicenseIsValid() As Boolean
        Get
            Return mLicenseIsValid
        End Get
    End Property
    Public ReadOnly Property UserName() As String
        Get
            Return mUserName
        End Get
    End Property
#End Region

#Region "Private methods"
    ''' <summary>
    ''' Without a valid license every point is allowed. With one, only vpModifyConsumable is
    ''' recognised and follows mCanEdit, so any other point returns the default False.
    ''' </summary>
    Private Function HasPermission(ByRef vp As Integer) As Boolean
        If Not mLicenseIsValid Then
            HasPermission = True
        Else
            Select Case vp
                Case ValidationPoint.vpModifyConsumable
                    HasPermission = mCanEdit
            End Select
        End If
    End Function
    Private Function SetDialogCaption(ByRef vp As Integer) As String
        ' For vpModifyConsumable this gives "Login to modify consumables"; an unrecognised point
        ' gives "Login to ".
        SetDialogCaption = "Login to " & ConvertValidationPointToString(vp)
    End Function

    Private Function ConvertValidationPointToString(ByRef vp As Integer) As String
        Dim temp As String
        temp = ""
        Select Case vp
            Case ValidationPoint.vpModifyConsumable
                temp = "modify consumables"
        End Select
        ConvertValidationPointToString = temp
    End Function

    ''' <summary>
    ''' Builds text such as: User "x" was denied access while attempting to modify consumables. It
    ''' raises AccessDenied with vpModifyConsumable, and shows a box only when DisplayMessageBox is
    ''' True.
    ''' </summary>
    Private Sub PermissionDenied(ByRef vp As Integer, ByRef DisplayMessageBox As Boolean)
        Dim strMessage As String
        Dim temp As String
        temp = ConvertValidationPointToString(vp)
        temp = temp & "."
        If mUserName = USERNAME_NONE Then
            strMessage = "Unknown user"
        Else
            strMessage = "User """ & mUserName & """"
        End If
        strMessage = strMessage & " was denied access while attempting to " & temp
        RaiseEvent AccessDenied(ValidationPoint.vpModifyConsumable, mUserName, strMessage)
        If (DisplayMessageBox) Then
            MsgBox("You do not have sufficient privileges to " & temp & vbCr & vbCr & "Contact your system administrator for further information.", MsgBoxStyle.Critical, "Access denied")
        End If
    End Sub

#End Region

#Region "Core public methods"

    ''' <summary>
    ''' Does nothing without a license. An administrator login replaces the current user; a failed
    ''' or cancelled login resets the name to None. Either way the relogin timer restarts.
    ''' </summary>
    Public Sub Login(ByRef parentWindow As System.Windows.Forms.Form, Optional ByVal DialogCaption As String = "Login")
        Dim retry As Short
        Dim Number As Integer
        Dim Description As String
        Dim Source As String
        Dim isAdministrator As Boolean

NewHRAttempt:
        If mLicenseIsValid Then
            ' Errors from here jump to ClassErr, which retries from NewHRAttempt; retry survives
            ' the Resume because it is local to this call.
            On Error GoTo ClassErr
            Dim NewLogin As New LoginDialog.LoginModule
            With NewLogin
                .Login(parentWindow, DialogCaption)
                ' One matching group is enough to make the user an administrator.
                For Each group As Object In .NTGroups
                    If UCase(group) = CONSUMABLEADMIN Then isAdministrator = True
                Next
                Call SetPermissions(isAdministrator)
                If isAdministrator Then
                    ' The logoff event is raised only when a different, named user was logged in
                    ' before.
                    If mUserName <> .UserName And mUserName <> USERNAME_NONE Then
                        RaiseEvent LogSecurityEvent("Logoff User", "User """ & mUserName & """ has been logged off due to login of new user.")
                    End If
                    mUserName = .UserName
                    RaiseEvent NewUserLoggedIn(mUserName, "User """ & mUserName & """ has logged in.")
                Else
                    If mUserName <> USERNAME_NONE Then
                        RaiseEvent UserLoggedOut(USERNAME_NONE, mUserName, "Login Failure caused logout of previous user """ & mUserName & """. UserName set to default of ""None""")
                    End If
                    If Len(.UserName) > 0 Then
                        RaiseEvent LogSecurityEvent("Failed Login attempt", "User """ & .UserName & """ attempted to login, but has no permissions for Sciclone.")
                    Else
                        RaiseEvent LogSecurityEvent("Failed Login Attempt", "Login was cancelled by unknown user.")
                    End If
                    mUserName = USERNAME_NONE
                End If
            End With
            NewLogin = Nothing
            ' Runs after failed logins too, so the timer always restarts once the dialog has
            ' closed without error.
            Call SetReloginTargetTime()
        End If
        Exit Sub
ClassErr:
        Number = Err.Number
        Description = Err.Description
        Source = Err.Source
        Err.Clear()
        On Error GoTo 0
        MsgBox("Error.Number = " & CStr(Number) & vbCr & "Error.Description = " & Description & vbCr & "Error.Source = " & Source, MsgBoxStyle.Critical, "Error in SecurityProvider.Login")
        retry += 1
        ' Trace: retry goes 1, 2, 3, 4, each resuming, so five attempts in all; at 5 the error is
        ' raised again with its original number.
        If retry < 5 Then Resume NewHRAttempt
        Err.Raise(Number, "ConsumableSecurityObject", "Failed to create the MileVia.Shared.Login object.")
    End Sub

    ''' <summary>
    ''' Clears edit rights and sets the name to None. Without a license nothing changes, so the
    ''' default user keeps its rights.
    ''' </summary>
    Public Sub Logout()
        If mLicenseIsValid Then
            Call SetPermissions(False)
            RaiseEvent UserLoggedOut(USERNAME_NONE, mUserName, "User """ & mUserName & """ has logged out, UserName set to default of ""None""")
            mUserName = USERNAME_NONE
        End If
    End Sub

    Private Sub SetReloginTargetTime()
        ' With zero delay the target is the current time, so the next check on a relogin point
        ' prompts at once.
        If mReloginDelayMinutes = 0 Then
            ReloginTargetTime = Now()
        Else
            ReloginTargetTime = DateAdd(DateInterval.Minute, mReloginDelayMinutes, Now())
        End If
    End Sub

    ''' <summary>
    ''' The caller's parent window is passed on to any login dialog. The result is read after any
    ''' prompt, so a successful login here lets the action proceed.
    ''' </summary>
    Public Function CanUserContinue(ByRef parentWindow As System.Windows.Forms.Form, ByRef vp As ValidationPoint, _
                      Optional ByRef DisplayMessageBoxIfDenied As Boolean = False) As Boolean
        Dim isValid As Boolean
        Dim Caption As String
        Caption = SetDialogCaption(vp)
        If mLicenseIsValid Then

            'Is the user's security level high enough to use this point.
            If Not HasPermission(vp) Then

                'No permissions.  Log in as a different user.
                Call Login(parentWindow, Caption)
            Else

                'Yes: Has enough time elapsed to bother Re-prompting for a password?
                If (ReLoginPoints(vp)) Then
                    ' A permitted user is prompted only when this point's flag is set and the
                    ' target time has passed; otherwise they continue silently.
                    If Now() > ReloginTargetTime Then Call Login(parentWindow, Caption)
                End If

            End If

        End If

        'Determine return value as feedback
        isValid = HasPermission(vp)
        If Not isValid Then
            Call PermissionDenied(vp, DisplayMessageBoxIfDenied)
        End If
        CanUserContinue = isValid
    End Function

#End Region

#Region "Settings storage and retrieval"

    ''' <summary>
    ''' Writes one '0' or '1' per point from 1 to MaxArraySize, then the delay as two digits. For
    ''' example, two points (True, False) with delay 5 give "1005". The text is encrypted and each
    ''' character is stored as one byte.
    ''' </summary>
    Private Sub PersistConfiguration()
        Dim JMFByteArray() As Byte
        Dim Index As Short
        Dim ConfigString As String
        Dim EncryptionObj As New Encryption.Encryption
        ConfigString = ""
        For Index = 1 To MaxArraySize
            If Not ReLoginPoints(Index) Then
                ConfigString = ConfigString & "0"
            Else
                ConfigString = ConfigString & "1"
            End If
        Next
        ConfigString = ConfigString & Format(mReloginDelayMinutes, "00")
        ConfigString = EncryptionObj.Encrypt(ConfigString)
        ReDim JMFByteArray(ConfigString.Length - 1)
        For Index = 0 To ConfigString.Length - 1
            JMFByteArray(Index) = CByte(Asc(ConfigString.Chars(Index)))
        Next Index
        System.IO.File.Delete(PersistenceFileSpec)
        System.IO.File.WriteAllBytes(PersistenceFileSpec, JMFByteArray)
    End Sub

    ''' <summary>
    ''' Every flag is reset to True first, and values are applied only when Decrypt returns True.
    ''' The leading characters, capped at MaxArraySize, are flags, and only a "0" clears one. The
    ''' last two characters are the delay.
    ''' </summary>
    Private Sub SetConfiguration(ByVal configString As String)
        Dim Index As Short
        Dim MyIndex As Short
        Dim EncryptionObj As New Encryption.Encryption
        For Index = 0 To MaxArraySize
            ReLoginPoints(Index) = True
        Next
        If EncryptionObj.Decrypt(configString, "decrypt") Then
            MyIndex = CType(Len(configString) - 2, Short)
            If MyIndex > MaxArraySize Then MyIndex = MaxArraySize
            For Index = 1 To MyIndex
                If CDbl(Mid(configString, Index, 1)) = 0 Then
                    ReLoginPoints(Index) = False
                End If
            Next
            mReloginDelayMinutes = CType(Val(Right(configString, 2)), Short)
            ' Rounds down to the nearest step. For example, 17 becomes 15, 3 becomes 1, 45 becomes
            ' 30, and 0 stays 0.
            If mReloginDelayMinutes >= 30 Then
                mReloginDelayMinutes = 30
            ElseIf mReloginDelayMinutes >= 25 Then
                mReloginDelayMinutes = 25
            ElseIf mReloginDelayMinutes >= 20 Then
                mReloginDelayMinutes = 20
            ElseIf mReloginDelayMinutes >= 15 Then
                mReloginDelayMinutes = 15
            ElseIf mReloginDelayMinutes >= 10 Then
                mReloginDelayMinutes = 10
            ElseIf mReloginDelayMinutes >= 5 Then
                mReloginDelayMinutes = 5
            ElseIf mReloginDelayMinutes >= 1 Then
                mReloginDelayMinutes = 1
            Else
                mReloginDelayMinutes = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each byte of the file becomes one character before parsing. A missing file is created from
    ''' the current state: all flags True and the delay still at its default of zero.
    ''' </summary>
    Private Sub LoadConfiguration()
        Dim Index As Short
        Dim PersistenceByteArray() As Byte
        For Index = 0 To MaxArraySize
            ReLoginPoints(Index) = True
        Next
        If System.IO.File.Exists(PersistenceFileSpec) Then
            PersistenceByteArray = System.IO.File.ReadAllBytes(PersistenceFileSpec)
            For Index = 0 To PersistenceByteArray.Length - 1
                mConfigString = mConfigString & Chr(PersistenceByteArray(Index))
            Next Index
            Call SetConfiguration(mConfigString)
        Else
            Call PersistConfiguration()
        End If
    End Sub

#End Region

#Region "Windows management"
    ''' <summary>
    ''' Edit rights follow administrator status alone; False removes them.
    ''' </summary>
    Private Sub SetPermissions(ByRef isAdministrator As Boolean)
        mCanEdit = False
        If isAdministrator Then
            mCanEdit = True
        End If
    End Sub
#End Region

#Region "Construction and destruction"

    ''' <summary>
    ''' Paths are resolved against the application directory. A licensed start loads settings and
    ''' then logs out, so no one holds edit rights until Login succeeds.
    ''' </summary>
    Private Sub ClassInitialize()
        Dim License As New SecurityLicense
        PersistenceFileSpec = My.Application.Info.DirectoryPath() & "\" & PersistenceFileName
        License.CheckLicense(My.Application.Info.DirectoryPath + "\DalroViaConsumablesLicense.zlf")
        mLicenseIsValid = License.IsLicenseValid
        If mLicenseIsValid Then
            'Setup security information for User Names and Validations.
            Call LoadConfiguration()
            mUserName = USERNAME_NONE
            Call Logout()
        Else
            ' Without a license, edit rights are granted outright under the fixed default name.
            ' HasPermission also allows every point in this case.
            Call SetPermissions(True)
            mUserName = "Maestro User"
            RaiseEvent NewUserLoggedIn(mUserName, " UserName set to default of """ & mUserName & """")
        End If
    End Sub

    Public Sub New()
        ' The table is sized before ClassInitialize because LoadConfiguration writes indices 0 to
        ' MaxArraySize.
        ReDim ReLoginPoints(MaxArraySize)
        Call ClassInitialize()
    End Sub

#End Region

#Region "Public events"
    ''' <summary>
    ''' Raised by PermissionDenied whenever CanUserContinue refuses an action.
    ''' </summary>
    Public Event AccessDenied(ByRef vp As ValidationPoint, ByRef UserName As String, ByRef Message As String)
    Public Event NewUserLoggedIn(ByRef UserName As String, ByRef Message As String)
    Public Event UserLoggedOut(ByRef NewUserName As String, ByRef OldUserName As String, ByRef Message As String)
    Public Event LogSecurityEvent(ByRef eventName As String, ByRef Message As String)
#End Region


End Class
