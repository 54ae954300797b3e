Imports System.Security.Cryptography
Imports System.IO

Public Class D_EncryptBinary
    ''' <summary>
    ''' Selects the branch taken in bgwThread_DoWork. The load handler starts the worker, so this
    ''' field and the others must be set before the form is shown.
    ''' </summary>
    Private _mode As C_EncDec.EDMODE
    ''' <summary>
    ''' Supplies the key and IV bytes for AES, DES and TripleDES. Each GetBytes call continues the
    ''' same byte stream, so the state of this object when the worker runs decides the key.
    ''' </summary>
    Private _deriveBytes As Rfc2898DeriveBytes
    ''' <summary>
    ''' Holds the result once the worker ends: the ciphertext, or the DPAPI blob in DPAPI mode.
    ''' </summary>
    Private _bytesOut As Byte()
    Private _srcByte As Byte()
    ''' <summary>
    ''' Read only in DPAPI mode, where it is passed as the optional entropy to
    ''' ProtectedData.Protect.
    ''' </summary>
    Private _byteKey As Byte()

    Public Property EDMODE() As C_EncDec.EDMODE
        Get
            Return _mode
        End Get
        Set(value As C_EncDec.EDMODE)
            _mode = value
        End Set
    End Property
    Public Property DERIVE_BYTES() As Rfc2898DeriveBytes
        Get
            Return _deriveBytes
        End Get
        Set(value As Rfc2898DeriveBytes)
            _deriveBytes = value
        End Set
    End Property
    Public Property ENCBYTE() As Byte()
        Get
            Return _bytesOut
        End Get
        Set(value As Byte())
            _bytesOut = value
        End Set
    End Property
    Public Property SRCBYTE() As Byte()
        Get
            Return _srcByte
        End Get
        Set(value As Byte())
            _srcByte = value
        End Set
    End Property
    Public Property BYTEKEY() As Byte()
        Get
            Return _byteKey
        End Get
        Set(value As Byte())
            _byteKey = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        bgwThread.CancelAsync()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any failure while starting the worker sets the result to Abort instead of letting the form
    ''' continue.
    ''' </summary>
    Private Sub D_EncryptBinary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            bgwThread.WorkerReportsProgress = True
            bgwThread.WorkerSupportsCancellation = True
            bgwThread.RunWorkerAsync()
        Catch ex As Exception
            DialogResult = Windows.Forms.DialogResult.Abort
        End Try
    End Sub

    Private Sub bgwThread_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwThread.DoWork
        Try
            Dim mmsrc As MemoryStream
            Dim cstm As CryptoStream

            mmsrc = New MemoryStream()
            cstm = Nothing

            ' Progress moves to 50 before setup, 80 once the transform exists, and 100 when the
            ' output is ready.
            bgwThread.ReportProgress(50)
            Select Case _mode
                Case C_EncDec.EDMODE.AES
                    Dim aes As New AesCryptoServiceProvider()
                    ' The key is drawn before the IV from one stream, so a matching decryptor must
                    ' draw the same lengths in the same order. With default sizes that is 32 key
                    ' bytes, then 16 IV bytes.
                    aes.Key = _deriveBytes.GetBytes(aes.Key.Length)
                    aes.IV = _deriveBytes.GetBytes(aes.IV.Length)

                    Dim ict As System.Security.Cryptography.ICryptoTransform = aes.CreateEncryptor
                    cstm = New CryptoStream(mmsrc, ict, CryptoStreamMode.Write)
                Case C_EncDec.EDMODE.DES
                    Dim des As New DESCryptoServiceProvider()
                    ' DES draws 8 key bytes, then 8 IV bytes.
                    des.Key = _deriveBytes.GetBytes(des.Key.Length)
                    des.IV = _deriveBytes.GetBytes(des.IV.Length)

                    Dim ict As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor
                    cstm = New CryptoStream(mmsrc, ict, CryptoStreamMode.Write)
                Case C_EncDec.EDMODE.DPAPI
                    ' Protects the data under the current Windows user, so only that user can
                    ' unprotect it. This branch returns early, skips the stream steps below and
                    ' sets OK itself.
                    _bytesOut = ProtectedData.Protect(_srcByte, _byteKey, DataProtectionScope.CurrentUser)
                    bgwThread.ReportProgress(100)
                    DialogResult = System.Windows.Forms.DialogResult.OK
                    Return
                Case C_EncDec.EDMODE.TRPLDES
                    Dim des As New TripleDESCryptoServiceProvider()
                    ' TripleDES draws 24 key bytes, then 8 IV bytes.
                    des.Key = _deriveBytes.GetBytes(des.Key.Length)
                    des.IV = _deriveBytes.GetBytes(des.IV.Length)

                    Dim ict As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor
                    cstm = New CryptoStream(mmsrc, ict, CryptoStreamMode.Write)
            End Select
            bgwThread.ReportProgress(80)

            cstm.Write(_srcByte, 0, _srcByte.Length)
            ' This call pads and writes the last block before ToArray reads the stream. Without
            ' it, the final block would be missing from the output.
            cstm.FlushFinalBlock()
            _bytesOut = mmsrc.ToArray()
            cstm.Close()
            mmsrc.Close()
            bgwThread.ReportProgress(100)

        Catch ex As Exception
            DialogResult = System.Windows.Forms.DialogResult.Abort
        End Try
    End Sub

    Private Sub bgwThread_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwThread.ProgressChanged
        pgbEnc.Value = e.ProgressPercentage
    End Sub

    Private Sub bgwThread_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwThread.RunWorkerCompleted
        ' Closes through the OK handler only when the worker left the result as None, which
        ' happens when a stream cipher path finished without error.
        If DialogResult = System.Windows.Forms.DialogResult.None Then OK_Button_Click(sender, e)
    End Sub
End Class
