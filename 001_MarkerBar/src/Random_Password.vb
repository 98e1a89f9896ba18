Imports System.Text
Public Module Random_Password
    ''' <summary>
    ''' Builds length characters from cryptographic random bytes, then, if fewer symbols than
    ''' NumberOfNonAlphaNumericCharacters appeared by chance, overwrites random letters or digits
    ''' with symbols until that count is reached.
    ''' </summary>
    Public Function GeneratePassword(ByVal length As Integer, Optional ByVal NumberOfNonAlphaNumericCharacters As Integer = 0) As String
        Dim nonAlphaNumericChars As Integer = 0
        Dim i As Integer

        ' Declaraciones 
        Dim rndByte() As Byte = New Byte(length - 1) {}
        Dim resChars() As Char = New Char(length - 1) {}
        Dim nonAlphaNumericArray() As Char = "!@@$%^^*()_-+=[{]};:>|./?".ToCharArray()
        Dim rng As System.Security.Cryptography.RNGCryptoServiceProvider = New System.Security.Cryptography.RNGCryptoServiceProvider

        ' Generate random bytes 
        rng.GetBytes(rndByte)

        ' Convert each byte into its representative character
        For i = 0 To length - 1
            ' Folds each byte into 0..86: 0-9 digits, 10-35 upper case, 36-61 lower case, 62-86
            ' the 25 symbols; e.g. byte 200 gives 26, so 'Q', and byte 70 gives symbol index 8,
            ' '('.
            Dim rndByteValue As Integer = rndByte(i) Mod 87

            If rndByteValue < 10 Then
                resChars(i) = Convert.ToChar(48 + rndByteValue)
            ElseIf rndByteValue < 36 Then
                resChars(i) = Convert.ToChar(65 + rndByteValue - 10)
            ElseIf rndByteValue < 62 Then
                resChars(i) = Convert.ToChar(97 + rndByteValue - 36)
            Else
                resChars(i) = nonAlphaNumericArray(rndByteValue - 62)
                nonAlphaNumericChars += 1
            End If
        Next

        If nonAlphaNumericChars < NumberOfNonAlphaNumericCharacters Then
            Dim k As Integer
            Dim ir As Integer

            ' The requested count must not exceed length, since the inner loop only exits on
            ' finding a letter or digit.
            For k = 0 To NumberOfNonAlphaNumericCharacters - nonAlphaNumericChars - 1
                ir = 0

                While True
                    ' random position into the result string for replacing the alphanumeric character
                    ' with a non-alphanumeric character.

                    ir = NextRandom(rng, length)
                    ' Symbols are never letters or digits, so a replaced position is not picked
                    ' again and each pass adds one symbol.
                    If Char.IsLetterOrDigit(resChars(ir)) Then
                        Exit While
                    End If
                End While

                resChars(ir) = nonAlphaNumericArray(NextRandom(rng, nonAlphaNumericArray.Length))
            Next
        End If

        rng.Dispose()
        Return New String(resChars)
    End Function

    Private Function NextRandom(ByVal rng As System.Security.Cryptography.RNGCryptoServiceProvider, ByVal maxValue As Integer) As Integer
        If maxValue <= 0 Then Return 0
        Dim bytes(3) As Byte
        rng.GetBytes(bytes)
        ' Reduces four random bytes, read as an unsigned value, into 0..maxValue-1; e.g. 1003 with
        ' maxValue 25 gives 3.
        Return CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maxValue))
    End Function
End Module
