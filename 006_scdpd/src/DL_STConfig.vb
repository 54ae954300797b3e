' A settings dialog for spoken messages. On load it copies saved user settings into its
' checkboxes, text boxes and sliders. On OK it checks the chosen speech route, then writes the
' values back and saves them. There are two routes: an external executable, whose path and option
' text come from the text boxes, or in-process speech driven by the rate and volume sliders. The
' test button builds a SoundTool.VoiceTool from the current unsaved control values, so a setting
' can be heard before it is kept.
Imports GarvaNex.Common.C_Media

Public Class DL_STConfig

    ''' <summary>
    ''' OKボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' The confirmation form is created outside the Try so that the Finally block disposes it
        ' on every exit, including the early Exit Sub returns.
        Dim message As F_AutoCloseMessage = New F_AutoCloseMessage
        Try
            ' 音声 指定あり？
            If Me.cbxVoiceUse.Checked Then
                Try
                    ' SofTalk 指定あり？
                    If Me.cbxUseSofTalk.Checked Then
                        ' SofTalk 本体パス存在する？
                        If System.IO.File.Exists(Me.txtPath.Text.Trim) = False Then
                            MessageBox.Show("SofTalk未検出。" & vbCrLf & _
                                    "音声メッセージの使用を解除します。", "処理確認", MessageBoxButtons.OK, _
                                     MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                            Me.cbxVoiceUse.Checked = False
                            Me.cbxUseSofTalk.Checked = False
                            Exit Sub
                        End If
                    Else
                        ' 直接音声発声
                        ' 無音発声で確認
                        Dim voiceMsg As New SoundTool.VoiceTool
                        ' The check speaks a single space using the slider values with
                        ' IsWaitForExit set. Any exception from the in-process voice then reaches
                        ' the Catch below, which turns voice output off instead of saving a route
                        ' that fails.
                        voiceMsg.ISInnerVoice = True
                        voiceMsg.InnerVoiceRate = Me.trbRate.Value
                        voiceMsg.InnerVoiceVolume = Me.trbVolume.Value
                        voiceMsg.IsWaitForExit = True
                        voiceMsg.Voice(" ")
                    End If
                Catch ex As Exception
                    MessageBox.Show("サウンド環境障害。" & vbCrLf & _
                            "音声メッセージの使用を解除します。" & vbCrLf & ex.Message, "処理確認", MessageBoxButtons.OK, _
                             MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    ' Only the voice checkbox is cleared here. Unlike the missing-path case, the
                    ' external-program choice is left as it was, and again nothing is saved.
                    Me.cbxVoiceUse.Checked = False
                    Exit Sub
                End Try
            End If

            ' This is reached only when voice is off or the check above passed. All six values are
            ' persisted together by the single Save call below.
            My.Settings.ST_音声出力する = Me.cbxVoiceUse.Checked
            My.Settings.ST_プログラムパス = Me.txtPath.Text.Trim
            My.Settings.ST_オプション = Me.txtOption.Text.Trim
            My.Settings.SofTalkを使う = Me.cbxUseSofTalk.Checked

            My.Settings.VOP_音速 = Me.trbRate.Value
            My.Settings.VOP_音量 = Me.trbVolume.Value

            My.Settings.Save()


            ' DialogResult is set before the confirmation is shown, so the caller sees OK even
            ' though Close follows it.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            message.lblMessage.Text = "保存しました"
            message.StartPosition = FormStartPosition.CenterParent
            message.ShowDialog(Me)

            Me.Close()
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "処理確認", MessageBoxButtons.OK, _
                             MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Finally
            message.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' キャンセル
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' ロード時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DL_STConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Assigning the slider values raises their ValueChanged handlers, which refresh the number
        ' labels. A saved value outside a slider's range would throw here, since this handler has
        ' no Try.
        Me.cbxVoiceUse.Checked = My.Settings.ST_音声出力する
        Me.txtPath.Text = My.Settings.ST_プログラムパス
        Me.txtOption.Text = My.Settings.ST_オプション

        Me.trbRate.Value = My.Settings.VOP_音速
        Me.trbVolume.Value = My.Settings.VOP_音量
        Me.cbxUseSofTalk.Checked = My.Settings.SofTalkを使う

        ' The panel is synced explicitly because CheckedChanged fires only when the value actually
        ' changes. If the saved flag equals the designer default, that handler never runs.
        Me.pnlSofTalk.Enabled = Me.cbxUseSofTalk.Checked

    End Sub
    ''' <summary>
    ''' パス検索
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnGetFilePAth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetFilePAth.Click
        Try
            ' SofTalkバイナリのファイル選択のダイアログボックスを作成する
            Me.ofdPath.DefaultExt = ".exe"                       ' 拡張子設定
            ' The filter lists only executables whose names start with the program prefix, and
            ' FileName is preset as a suggestion.
            Me.ofdPath.Filter = "SofTalkバイナリ|SofTalk*.exe"   ' ファイル指定
            Me.ofdPath.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.ProgramFiles ' 初期ディレクトリ
            Me.ofdPath.RestoreDirectory = True                    ' カレントディレクトリを復元
            ' ダイアログのタイトル
            Me.ofdPath.Title = "SofTalkの指定"
            Me.ofdPath.FileName = "softalkw.exe"
            Me.ofdPath.Multiselect = False
            ' ダイアログを表示する
            If Me.ofdPath.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' ファイル名の表示
                Me.txtPath.Text = Me.ofdPath.FileName.Trim
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "処理確認", MessageBoxButtons.OK, _
                             MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' 試験テスト
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        Try
            Dim stMessage As SoundTool.VoiceTool = New SoundTool.VoiceTool
            ' ISInnerVoice is the inverse of the external-program checkbox. The path is passed in
            ' both cases, but option text is passed only for the external route and rate and
            ' volume only for the in-process one.
            stMessage.ISInnerVoice = Not Me.cbxUseSofTalk.Checked
            stMessage.Path = Me.txtPath.Text.Trim
            If Me.cbxUseSofTalk.Checked Then
                stMessage.OptionParam = Me.txtOption.Text.Trim
            Else
                ' 直接出力
                stMessage.InnerVoiceRate = Me.trbRate.Value
                stMessage.InnerVoiceVolume = Me.trbVolume.Value
            End If

            ' IsWaitForExit is False here, whereas the OK check sets it True. The text box content
            ' is spoken as typed.
            stMessage.IsWaitForExit = False
            stMessage.Voice(Me.txtTestString.Text)
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "処理確認", MessageBoxButtons.OK, _
                             MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' SofTalk起動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnExecSofTalk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExecSofTalk.Click
        Try
            ' An empty or nonexistent path does nothing and shows no message. Only an exception
            ' from Process.Start is reported.
            If Me.txtPath.Text.Trim <> "" Then
                If System.IO.File.Exists(Me.txtPath.Text.Trim) Then
                    System.Diagnostics.Process.Start(Me.txtPath.Text.Trim)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "処理確認", MessageBoxButtons.OK, _
                             MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' SofTalk 指定時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbxUseSofTalk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUseSofTalk.CheckedChanged

        ' The panel holding the external-program controls is usable only while its checkbox is
        ' checked.
        Me.pnlSofTalk.Enabled = Me.cbxUseSofTalk.Checked
    End Sub
    ''' <summary>
    ''' スピード変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub trbRate_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbRate.ValueChanged, trbRate.Scroll
        ' This handles both Scroll and ValueChanged, so the label follows dragging as well as
        ' assignments from load and the centre button.
        Me.lblRatVal.Text = Me.trbRate.Value.ToString
    End Sub
    ''' <summary>
    ''' 音量変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub trbVolume_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trbVolume.ValueChanged, trbVolume.Scroll
        Me.lblVolVal.Text = Me.trbVolume.Value.ToString
    End Sub

    ''' <summary>
    ''' ボリューム中央値セット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCenterVolume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCenterVolume.Click
        ' The assignment raises ValueChanged, which updates lblVolVal.
        Me.trbVolume.Value = 50
    End Sub

    ''' <summary>
    ''' スピード中央値セット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCenterRate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCenterRate.Click
        ' The rate's centre is 0, not 50 as for volume. The assignment likewise refreshes
        ' lblRatVal through ValueChanged.
        Me.trbRate.Value = 0
    End Sub
End Class
