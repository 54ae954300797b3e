' Edits the logging settings: an on/off flag kept in My.Settings, plus a log folder and file name
' held by a TcLogManager instance that persists them through WriteXML. Load reads both sources
' into the controls and OK saves them. Cancel compares the controls with the loaded values and
' offers to save before closing. The TcLogManager field is created only in Load, so every other
' handler depends on Load having run first. Each handler catches any exception and shows it in a
' system error message box.
Imports System.IO
Imports GarvaNex.common


Public Class DL_LogConfig
    'ログファイルのPATHとファイル名を設定するConfigファイル。
    Private _config As TcLogManager.TcLogManager

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' The flag is saved whether checked or not, but path and file name are written only
            ' when logging is on. Unchecking therefore keeps the previously written path and file
            ' name.
            My.Settings.ログを収集する = cbxLogGet.Checked
            My.Settings.Save()

            'LOG:有効
            If cbxLogGet.Checked Then
                'ログファイルの設定内容を保存をする
                '専用Configファイルに保存
                _config.LogPath = txtPath.Text.Trim
                _config.FileName = txtFile.Text.Trim
                _config.WriteXML()

                '画面上部、オートメッセージを表示
                Dim msg As New F_AutoCloseMessage
                msg.lblMessage.Text = "保存しました"
                msg.TopLevel = True
                msg.Show(Me)
            End If

            ' The OK result is set only after every save step succeeds; an exception skips it and
            ' leaves the dialog open.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
            "処理確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, System.Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            
            '変更内容確認
            If cbxLogGet.Checked AndAlso _
            (Not _config.FileName = txtFile.Text.Trim Or Not _config.LogPath = txtPath.Text.Trim _
            Or Not My.Settings.ログを収集する) Then
                Dim res As System.Windows.Forms.DialogResult = MessageBox.Show("変更があります。保存して終了しますか？", _
                                                                "処理確認", _
                                                                System.Windows.Forms.MessageBoxButtons.YesNo, _
                                                                System.Windows.Forms.MessageBoxIcon.Warning, _
                                                                System.Windows.Forms.MessageBoxDefaultButton.Button1)
                If res = System.Windows.Forms.DialogResult.Yes Then
                    ' Answering Yes saves the same way as OK. The flag can be set to True directly
                    ' because this branch is reached only while the box is checked.
                    My.Settings.ログを収集する = True
                    My.Settings.Save()

                    'ログファイルの設定内容を保存をする
                    '専用Configファイルに保存
                    _config.LogPath = txtPath.Text.Trim
                    _config.FileName = txtFile.Text.Trim
                    _config.WriteXML()

                    '画面上部、オートメッセージを表示
                    Dim msg As New F_AutoCloseMessage
                    msg.lblMessage.Text = "保存しました"
                    msg.TopLevel = True
                    msg.Show(Me)
                End If
            End If
           

            ' Returns No whether or not the user chose to save, so the result does not show that a
            ' save happened.
            Me.DialogResult = System.Windows.Forms.DialogResult.No
            Me.Close()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
            "処理確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, System.Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath.Click
        Try
            'フォルダ選択ボタンをクリックされた場合、フォルダ選択ダイアログを表示する。
            fbdPath.Description = "ログファイルの保存場所"
            ' Seeding with the current text opens the dialog at the existing folder. If the user
            ' cancels, the seeded path stays selected and is copied back unchanged as long as it
            ' is non-empty.
            fbdPath.SelectedPath = txtPath.Text.Trim
            fbdPath.ShowNewFolderButton = True
            fbdPath.ShowDialog(Me)
            If Not fbdPath.SelectedPath = "" Then
                txtPath.Text = fbdPath.SelectedPath
            End If
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
            "処理確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, System.Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    '簡単にログの状態を確認できるように、ログファイルを開くボタンを提供する。
    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        Try
            'ファイル名とパスは必須項目
            If txtFile.Text.Trim = "" Or txtPath.Text.Trim = "" Then
                MessageBox.Show("ファイル名またはパスを入力してください。", _
                "処理確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, System.Windows.Forms.MessageBoxDefaultButton.Button1)
                'ファイル名が空の場合、 ファイル名欄にフォーカスする。
                If txtFile.Text.Trim = "" Then
                    Me.ActiveControl = txtFile
                    txtFile.Focus()
                Else
                    Me.ActiveControl = txtPath
                    txtPath.Focus()
                End If
                Exit Sub
            End If

            '空ファイルの作成
            If Not File.Exists(Path.Combine(txtPath.Text.Trim, txtFile.Text.Trim)) Then
                File.WriteAllText(Path.Combine(txtPath.Text.Trim, txtFile.Text.Trim), "")
                _config.FileName = txtFile.Text.Trim
                _config.LogPath = txtPath.Text.Trim
                _config.WriteLog(My.Application.Info.ProductName, 0, 0, "ログ作成", Nothing)
            End If

            'ログファイル内容を表示
            Process.Start(Path.Combine(txtPath.Text.Trim, txtFile.Text.Trim))
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
            "処理確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, System.Windows.Forms.MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub DL_LogConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The panel with the path and file controls follows the saved flag at load time. After
            ' that, the CheckedChanged handler keeps it in step with the checkbox.
            cbxLogGet.Checked = My.Settings.ログを収集する
            pnlLog.Enabled = My.Settings.ログを収集する

            '設定ファイルを読み込む
            '・・・TcLogManagerのConstructorで自動的に読み込んでいる。
            _config = New TcLogManager.TcLogManager
            txtPath.Text = _config.LogPath
            txtFile.Text = _config.FileName
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
            "処理確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error, System.Windows.Forms.MessageBoxDefaultButton.Button1)
            ' Closing on failure keeps the dialog from being used without a loaded manager.
            Close()
        End Try
    End Sub

    Private Sub cbxLogGet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxLogGet.CheckedChanged
        pnlLog.Enabled = cbxLogGet.Checked
    End Sub
End Class
