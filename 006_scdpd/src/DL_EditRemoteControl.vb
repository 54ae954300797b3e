' Edits the remote-control mail settings stored in My.Settings and the server-list table kept in a
' local SQL CE database. Load copies each setting into its control, decrypting the stored password
' when the encrypt flag is set, and binds the list table to the grid through a DataSet and adapter
' held in fields. OK validates, writes every setting back and saves them, while the register
' button numbers new grid rows and pushes all table changes through that same adapter.
' LoadServerList must run before any register click, since it creates both fields.
Imports GarvaNex.Common
Public Class DL_EditRemoteControl
    ''' <summary>
    ''' Filled once by LoadServerList; Tables(0) is both the grid's data source and the table the
    ''' adapter updates, so grid edits reach the database only through it.
    ''' </summary>
    Private _dsServer As DataSet
    Private _dbcl As TcDbClassLite
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' Fields are required only while remote control is on. Otherwise whatever the controls
            ' hold is saved unchecked, including blanks.
            If cbxIsRemoteControl.Checked = True Then
                ' The first four fields are on tab 0, so it is shown before focusing one. The
                ' allowed address is on tab 1, which is selected in its own branch.
                tabMain.SelectTab(0)
                If txtPopServer.Text = "" Then
                    MessageBox.Show("サーバを設定してください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    txtPopServer.Focus()
                    Exit Sub
                End If
                If txtAcount.Text = "" Then
                    MessageBox.Show("アカウントを設定してください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    txtAcount.Focus()
                    Exit Sub
                End If
                If txtPass.Text = "" Then
                    MessageBox.Show("パスワードを設定してください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    txtPass.Focus()
                    Exit Sub
                End If
                If txtHostName.Text.Trim = "" Then
                    MessageBox.Show("ホスト識別名を設定してください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    txtHostName.Focus()
                    Exit Sub
                End If
                If txtAllowMail1.Text.Trim = "" Then
                    MessageBox.Show("許可メールアドレスを設定してください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                    tabMain.SelectTab(1)
                    txtAllowMail1.Focus()
                    Exit Sub
                End If
            End If

            ' The order of these assignments does not matter, because nothing is persisted until
            ' Save.
            My.Settings.IsRemoteControl = Me.cbxIsRemoteControl.Checked


            My.Settings.受信メールサーバ = Null2Space(txtPopServer.Text.Trim)
            My.Settings.受信アカウント = Null2Space(txtAcount.Text.Trim)
            My.Settings.ホスト識別名 = Null2Space(txtHostName.Text.Trim)
            ' nudPortNo.Value is a Decimal, and Null2Int0 turns it into the integer the setting
            ' holds.
            My.Settings.受信ポート番号 = Null2Int0(nudPortNo.Value)
            My.Settings.メール問合間隔 = Null2Int0(nudInterval.Value)
            My.Settings.パスワード暗号化 = cbxIsEncrypt.Checked

            ' A blank or all-space password clears the setting. Otherwise the encrypted form is
            ' built from the trimmed text, and the plain form keeps the text as typed.
            If Null2Space(txtPass.Text.Trim) <> "" Then
                My.Settings.受信メールサーバパスワード = CStr(IIf(cbxIsEncrypt.Checked, C_EncDec.EncryptString(txtPass.Text.Trim, "ENCRYPTION_KEY_PLACEHOLDER", C_EncDec.EDMODE.AES), txtPass.Text))
            Else
                My.Settings.受信メールサーバパスワード = ""
            End If

            My.Settings.送信元許可メールアドレス1 = Null2Space(txtAllowMail1.Text.Trim)
            My.Settings.送信元許可メールアドレス2 = Null2Space(txtAllowMail2.Text.Trim)
            My.Settings.送信元許可メールアドレス3 = Null2Space(txtAllowMail3.Text.Trim)

            ' Only Save makes the values last beyond this run. An exception before this line
            ' leaves the earlier settings on disk.
            My.Settings.Save()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Dim f As New F_AutoCloseMessage
            f.lblMessage.Text = "保存しました"
            f.ShowDialog(Me)
            Me.Close()
        Catch ex As Exception
            ' Abort lets the caller tell a failed save apart from Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.Abort
            MessageBox.Show("エラー" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Close()
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnPortDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPortDef.Click
        ' 110 is the standard POP3 port.
        Me.nudPortNo.Value = 110
    End Sub

    Private Sub DL_EditRemoteControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            cbxIsRemoteControl.Checked = Null2Bool(My.Settings.IsRemoteControl)
            txtPopServer.Text = Null2Space(My.Settings.受信メールサーバ)
            txtAcount.Text = Null2Space(My.Settings.受信アカウント)
            txtHostName.Text = Null2Space(My.Settings.ホスト識別名)
            nudPortNo.Value = Null2Dec0(My.Settings.受信ポート番号)
            nudInterval.Value = Null2Dec0(My.Settings.メール問合間隔)
            cbxIsEncrypt.Checked = Null2Bool(My.Settings.パスワード暗号化)
            ' The stored flag, not the checkbox, picks decryption, because the flag tells how the
            ' stored text was written. It must decrypt with the same key and mode as the OK
            ' handler.
            If Null2Space(My.Settings.受信メールサーバパスワード) <> "" Then
                If My.Settings.パスワード暗号化 Then
                    txtPass.Text = C_EncDec.DecryptString(My.Settings.受信メールサーバパスワード, "ENCRYPTION_KEY_PLACEHOLDER", C_EncDec.EDMODE.AES)
                Else
                    txtPass.Text = My.Settings.受信メールサーバパスワード
                End If
            Else
                txtPass.Text = ""
            End If

            ' LoadServerList rethrows its errors, which lands here, so the remaining address
            ' fields stay unfilled after a database failure.
            Call LoadServerList()

            txtAllowMail1.Text = Null2Space(My.Settings.送信元許可メールアドレス1)
            txtAllowMail2.Text = Null2Space(My.Settings.送信元許可メールアドレス2)
            txtAllowMail3.Text = Null2Space(My.Settings.送信元許可メールアドレス3)
            ' CheckedChanged is raised only when the value changes. Setting it to False on a fresh
            ' form raises nothing, so the panels are synced by calling the handler directly.
            Call cbxIsRemoteControl_CheckedChanged(sender, e)
        Catch ex As Exception
            MessageBox.Show("エラー" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnHostDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHostDef.Click
        txtHostName.Text = My.Computer.Name
    End Sub

    Private Sub btnMailInterval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMailInterval.Click
        nudInterval.Value = 60
    End Sub

    Private Sub cbxIsRemoteControl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxIsRemoteControl.CheckedChanged
        ' Toggles whole panels rather than single controls, so the fields keep their values while
        ' greyed out.
        lblRecInfo.Enabled = cbxIsRemoteControl.Checked
        pnlRecConfig.Enabled = cbxIsRemoteControl.Checked
        lblSndInfo.Enabled = cbxIsRemoteControl.Checked
        pnlSndConfig.Enabled = cbxIsRemoteControl.Checked
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim f As New F_MailLog
        f.StartPosition = FormStartPosition.CenterParent
        f.ShowDialog(Me)
    End Sub

    Private Sub LoadServerList()
        Dim ex As Exception
        Try
            _dbcl = New TcDbClassLite
            _dbcl.Password = "DB_PASSWORD_PLACEHOLDER"
            _dbcl.FileFullPath = "\Data\" & "DB_KEIKAKUTEIDEN.sdf"   ' under |DataDirectory|, as the program's other connections
            _dbcl.NewConnection("", "M_SERVERLIST", 1)

            _dsServer = New DataSet
            Me._dbcl.DataAdapterCe.Fill(_dsServer)

            Dim made As IntPtr = dgvList.Handle   ' Mono's grid binds anew, with new columns, when its handle is made (its tab first shown): made before the columns are set
            ' Column 0 is the MS_ID key that btnRegServer_Click assigns, so it is hidden. Column 1
            ' is the editable address.
            dgvList.DataSource = _dsServer.Tables(0)
            Dim cellstyle As New DataGridViewCellStyle

            cellstyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvList.RowHeadersWidth = 20
            dgvList.Columns(0).Visible = False

            dgvList.Columns(1).HeaderText = "送信サーバアドレス"
            dgvList.Columns(1).HeaderCell.Style = cellstyle

            ' Leaves room for the 20-pixel row header set above, plus a margin, so no horizontal
            ' scrollbar appears at the grid's current width.
            dgvList.Columns(1).Width = dgvList.Width - 40

        Catch ex
            Throw ex
        End Try
    End Sub

    Private Sub btnRegServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegServer.Click
        Try
            EndGridRowEdit(dgvList)   ' Mono's grid leaves its row in edit when a button takes the focus
            ' A Byte holds 0 to 255. CByte, or the increments below, past that raise
            ' OverflowException, which the Catch reports.
            Dim nid As Byte = CByte(_dbcl.GetNewId("M_SERVERLIST", "MS_ID", TcDbClassLite.FILETYPE.SQLCE, TcDbClassLite.TRN_TYPE.NONE))
            Dim findID() As DataRow

            ' Only rows added in the grid get IDs. Edited and deleted rows keep theirs.
            For Each row As DataRow In _dsServer.Tables(0).Rows
                If row.RowState = DataRowState.Added Then
                    row(0) = nid
                    nid += 1
                    '既存ID被り回避
                    Do
                        findID = _dsServer.Tables(0).Select("MS_ID=" & nid.ToString)
                        If findID.Length = 0 Then
                            Exit Do
                        Else
                            nid += 1
                        End If
                    Loop

                End If
            Next

            ' Marks the updated rows Unchanged afterwards, so a second click does not renumber or
            ' insert them again.
            Me._dbcl.DataAdapterCe.AcceptChangesDuringUpdate = True
            Me._dbcl.DataAdapterCe.Update(_dsServer.Tables(0))
            Dim f As New F_AutoCloseMessage
            f.lblMessage.Text = "登録しました"
            f.ShowDialog(Me)

        Catch ex As Exception
            ' On failure the table keeps its pending changes and the assigned IDs, so a retry
            ' sends them again.
            MessageBox.Show("DBエラー" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

End Class
