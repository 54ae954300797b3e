Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Hashes a string to lowercase hex, using plain MD5 or SHA-1, or an HMAC keyed by the UTF-8 bytes
''' of a key. The interface path reads the EncMode and EncKey properties; the public overload takes
''' them as arguments.
''' </summary>
Public Class C_Encrypter
    Implements IF_EncString

    Public Enum EncModeType As Integer
        MD5
        SHA1
        HMACMD5
        HMACSHA1
        HMACSHA256
        HMACSHA512
    End Enum

    ''' <summary>
    ''' The HMAC key used by default; the MD5 and SHA1 modes ignore any key.
    ''' </summary>
    Public Const DEFAULTKEY As String = "<HMAC_KEY>"
    Public Property EncMode As Integer Implements IF_EncString.EncMode
    Public Property EncKey As String Implements IF_EncString.EncKey

    Public Sub New()
        ' These defaults let the interface EncString work without setup: HMAC-SHA1 with
        ' DEFAULTKEY.
        EncMode = EncModeType.HMACSHA1
        EncKey = DEFAULTKEY
    End Sub

    Private Function IF_EncString_EncString(src As String) As String Implements IF_EncString.EncString
        Return BaseEncString(src, EncMode, EncKey)
    End Function

    Public Function EncString(src As String, mode As EncModeType, Optional key As String = DEFAULTKEY) As String Implements IF_EncString.EncString
        Return BaseEncString(src, mode, key)
    End Function

    ''' <summary>
    ''' mode is an Integer, so any value outside EncModeType reaches Case Else and is hashed with
    ''' HMAC-SHA1.
    ''' </summary>
    Private Function BaseEncString(src As String, mode As Integer, key As String) As String
        Dim srcBytes As Byte() = Nothing
        Dim encBytes As Byte() = Nothing
        Dim keypBytes As Byte() = Nothing

        srcBytes = Encoding.UTF8.GetBytes(src)
        keypBytes = Encoding.UTF8.GetBytes(key)

        Select Case mode
            Case EncModeType.MD5

                Dim eff As New MD5CryptoServiceProvider
                encBytes = eff.ComputeHash(srcBytes)
            Case EncModeType.SHA1
                Dim eff As New SHA1CryptoServiceProvider
                encBytes = eff.ComputeHash(srcBytes)
            Case EncModeType.HMACMD5
                Dim eff As New HMACMD5(keypBytes)
                encBytes = eff.ComputeHash(srcBytes)
            Case EncModeType.HMACSHA1
                Dim eff As New HMACSHA1(keypBytes)
                encBytes = eff.ComputeHash(srcBytes)
            Case EncModeType.HMACSHA256
                Dim eff As New HMACSHA256(keypBytes)
                encBytes = eff.ComputeHash(srcBytes)
            Case EncModeType.HMACSHA512
                Dim eff As New HMACSHA512(keypBytes)
                encBytes = eff.ComputeHash(srcBytes)
            Case Else
                Dim eff As New HMACSHA1(keypBytes)
                encBytes = eff.ComputeHash(srcBytes)
        End Select

        If (encBytes IsNot Nothing) Then
            ' BitConverter gives "AB-01", which becomes "ab01". A 20-byte SHA-1 or HMAC-SHA1
            ' digest gives 40 characters, and HMAC-SHA512 gives 128.
            Return BitConverter.ToString(encBytes).ToLower().Replace("-", "")
        Else
            Return ""
        End If

    End Function

End Class
