''' <summary>
''' Groups C_Encrypter, C_EncDec and C_CryptUtility as nested classes under NortaVia.Stringer,
''' adding no members of their own.
''' </summary>
Public Class NortaVia
    Public Class Stringer
        Public Class EncryptOnly
            Inherits C_Encrypter
        End Class
        Public Class EncryptDecrypt
            Inherits C_EncDec
        End Class
        Public Class CryptUtility
            Inherits C_CryptUtility
        End Class
    End Class

End Class
