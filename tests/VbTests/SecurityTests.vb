Imports System.IO
Imports MileVia.Shared.ConsumablesSecurity
Imports MileVia.Shared.Encryption

''' <summary>No licence file is made, so security stays on and the login gate decides.</summary>
Public Class SecurityTests
    Implements IDisposable

    ''' <summary>
    ''' The file sits next to the test binaries; the constructor and Dispose both delete it, so each
    ''' test starts and ends without it.
    ''' </summary>
    Private ReadOnly datFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SecurityProvider.dat")

    Public Sub New()
        ' The accounts are prepared before each test, so the logins below run against known users.
        ConsumablesDatabase.PrepareAccounts()
        File.Delete(datFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(datFile)
    End Sub

    ''' <summary>
    ''' The returned timer keeps answering the login form until it is disposed; the one-element
    ''' array lets the answering lambda count the logins for the caller.
    ''' </summary>
    Private Shared Function LoginAs(user As String, Optional counter As Integer() = Nothing) As System.Windows.Forms.Timer
        Return AnswerDialogs("LoginForm", Sub(f)
                                              If counter IsNot Nothing Then counter(0) += 1
                                              UiHelper.LoginAs(f, user)
                                          End Sub)
    End Function

    Private Shared Sub WriteConfig(file As String, config As String)
        Dim secret As String = New Encryption().Encrypt(config)
        ' Each character of the encrypted text becomes one byte, so the file has exactly as many
        ' bytes as the text has characters.
        IO.File.WriteAllBytes(file, secret.Select(Function(c) CByte(Asc(c))).ToArray())
    End Sub

    <Fact>
    Public Sub GroupMemberIsAdmittedAndAskedAgainWithNoDelay()
        RunOnUi(Sub()
                    Dim security As New SecurityProvider
                    ' A new provider with no licence file reports a valid licence and no user,
                    ' cannot edit, and writes the .dat file as soon as it is created.
                    Assert.True(security.LicenseIsValid)
                    Assert.False(security.CanEdit)
                    Assert.Equal("None", security.UserName)
                    Assert.True(File.Exists(datFile))
                    Dim logins(0) As Integer
                    Using LoginAs("alice", logins)
                        ' The first check opens the login form, and alice is admitted.
                        Assert.True(security.CanUserContinue(Nothing, ValidationPoint.vpModifyConsumable))
                        Assert.Equal("alice", security.UserName)
                        Assert.True(security.CanEdit)
                        Assert.True(security.CanUserContinue(Nothing, ValidationPoint.vpModifyConsumable))
                    End Using
                    ' With no configured delay, the second check asks for a login again, so two
                    ' logins are counted.
                    Assert.Equal(2, logins(0))
                End Sub)
    End Sub

    <Fact>
    Public Sub OtherUserIsDeniedWithMessage()
        RunOnUi(Sub()
                    Dim security As New SecurityProvider
                    Dim messages(0) As Integer
                    Dim closeMessage As Action(Of Form) = Sub(f)
                                                              messages(0) += 1
                                                              f.Close()
                                                          End Sub
                    ' Both timers run at the same time: one answers the login as bob, and the
                    ' other closes the "Access denied" message.
                    Using login = LoginAs("bob"), message = AnswerDialogs("Access denied", closeMessage)
                        ' Passing True as the third argument makes a refusal show the message,
                        ' which is counted once.
                        Assert.False(security.CanUserContinue(Nothing, ValidationPoint.vpModifyConsumable, True))
                    End Using
                    Assert.Equal(1, messages(0))
                    Assert.False(security.CanEdit)
                    ' A refused user is not kept; the provider still reports "None" and no edit
                    ' right.
                    Assert.Equal("None", security.UserName)
                End Sub)
    End Sub

    <Fact>
    Public Sub ReloginDelayFromConfigurationIsHonoured()
        ' The configuration is written before the provider is created, so the provider reads it at
        ' construction.
        WriteConfig(datFile, "105")
        RunOnUi(Sub()
                    Dim security As New SecurityProvider
                    Dim logins(0) As Integer
                    Using LoginAs("alice", logins)
                        Assert.True(security.CanUserContinue(Nothing, ValidationPoint.vpModifyConsumable))
                        Assert.True(security.CanUserContinue(Nothing, ValidationPoint.vpModifyConsumable))
                    End Using
                    ' With this configuration, the second check within the test admits alice
                    ' without showing the login form again.
                    Assert.Equal(1, logins(0))
                End Sub)
    End Sub
End Class
