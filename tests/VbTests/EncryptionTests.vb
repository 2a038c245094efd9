Imports MileVia.Shared.Encryption

Public Class EncryptionTests
    ''' <summary>
    ''' Builds one character for each code 0 to 255 with Chr, so the round trip also covers control
    ''' characters and the upper half of the range.
    ''' </summary>
    Private Shared Function AllCodes() As String
        Dim s As String = ""
        For i As Integer = 0 To 255
            s &= Chr(i)
        Next
        Return s
    End Function

    <Fact>
    Public Sub RoundTripKeepsEveryCharacterCode()
        Dim enc As New Encryption
        Dim plain As String = AllCodes()
        Dim secret As String = enc.Encrypt(plain)
        ' Encrypt adds 12 characters, so 256 in gives 268 out, and the last 256 must not be the
        ' plain text itself.
        Assert.Equal(plain.Length + 12, secret.Length)
        Assert.NotEqual(plain, secret.Substring(12))
        ' On success, Decrypt replaces its argument with the plain text, as the next line checks.
        Assert.True(enc.Decrypt(secret, "Decrypt"))
        Assert.Equal(plain, secret)
    End Sub

    <Fact>
    Public Sub WrongKeyOrDamagedTextIsRefusedAndLeavesTheText()
        Dim enc As New Encryption
        Dim secret As String = enc.Encrypt("user:L:Consumables")
        Dim copy As String = secret
        Assert.False(enc.Decrypt(copy, "encrypt"))
        Assert.False(enc.Decrypt(copy))
        ' Flips the lowest bit of the last character's code, so code 65 would become 64.
        Dim damaged As String = secret.Substring(0, secret.Length - 1) & Chr(Asc(Right(secret, 1)) Xor 1)
        Dim before As String = damaged
        Assert.False(enc.Decrypt(damaged, "decrypt"))
        Assert.Equal(before, damaged)
        Assert.Equal(secret, copy)
    End Sub
End Class
