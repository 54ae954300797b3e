Imports System.Security.Cryptography
Imports System.Xml.Serialization

Public Class C_PublicXml

    ''' <summary>
    ''' Holds only Modulus and Exponent, the public part of the RSA key.
    ''' </summary>
    Public Class RSAKeyValue

        Public Modulus As String

        Public Exponent As String

    End Class

End Class
