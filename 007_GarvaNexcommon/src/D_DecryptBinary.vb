Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

''' <summary>
''' A dialog that decrypts the bytes in SRCMEMSTREAM on a background worker, shows progress in
''' pgbDec and leaves the plaintext in DECBYTE. Callers set EDMODE, and either DERIVE_BYTES for the
''' symmetric modes or BYTEKEY for DPAPI, before showing it.
''' </summary>
Public Class D_DecryptBinary


    Private _mode As C_EncDec.EDMODE
    ''' <summary>
    ''' Key and IV are read from this generator in sequence, key first and then IV, so the same
    ''' password, salt and iteration count must have been read in that order when encrypting.
    ''' </summary>
    Private _deriveBytes As Rfc2898DeriveBytes
    Private _bytesOut() As Byte
    Private _msIn As MemoryStream
    ''' <summary>
    ''' Used only in DPAPI mode, as the optional entropy given to ProtectedData.Unprotect.
    ''' </summary>
    Private _byteKey() As Byte

    Public Property EDMODE() As C_EncDec.EDMODE
        Get
            Return _mode
        End Get
        Set(ByVal value As C_EncDec.EDMODE)
            _mode = value
        End Set
    End Property


    Public Property DERIVE_BYTES() As Rfc2898DeriveBytes
        Get
            Return _deriveBytes
        End Get
        Set(ByVal value As Rfc2898DeriveBytes)
            _deriveBytes = value
        End Set
    End Property


    Public Property DECBYTE() As Byte()
        Get
            Return _bytesOut
        End Get
        Set(ByVal value As Byte())
            _bytesOut = value
        End Set
    End Property


    Public Property SRCMEMSTREAM() As MemoryStream
        Get
            Return _msIn
        End Get
        Set(ByVal value As MemoryStream)
            _msIn = value
        End Set
    End Property


    Public Property BYTEKEY() As Byte()
        Get
            Return _byteKey
        End Get
        Set(ByVal value As Byte())
            _byteKey = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancellation is only a request; the worker checks CancellationPending once per chunk, before
    ''' each read.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bgwThread.CancelAsync()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Work starts on Load, so the properties must already be set when the form is shown; if
    ''' starting throws, the result becomes Abort.
    ''' </summary>
    Private Sub D_DecryptBinary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.bgwThread.WorkerReportsProgress = True
            Me.bgwThread.WorkerSupportsCancellation = True

            Me.bgwThread.RunWorkerAsync()
        Catch ex As Exception
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        End Try
    End Sub

    Private Sub bgwThread_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwThread.DoWork
        Try
            Me.bgwThread.ReportProgress(0)
            Dim transform As ICryptoTransform = Nothing

            Select Case _mode
                Case C_EncDec.EDMODE.AES
                    Dim aes As New AesCryptoServiceProvider
                    ' Lengths follow the provider's default sizes, for example a 32-byte key and
                    ' then a 16-byte IV for AES.
                    aes.Key = _deriveBytes.GetBytes(aes.Key.Length)
                    aes.IV = _deriveBytes.GetBytes(aes.IV.Length)
                    transform = aes.CreateDecryptor

                Case C_EncDec.EDMODE.DES
                    Dim des As New DESCryptoServiceProvider
                    des.Key = _deriveBytes.GetBytes(des.Key.Length)
                    des.IV = _deriveBytes.GetBytes(des.IV.Length)
                    transform = des.CreateDecryptor

                Case C_EncDec.EDMODE.DPAPI
                    ' DPAPI decrypts the whole buffer in one call under the current user's
                    ' profile, so it skips the stream loop and sets OK itself before leaving.
                    _bytesOut = ProtectedData.Unprotect(_msIn.ToArray, _byteKey, DataProtectionScope.CurrentUser)
                    Me.bgwThread.ReportProgress(100)
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Exit Sub

                Case C_EncDec.EDMODE.TRPLDES
                    Dim des3 As New TripleDESCryptoServiceProvider
                    des3.Key = _deriveBytes.GetBytes(des3.Key.Length)
                    des3.IV = _deriveBytes.GetBytes(des3.IV.Length)
                    transform = des3.CreateDecryptor

            End Select

            ' Reading from the CryptoStream pulls ciphertext from _msIn and yields plaintext, with
            ' padding removed on the final read.
            Dim cs As New CryptoStream(_msIn, transform, CryptoStreamMode.Read)
            Dim msOut As New MemoryStream
            ' A Visual Basic array bound is the upper index, so this buffer holds 1048577 bytes.
            Dim buf(1048576) As Byte
            Dim readLen As Integer
            ' nowpos counts chunks from 1, so progress is estimated as chunks times buffer size
            ' against the ciphertext length.
            Dim nowpos As Int64 = 1
            Dim alllen As Int64 = _msIn.Length
            Dim setper As Integer = 0

            While True

                If (Me.bgwThread.CancellationPending = True) Then Return

                readLen = cs.Read(buf, 0, buf.Length)
                If (readLen = 0) Then Exit While

                msOut.Write(buf, 0, readLen)

                ' For example, with 3000000 bytes of ciphertext the first chunk gives
                ' 1*1048577/3000000*100, about 35; by the third chunk the figure passes 100 and
                ' Math.Min caps it.
                setper = CInt((nowpos * buf.Length) / alllen * 100)

                Me.bgwThread.ReportProgress(Math.Min(100, setper))
                nowpos += 1
            End While

            _bytesOut = msOut.ToArray

            msOut.Close()
            cs.Close()
            _msIn.Close()

            Me.bgwThread.ReportProgress(100)

        Catch ex As Exception
            ' Any exception here, such as a CryptographicException from a wrong key or bad
            ' padding, sets Abort, which RunWorkerCompleted then keeps.
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        End Try
    End Sub

    Private Sub bgwThread_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwThread.ProgressChanged
        ' ProgressChanged runs on the UI thread, so the bar is set directly; the worker keeps
        ' values within 0 to 100.
        Me.pgbDec.Value = e.ProgressPercentage
    End Sub

    Private Sub bgwThread_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwThread.RunWorkerCompleted
        ' Only a run that ended without a result closes as OK; Abort, Cancel and the DPAPI path's
        ' OK are left as set.
        If Me.DialogResult = System.Windows.Forms.DialogResult.None Then Me.OK_Button_Click(sender, e)
    End Sub
End Class
