Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Public Class C_EncDec

    ''' <summary>
    ''' Default password when none is given, and, as UTF-8 bytes, the PBKDF2 salt in every symmetric
    ''' path here. Changing it changes all derived keys and IVs, so existing ciphertexts no longer
    ''' decrypt. It must stay at least 8 UTF-8 bytes long for Rfc2898DeriveBytes.
    ''' </summary>
    Const DEFKEY As String = "<ENCRYPTION_KEY>"  '共通鍵

    ''' <summary>
    ''' The symmetric modes derive key and IV from the password; DPAPI instead uses the password
    ''' bytes as extra entropy and binds the result to the current Windows user.
    ''' </summary>
    Enum EDMODE As Integer
        AES
        DES
        DPAPI
        TRPLDES
    End Enum

    ''' <summary>
    ''' APL uses a default RSACryptoServiceProvider; WEB and COM set UseMachineKeyStore, so the key
    ''' container is kept in the machine store rather than the user's.
    ''' </summary>
    Enum ESYSTEM As Integer
        APL
        WEB
        COM
    End Enum

    ''' <summary>
    ''' 暗号化
    ''' </summary>
    ''' <param name="str"></param>
    ''' <param name="key"></param>
    ''' <param name="mode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EncryptString(str As String, _
                                         Optional ByVal key As String = DEFKEY, _
                                         Optional ByVal mode As EDMODE = EDMODE.AES) As String
        Try
            ' VB compares Nothing as equal to an empty string, so a Nothing key also falls back to
            ' DEFKEY.
            If key = "" Then
                ' 鍵の文字列
                key = DEFKEY
            End If

            ' 文字列をバイト型配列に変換
            Dim bytesToBeDecrypted As Byte() = Encoding.UTF8.GetBytes(str)
            ' Only the DPAPI branch uses these bytes, as the optional entropy.
            Dim bytesKey As Byte() = Encoding.UTF8.GetBytes(key)

            Dim deriveKey = Encoding.UTF8.GetBytes(DEFKEY)
            ' PBKDF2 with 1000 iterations. Key and IV come from one output stream, key first, so
            ' DecryptString must request the same lengths in the same order: AES takes 32 key
            ' bytes then 16 IV bytes, DES takes 8 then 8, and TripleDES takes 24 then 8.
            Dim derive = New Rfc2898DeriveBytes(key, deriveKey, 1000)

            Dim mstream As MemoryStream = New MemoryStream()
            ' 共通鍵
            Dim ostream As CryptoStream = Nothing
            Dim encmsg As Byte() = Nothing

            Select Case mode
                Case EDMODE.AES
                    ' AES_MANAGER
                    Dim aesmgr As AesCryptoServiceProvider = New AesCryptoServiceProvider()
                    aesmgr.Key = derive.GetBytes(aesmgr.Key.Length)
                    aesmgr.IV = derive.GetBytes(aesmgr.IV.Length)
                    Dim ENC As ICryptoTransform = aesmgr.CreateEncryptor()
                    ostream = New CryptoStream(mstream, ENC, CryptoStreamMode.Write)
                Case EDMODE.DES
                    ' DES_MANAGER
                    Dim desmgr As DESCryptoServiceProvider = New DESCryptoServiceProvider()
                    desmgr.Key = derive.GetBytes(desmgr.Key.Length)
                    desmgr.IV = derive.GetBytes(desmgr.IV.Length)
                    Dim ENC As ICryptoTransform = desmgr.CreateEncryptor()
                    ostream = New CryptoStream(mstream, ENC, CryptoStreamMode.Write)
                Case EDMODE.DPAPI
                    ' データ保護API　Currentユーザ
                    Dim buff As Byte() = ProtectedData.Protect(bytesToBeDecrypted, bytesKey, DataProtectionScope.CurrentUser)
                    Return Convert.ToBase64String(buff)
                Case EDMODE.TRPLDES
                    Dim trplmgr As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()
                    trplmgr.Key = derive.GetBytes(trplmgr.Key.Length)
                    trplmgr.IV = derive.GetBytes(trplmgr.IV.Length)
                    Dim ENC As ICryptoTransform = trplmgr.CreateEncryptor()
                    ostream = New CryptoStream(mstream, ENC, CryptoStreamMode.Write)
            End Select

            ' An EDMODE value outside the four cases leaves ostream Nothing, and this call then
            ' throws NullReferenceException, which the Catch rethrows.
            ostream.Write(bytesToBeDecrypted, 0, bytesToBeDecrypted.Length)

            ' Writes the final padded block (PKCS7 by default); without this step the last block
            ' never reaches mstream. A 20-byte UTF-8 input under AES pads to 32 bytes, which
            ' Base64 turns into 44 characters.
            ostream.FlushFinalBlock()
            encmsg = mstream.ToArray()

            ' Streamをクローズする。
            ostream.Close()
            mstream.Close()

            ' 暗号文の文字列に変換
            Return Convert.ToBase64String(encmsg)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 復号化
    ''' </summary>
    ''' <param name="str"></param>
    ''' <param name="key"></param>
    ''' <param name="mode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DecryptString(str As String, _
                                         Optional ByVal key As String = DEFKEY, _
                                         Optional ByVal mode As EDMODE = EDMODE.AES) As String
        ' Mirrors EncryptString: the same empty-key fallback, salt, iteration count and
        ' key-then-IV order, so text decrypts only with the key and mode it was encrypted with.
        ' str must be valid Base64, or FromBase64String throws FormatException.
        Try
            If key = "" Then
                ' 鍵の文字列
                key = DEFKEY
            End If

            ' 文字列をバイト型配列に変換
            Dim bytesToBeEncrypted As Byte() = Convert.FromBase64String(str)
            Dim mstream As MemoryStream = New MemoryStream(bytesToBeEncrypted)
            Dim result As String

            Dim deriveKey = Encoding.UTF8.GetBytes(DEFKEY)
            Dim derive = New Rfc2898DeriveBytes(key, deriveKey, 1000)
            Dim bytesKey As Byte() = Encoding.UTF8.GetBytes(key)

            Dim encryptor As ICryptoTransform = Nothing
            Select Case mode
                Case EDMODE.AES
                    ' AES_MANAGER
                    Dim aesmgr As AesCryptoServiceProvider = New AesCryptoServiceProvider()
                    aesmgr.Key = derive.GetBytes(aesmgr.Key.Length)
                    aesmgr.IV = derive.GetBytes(aesmgr.IV.Length)
                    encryptor = aesmgr.CreateDecryptor()
                Case EDMODE.DES
                    ' DES_MANAGER
                    Dim desmgr As DESCryptoServiceProvider = New DESCryptoServiceProvider()
                    desmgr.Key = derive.GetBytes(desmgr.Key.Length)
                    desmgr.IV = derive.GetBytes(desmgr.IV.Length)
                    encryptor = desmgr.CreateDecryptor()
                Case EDMODE.DPAPI
                    ' データ保護API　Currentユーザ
                    Dim buff As Byte() = ProtectedData.Unprotect(bytesToBeEncrypted, bytesKey, DataProtectionScope.CurrentUser)
                    Return Encoding.UTF8.GetString(buff)
                Case EDMODE.TRPLDES
                    Dim trplmgr As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()
                    trplmgr.Key = derive.GetBytes(trplmgr.Key.Length)
                    trplmgr.IV = derive.GetBytes(trplmgr.IV.Length)
                    encryptor = trplmgr.CreateDecryptor()

            End Select

            ' Decryption happens as the reader pulls bytes. A wrong key or mode usually fails the
            ' padding check with a CryptographicException during ReadToEnd.
            Dim istream As CryptoStream = New CryptoStream(mstream, encryptor, CryptoStreamMode.Read)
            ' UTF-8 matches the encoding EncryptString applied to the plaintext.
            Dim sr As StreamReader = New StreamReader(istream, Encoding.UTF8)

            ' 復号
            result = sr.ReadToEnd()

            ' 後始末

            sr.Close()
            istream.Close()
            mstream.Close()

            ' 復号した文字列を返す
            Return result

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' バイト配列の暗号化
    ''' </summary>
    ''' <param name="srcBytes"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EncryptBinary(ByVal srcBytes As Byte(), _
                                         Optional ByVal password As String = DEFKEY, _
                                         Optional ByVal mode As EDMODE = EDMODE.AES) As Byte()
        ' The modal D_EncryptBinary dialog does the work. It receives the mode, the source bytes,
        ' a PBKDF2 generator with the same salt and iteration count as EncryptString, and the
        ' password bytes. Unlike EncryptString, this path has no empty-password fallback.
        Try
            Dim deriveKey = Encoding.UTF8.GetBytes(DEFKEY)

            Using frmb As New D_EncryptBinary
                frmb.EDMODE = mode
                frmb.SRCBYTE = srcBytes
                frmb.DERIVE_BYTES = New Rfc2898DeriveBytes(password, deriveKey, 1000)
                frmb.BYTEKEY = Encoding.UTF8.GetBytes(password)

                frmb.StartPosition = FormStartPosition.CenterScreen
                frmb.lblMessage.Text = "暗号化中"
                frmb.TopMost = True
                ' ShowDialog blocks until the dialog closes. Only DialogResult.OK returns ENCBYTE;
                ' Cancel raises "キャンセル" and any other result raises "暗号化障害".
                frmb.ShowDialog()
                If frmb.DialogResult <> DialogResult.OK Then
                    If frmb.DialogResult = DialogResult.Cancel Then
                        Throw New Exception("キャンセル")
                    End If
                    Throw New Exception("暗号化障害")
                End If
                ' The result is read before End Using disposes the dialog.
                Return frmb.ENCBYTE
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 復号化
    ''' </summary>
    ''' <param name="inBytes"></param>
    ''' <param name="key"></param>
    ''' <param name="mode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DecryptBinary(ByVal inBytes As Byte(), _
                                         Optional ByVal key As String = DEFKEY, _
                                         Optional ByVal mode As EDMODE = EDMODE.AES) As Byte()
        Try

            Dim deriveKey = Encoding.UTF8.GetBytes(DEFKEY)
            ' Follows the same pattern as EncryptBinary. The ciphertext is handed over as a
            ' MemoryStream and the plaintext is read back from DECBYTE. Cancel raises "キャンセル" and
            ' any other non-OK result raises "復号化障害".
            Using frmb As New D_DecryptBinary
                frmb.EDMODE = mode
                frmb.BYTEKEY = Encoding.UTF8.GetBytes(key)
                frmb.DERIVE_BYTES = New Rfc2898DeriveBytes(key, deriveKey, 1000)
                frmb.SRCMEMSTREAM = New System.IO.MemoryStream(inBytes)

                frmb.StartPosition = FormStartPosition.CenterScreen
                frmb.lblMessage.Text = "復号化中"
                frmb.TopMost = True
                frmb.ShowDialog()
                If frmb.DialogResult <> DialogResult.OK Then
                    If frmb.DialogResult = DialogResult.Cancel Then
                        Throw New Exception("キャンセル")
                    End If
                    Throw New Exception("復号化障害")
                End If
                Return frmb.DECBYTE
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' パブリック鍵で暗号化
    ''' </summary>
    ''' <param name="pkey"></param>
    ''' <param name="pwd"></param>
    ''' <param name="sys"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EncryptWithPublicKey(pkey As String, pwd As String, Optional ByVal sys As ESYSTEM = ESYSTEM.APL) As String
        Try
            ' パラメータオブジェクトの作成
            Dim publickey As RSACryptoServiceProvider
            ' pkey is RSA key XML in the form FromXmlString reads; the sys choice only picks which
            ' key store backs the provider.
            If sys = ESYSTEM.APL Then
                publickey = New RSACryptoServiceProvider()
            Else
                Dim cspParam As New CspParameters()
                cspParam.Flags = CspProviderFlags.UseMachineKeyStore
                publickey = New RSACryptoServiceProvider(cspParam)
            End If
            ' XMLを設定
            publickey.FromXmlString(pkey)

            ' 暗号化
            Dim byteHikigo As Byte() = Encoding.UTF8.GetBytes(pwd)
            ' False selects PKCS#1 v1.5 padding, so pwd may be at most the modulus bytes minus 11
            ' in UTF-8, the DIRECTENCRYPTION figure of GetRGBLengthOAEPPadding. A 2048-bit key
            ' takes up to 245 bytes and gives 256 bytes of ciphertext, or 344 Base64 characters;
            ' longer input throws CryptographicException.
            Dim byteAngou As Byte() = publickey.Encrypt(byteHikigo, False)

            ' 暗号文の文字列に変換
            Return Convert.ToBase64String(byteAngou)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' プライベート鍵で復号
    ''' </summary>
    ''' <param name="pkey"></param>
    ''' <param name="encpwd"></param>
    ''' <param name="sys">システム区分</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DecryptWithPrivateKey(pkey As String, encpwd As String, Optional ByVal sys As ESYSTEM = ESYSTEM.APL) As String
        ' pkey must include the private elements (D, P, Q and the rest, as in
        ' C_PrivateXml.RSAKeyValue), since Decrypt needs the private key. The False passed to
        ' Decrypt must match the padding EncryptWithPublicKey used.
        Try
            ' パラメータオブジェクトの作成
            Dim privateKey As RSACryptoServiceProvider
            If sys = ESYSTEM.APL Then
                privateKey = New RSACryptoServiceProvider()
            Else
                Dim cspParam As New CspParameters()
                cspParam.Flags = CspProviderFlags.UseMachineKeyStore
                privateKey = New RSACryptoServiceProvider(cspParam)
            End If

            ' XMLを設定
            privateKey.FromXmlString(pkey)

            ' 文字列をBASE64デコードする
            Dim byteAngou As Byte() = Convert.FromBase64String(encpwd)

            ' 復号する
            Dim byteHikigo As Byte() = privateKey.Decrypt(byteAngou, False)

            ' 復号してByte型配列を文字列に変換
            Return Encoding.UTF8.GetString(byteHikigo)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' A shorter or equal array is copied into a zero-filled array of newSize. A longer one is
    ''' folded in by XOR with a wrapping target index, so 5 bytes into 2 give {b0 Xor b2 Xor b4, b1
    ''' Xor b3}. newSize must be at least 1 whenever bytes is longer than it.
    ''' </summary>
    Private Shared Function ResizeBytesArray(bytes() As Byte, newSize As Integer) As Byte()
        Dim newBytesArray As Byte() = New Byte(newSize - 1) {}
        Dim i As Integer, j As Integer, bnIndex As Integer

        If bytes.Length <= newSize Then
            For i = 0 To bytes.Length - 1
                newBytesArray(i) = bytes(i)
            Next
        Else
            ' Xor Transform
            bnIndex = 0
            For j = 0 To bytes.Length - 1
                newBytesArray(bnIndex) = CType(newBytesArray(bnIndex) Xor bytes(j), Byte)
                bnIndex += 1
                If bnIndex >= newBytesArray.Length Then
                    bnIndex = 0
                End If
            Next
        End If

        Return newBytesArray
    End Function

End Class
