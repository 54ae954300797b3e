Imports System.Security.Cryptography
Imports System.Xml.Serialization

Public Class C_PrivateXml

    ''' <summary>
    ''' The fields mirror the RSAKeyValue XML elements, including the private parameters D, P, Q,
    ''' DP, DQ and InverseQ.
    ''' </summary>
    Public Class RSAKeyValue

        Public Modulus As String

        Public Exponent As String

        Public P As String

        Public Q As String

        Public DP As String

        Public DQ As String

        Public InverseQ As String

        Public D As String

    End Class

End Class
