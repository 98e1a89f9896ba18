''' <summary>
''' Checks that GeneratePassword returns the requested length, with or without a minimum count of
''' non-alphanumeric characters.
''' </summary>
Public Class RandomPasswordTests
    <Fact>
    Public Sub GeneratePassword_HasLengthAsked()
        Assert.Equal(20, Random_Password.GeneratePassword(20).Length)
    End Sub

    <Fact>
    Public Sub GeneratePassword_HasAtLeastTheNonAlphaNumericAsked()
        Dim password As String = Random_Password.GeneratePassword(16, 12)
        Assert.Equal(16, password.Length)
        ' Twelve is a floor, so more symbols also pass.
        Assert.True(password.Count(Function(c) Not Char.IsLetterOrDigit(c)) >= 12)
    End Sub
End Class
