Imports System.Security.Cryptography
Public Class C_RandomGenerater
    Public Shared Function GetNum(ByVal NumSides As Integer) As Integer
        Dim intResult As Integer

        ' Create a byte array to hold the random value.
        Dim randomNumber(0) As Byte

        ' Create a new instance of the RNGCryptoServiceProvider.
        Dim Gen As New RNGCryptoServiceProvider()

        ' Fill the array with a random value.
        Gen.GetBytes(randomNumber)
        Dim asciiValueOfRandomCharacter As Integer = Convert.ToInt32(randomNumber(0))

        ' A byte of 0 to 255, taken Mod NumSides and plus 1, gives 1 to NumSides for NumSides up
        ' to 256. A NumSides of 0 throws DivideByZeroException.
        intResult = asciiValueOfRandomCharacter Mod NumSides + 1

        Return intResult

    End Function

End Class
