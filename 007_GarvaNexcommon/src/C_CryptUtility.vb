Imports System.Security.Cryptography
Imports System.Text

Public Class C_CryptUtility

    ''' <summary>
    ''' パディングの方式
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum PADDING_TYPE As Integer
        ''' <summary>
        ''' Chooses the formula in GetRGBLengthOAEPPadding; NOSAPORT, like any value without its own
        ''' case there, gives 0.
        ''' </summary>
        OAEP             'OAEPパディング
        DIRECTENCRYPTION 'パディングを行わない暗号化パディング
        NOSAPORT         'パディングを行わない
    End Enum

    ''' <summary>
    ''' 暗号の種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum CRYPT_TYPE As Integer
        ''' <summary>
        ''' Read by GetRGBLengthNoSaport, where AES and any value other than DES or TRPLDES take the
        ''' AES branch.
        ''' </summary>
        AES             'AES
        DES             'DES
        TRPLDES         'TRPLDES
    End Enum

    'ハッシュのビット数
    Private Const PADDING_HASHSIZE_SHA512 As Integer = 512
    Private Const PADDING_HASHSIZE_SHA1 As Integer = 160
    Private Const PADDING_HASHSIZE_SHA256 As Integer = 256
    Private Const PADDING_HASHSIZE_SHA384 As Integer = 384
    Private Const PADDING_HASHSIZE_RIPEMD160 As Integer = 160
    Private Const PADDING_HASHSIZE_MD5 As Integer = 128

    ''' <summary>
    ''' OAEPパディングで暗号化できる最大バイト数を返す
    ''' </summary>
    ''' <param name="KeySize">公開鍵のビット長</param>
    ''' <returns>暗号化できる最大バイト数</returns>
    Public Shared Function GetRGBLengthOAEPPadding(ByVal KeySize As Integer, Optional ByVal paddingType As PADDING_TYPE = PADDING_TYPE.OAEP) As Integer
        Dim bytelength As Integer '公開鍵のバイトサイズ

        Select Case paddingType
            ' The overhead is 2 bytes plus twice the hash size in bytes, trying SHA-512, then
            ' SHA-384, SHA-256 and SHA-1 until the result is positive: a 2048-bit key gives
            ' 256-2-128=126, while a 1024-bit key fails with SHA-512 (-2) and gives 128-2-96=30
            ' with SHA-384.
            Case PADDING_TYPE.OAEP
                'ハッシュは大きい方から選択
                bytelength = KeySize / 8 - 2 - 2 * PADDING_HASHSIZE_SHA512 / 8

                'ハッシュは大きい方から選択
                If (bytelength <= 0) Then
                    bytelength = KeySize / 8 - 2 - 2 * PADDING_HASHSIZE_SHA384 / 8
                    If (bytelength <= 0) Then
                        bytelength = KeySize / 8 - 2 - 2 * PADDING_HASHSIZE_SHA256 / 8
                        If (bytelength <= 0) Then
                            ' If SHA-1 also leaves 0 or less, that value is returned as it is,
                            ' e.g. a 256-bit key gives 32-2-40=-10.
                            bytelength = KeySize / 8 - 2 - 2 * PADDING_HASHSIZE_SHA1 / 8
                        End If
                    End If
                End If
            ' 11 bytes is the PKCS#1 v1.5 padding overhead, the padding that Encrypt(..., False)
            ' in C_EncDec uses; a 2048-bit key allows 245 bytes.
            Case PADDING_TYPE.DIRECTENCRYPTION
                bytelength = KeySize / 8 - 11
            Case Else
                bytelength = 0
        End Select
        Return bytelength
    End Function

    ''' <summary>
    ''' Returns the byte length of the provider's default key: 8 for DES, 24 for TripleDES and 32
    ''' for AES. The key string is the PBKDF2 password and its own UTF-8 bytes are the salt.
    ''' </summary>
    Public Shared Function GetRGBLengthNoSaport(key As String, cryptType As CRYPT_TYPE) As Integer
        Dim derivBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        ' Rfc2898DeriveBytes rejects salts shorter than 8 bytes, so a shorter key is padded with
        ' zero bytes up to 8.
        If derivBytes.Length < 8 Then ReDim Preserve derivBytes(7)
        Dim derive As New Rfc2898DeriveBytes(key, derivBytes, 1000)
        Select Case cryptType
            Case CRYPT_TYPE.DES
                Dim mgr As New DESCryptoServiceProvider()
                mgr.Key = derive.GetBytes(mgr.Key.Length)
                Return mgr.Key.Length
            Case CRYPT_TYPE.TRPLDES
                Dim mgr As New TripleDESCryptoServiceProvider()
                mgr.Key = derive.GetBytes(mgr.Key.Length)
                Return mgr.Key.Length
            Case Else
                Dim mgr As New AesCryptoServiceProvider()
                mgr.Key = derive.GetBytes(mgr.Key.Length)
                Return mgr.Key.Length
        End Select
    End Function

End Class
