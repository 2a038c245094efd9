Imports System.IO
Imports MileVia.Shared.ConsumablesSecurity
Imports MileVia.Shared.Encryption
Imports MileVia.Shared.LoginDialog

''' <summary>D1: no licence file is made, so security stays on and the login gate decides.</summary>
<Collection("ui")>
Public Class SecurityTests
    Implements IDisposable

    Private ReadOnly datFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SecurityProvider.dat")
    Private ReadOnly accounts As String = Path.GetTempFileName()
    Private ReadOnly owner As New Form

    Public Sub New()
        File.WriteAllText(accounts, "alice: Users, Consumables Administrators" & vbLf & "bob: Users" & vbLf)
        Environment.SetEnvironmentVariable(LoginModule.AccountsFileSetting, accounts)
        File.Delete(datFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(accounts)
        File.Delete(datFile)
        owner.Dispose()
    End Sub

    Private Shared Function LoginAs(user As String, Optional counter As Integer() = Nothing) As Timer
        Return AnswerDialogs("LoginForm", Sub(f)
                                              If counter IsNot Nothing Then counter(0) += 1
                                              FindControl(Of TextBox)(f, "txtUserName").Text = user
                                              FindControl(Of Button)(f, "btnOK").PerformClick()
                                          End Sub)
    End Function

    Private Shared Sub WriteConfig(file As String, config As String)
        Dim secret As String = New Encryption().Encrypt(config)
        IO.File.WriteAllBytes(file, secret.Select(Function(c) CByte(Asc(c))).ToArray())
    End Sub

    <Fact>
    Public Sub GroupMemberIsAdmittedAndAskedAgainWithNoDelay()
        Dim security As New SecurityProvider
        Assert.True(security.LicenseIsValid)
        Assert.False(security.CanEdit)
        Assert.Equal("None", security.UserName)
        Assert.True(File.Exists(datFile))
        Dim logins(0) As Integer
        Using LoginAs("alice", logins)
            Assert.True(security.CanUserContinue(owner, ValidationPoint.vpModifyConsumable))
            Assert.Equal("alice", security.UserName)
            Assert.True(security.CanEdit)
            Assert.True(security.CanUserContinue(owner, ValidationPoint.vpModifyConsumable))
        End Using
        Assert.Equal(2, logins(0))
    End Sub

    <Fact>
    Public Sub OtherUserIsDeniedWithMessage()
        Dim security As New SecurityProvider
        Dim messages(0) As Integer
        Dim closeMessage As Action(Of Form) = Sub(f)
                                                  messages(0) += 1
                                                  f.Close()
                                              End Sub
        Using login = LoginAs("bob"), message = AnswerDialogs("Access denied", closeMessage)
            Assert.False(security.CanUserContinue(owner, ValidationPoint.vpModifyConsumable, True))
        End Using
        Assert.Equal(1, messages(0))
        Assert.False(security.CanEdit)
        Assert.Equal("None", security.UserName)
    End Sub

    <Fact>
    Public Sub ReloginDelayFromConfigurationIsHonoured()
        WriteConfig(datFile, "105")
        Dim security As New SecurityProvider
        Dim logins(0) As Integer
        Using LoginAs("alice", logins)
            Assert.True(security.CanUserContinue(owner, ValidationPoint.vpModifyConsumable))
            Assert.True(security.CanUserContinue(owner, ValidationPoint.vpModifyConsumable))
        End Using
        Assert.Equal(1, logins(0))
    End Sub
End Class
