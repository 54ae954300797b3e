' Event handlers for the main form's buttons and checkboxes. The save button copies the chosen
' location, group and option values into My.Settings and shows them back in a summary dialog.
' Toggle buttons each flip one boolean setting, swap the button image and tooltip, save, and show
' a short message. Other buttons open dialogs, then refresh the view or rerun the handler for the
' current power company. The background workers bwtMail, bwtAudit, bwtSilent1sec, bwtAudit1Min and
' bwtAuditUpdate are asked to cancel before some dialogs and are started again afterwards; a
' worker must not be busy when RunWorkerAsync is called.
Imports System.XML
Imports GarvaNex.Common
Imports scdpd.C_PowerInfo
Imports System.ComponentModel
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '関連ウインドウ

    'メインのパワー情報

#Region "メインボタン、CHECKBOX"


    'セーブボタン押下：設定のセーブ
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try

            Dim fms As FD_Messagebox  'メッセージボックス

            ' When IsAutoSave is set, only the auto power off flag is stored and no summary dialog
            ' appears; the flag is cleared here, so the next click takes the full save path unless
            ' something sets it again.
            If IsAutoSave Then

                My.Settings.自動電源OFF = cbxAutoPowerOff.Checked
                IsAutoSave = False
                My.Settings.Save()
                Exit Sub

            End If

            ' The prefecture text is stored as it is shown, without splitting.
            My.Settings.my都県 = ecmbKen.SelectedText

            '2011/08/01追加　市区町村名が政令指定都市の場合への対応
            If ecmbCity.SelectedText.Split(" ").Length > 2 Then

                My.Settings.my市区郡 = ecmbCity.SelectedText.Split(" ")(0) & "　" & ecmbCity.SelectedText.Split(" ")(2)

            Else

                ' With one or two parts only the first is kept, so "A b" is stored as "A".
                My.Settings.my市区郡 = ecmbCity.SelectedText.Split(" ")(0)

            End If


            '2011/08/01追加　大字通称が「上通部」などの場合への対応
            If ecmbCom.SelectedText.Split(" ").Length > 2 Then

                ' Same three-part rule as the city name: parts 0 and 2 are joined by a full-width
                ' space.
                My.Settings.my大字通称 = ecmbCom.SelectedText.Split(" ")(0) & "　" & ecmbCom.SelectedText.Split(" ")(2)

            Else


                My.Settings.my大字通称 = ecmbCom.SelectedText.Split(" ")(0)

            End If

            ' With no street selected an empty string is stored instead of splitting, because
            ' SelectedIndex -1 means there is no entry to take part 0 from.
            If ecmbStreet.SelectedIndex = -1 Then
                My.Settings.my字丁目 = ""
            Else
                My.Settings.my字丁目 = ecmbStreet.SelectedText.Split(" ")(0)
            End If

            ' Group and subgroup come from the form's mygroup and mysubgroup fields, not from a
            ' control.
            My.Settings.myグループ = mygroup
            My.Settings.myサブグループ = mysubgroup

            My.Settings.自動電源OFF = cbxAutoPowerOff.Checked
            My.Settings.IsAutoUpdate = cbxAutoUpdate.Checked
            ' The summary dialog later compares this height with MAINWINDOW_H_MAX to decide which
            ' size label to show.
            My.Settings.メイン画面高さ = Me.Height
            My.Settings.既定のブラウザを使用する = cbxDefBrowser.Checked

            My.Settings.Save()

            ' The summary is filled from My.Settings after Save, so it shows the values that were
            ' actually stored.
            fms = New FD_Messagebox
            fms.StartPosition = FormStartPosition.CenterParent
            fms.lblContory.Text = My.Settings.my都県
            fms.lblCity.Text = My.Settings.my市区郡
            fms.lblComunity.Text = My.Settings.my大字通称
            fms.lblStreet.Text = My.Settings.my字丁目
            fms.lblGroup.Text = My.Settings.myグループ.ToString
            fms.lblSubGroup.Text = My.Settings.myサブグループ

            If My.Settings.自動電源OFF Then
                fms.lblAutoPowDown.Text = "はい"
            Else
                fms.lblAutoPowDown.Text = "いいえ"
            End If

            '追加 2011/07/11
            If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed = True Then

                ' The auto-update row is shown only for a ClickOnce network-deployed application;
                ' otherwise both its title and value labels are hidden.
                fms.lblAutoUPDTitle.Visible = True
                fms.lblAutoUpdate.Visible = True

                If My.Settings.IsAutoUpdate = True Then
                    fms.lblAutoUpdate.Text = "はい"
                Else

                    fms.lblAutoUpdate.Text = "いいえ"
                End If

            Else

                fms.lblAutoUPDTitle.Visible = False
                fms.lblAutoUpdate.Visible = False

            End If


            ' Only a height exactly equal to MAINWINDOW_H_MAX counts as standard; any other height
            ' reports the reduced size.
            If My.Settings.メイン画面高さ = MAINWINDOW_H_MAX Then
                fms.lblDispSize.Text = "標準"
            Else
                fms.lblDispSize.Text = "縮小"
            End If

            If My.Settings.既定のブラウザを使用する Then
                fms.lblDefBrow.Text = "はい"
            Else
                fms.lblDefBrow.Text = "いいえ"
            End If


            fms.ShowDialog(Me)

        Catch ex As Exception

            ' Settings saved before the exception stay saved; only the summary dialog is skipped.
            MessageBox.Show("エラー" & ControlChars.CrLf & ex.Message, "エラー", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub


    Private Sub cbxAutoPowerOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxAutoPowerOff.CheckedChanged
        ' An empty group, or the subgroup "Z", counts as not yet confirmed, so auto power off
        ' cannot be enabled.
        If cbxAutoPowerOff.Checked Then
            If mygroup = "" Or mysubgroup = "Z" Then
                MessageBox.Show("グループ/サブグループが確定していません", "処理確認", _
                  MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)

                ' Unchecking raises this handler again through the Else branch, which stops the
                ' timer and cancels auto power off.
                cbxAutoPowerOff.Checked = False
                Exit Sub
            End If
            ' Confirmed group: the power-off timer is set up in NORMAL start mode.
            SetTimer(STARTMODE.NORMAL)
        Else
            ' The timer is stopped before the cancel call, so it cannot fire while auto power off
            ' is being cancelled.
            tmrPowerOff.Stop()
            AutoPowerOffSwitch(E_POWERSWITCH.PCANCEL, POFF_CAUSE.NORMAL)
        End If
    End Sub


#End Region

#Region "ツールボタン"

#Region "設定"

    'ソフトトーク設定
    Private Sub btnSoundConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSoundConfig.Click
        ' Shares its behaviour with the matching menu item.
        tsmSoftalkConfig_Click(sender, e)
    End Sub

    'リモコン設定
    Private Sub btnRemoteConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoteConfig.Click
        Try


            ' CancelAsync only requests cancellation and returns at once; the mail worker may
            ' still be finishing while the dialog is open.
            If Me.bwtMail.IsBusy Then

                Me.bwtMail.CancelAsync()

            End If


            Dim dmr As New DL_EditRemoteControl
            If dmr.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            End If

            ' Mail checking restarts whatever the dialog returned, because the OK branch is empty.
            StartMailCheck()


        Catch ex As Exception

            MessageBox.Show("システムエラー" & ControlChars.CrLf & ex.Message, "処理確認", _
                       MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    Private Sub btnDBManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBManage.Click

        ' The audit worker is asked to stop before the database dialog opens.
        If Me.bwtAudit.IsBusy Then
            bwtAudit.CancelAsync()
        End If

        Dim fdb As New F_DBManagement
        fdb.StartPosition = FormStartPosition.CenterParent
        fdb.ShowDialog(Me)

        ' After database changes the controls are rebuilt, then redisplayed at street level if a
        ' street is still selected, otherwise at community level.
        initCtrl()

        If Me.ecmbStreet.SelectedIndex >= 0 Then
            DispInitial(sender, e, E_BOXNAME.字丁目)
        Else
            DispInitial(sender, e, E_BOXNAME.大字通称)
        End If


        ' Both conditions must clear first, because RunWorkerAsync on a worker that is still busy
        ' throws InvalidOperationException.
        While Me.bwtAudit.IsBusy OrElse (bwtSilent1sec.IsBusy AndAlso bwtSilent1sec.CancellationPending)   ' bwtAudit cancels it as it ends
            Application.DoEvents()   ' its end is reported on this thread: without this the loop never ends
            Thread.Sleep(100)
        End While

        ' The audit worker is started once the wait loop has ended.
        Me.bwtAudit.RunWorkerAsync()
        If Not bwtSilent1sec.IsBusy Then bwtSilent1sec.RunWorkerAsync()
        If Not bwtAudit1Min.IsBusy Then bwtAudit1Min.RunWorkerAsync()   ' else once its cancelled run ends (bwtAudit1Min_RunWorkerCompleted)

    End Sub

#End Region

#Region "支援"

    '更新履歴の参照
    Private Sub btnReadme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReadme.Click

        Try

            Dim rdm As New DL_Readme

            ' Hiding the question, Cancel and "read next time" controls leaves a plain viewer with
            ' a single OK button.
            rdm.lblQuestion.Visible = False
            rdm.Cancel_Button.Visible = False
            rdm.cbxIsNextRead.Visible = False
            rdm.OK_Button.Text = "OK"

            ' The relative path is resolved against the current working directory; a missing file
            ' throws and is reported by the Catch below.
            Dim sr As System.IO.StreamReader = System.IO.File.OpenText("readme.txt")
            rdm.txtReadme.Text = sr.ReadToEnd

            rdm.Focus()
            rdm.StartPosition = FormStartPosition.CenterScreen
            ' Shown modeless, so the main form stays usable while the readme is open.
            rdm.Show(Me)


        Catch ex As Exception

            MessageBox.Show("システムエラー" & ControlChars.CrLf & ex.Message, "処理確認", _
                      MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

#End Region

#Region "その他"

    'リセットボタン
    Private Sub btnReset_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs) Handles btnReset.Click

        Try
            ' Any pending auto power off is cancelled before the other controls are reset.
            AutoPowerOffSwitch(E_POWERSWITCH.PCANCEL, POFF_CAUSE.NORMAL)
            cbxAutoUpdate.Checked = My.Settings.IsAutoUpdate
            lblAlarm.Text = ""
            lbxList.Visible = False
            txtSrchWord.Text = ""


            ' The target company ID is recomputed from the saved prefecture (GetKanku, then
            ' IDConvertName2My), replacing any earlier choice, and saved at once.
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertName2My(M_Comon.GetKanku(My.Settings.my都県))
            My.Settings.Save()

            ' If the value changes, setting Checked raises cbxAutoPowerOff_CheckedChanged, which
            ' may start the timer or show the group warning.
            cbxAutoPowerOff.Checked = My.Settings.自動電源OFF

            ' Runs the menu handler of the matching company; an ID that matches none of the nine
            ' cases does nothing.
            Select Case M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
                Case PowerCorpID.HOKKAIDO   '北海道電力

                    tsmCCHokuden_Click(sender, e)

                Case PowerCorpID.TOHOKU     '東北電力

                    tsmCCTohoku_Click(sender, e)

                Case PowerCorpID.TOKYO      '東京電力

                    tsmCCToden_Click(sender, e)

                Case PowerCorpID.HOKURIKU   '北陸電力

                    tsmCCHokuriku_Click(sender, e)

                Case PowerCorpID.CHUBU      '中部電力

                    tsmCCChuden_Click(sender, e)

                Case PowerCorpID.KANSAI     '関西電力

                    tsmCCKanden_Click(sender, e)

                Case PowerCorpID.CHUGOKU    '中国電力

                    tsmCCEnergia_Click(sender, e)

                Case PowerCorpID.SHIKOKU    '四国電力

                    tsmCCYonden_Click(sender, e)


                Case PowerCorpID.QSHUU      '九州電力

                    tsmCCQden_Click(sender, e)


            End Select

        Catch ex As Exception
            MessageBox.Show("システムエラー" & ControlChars.CrLf & ex.Message, "処理確認", _
                       MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub


    '電源連動
    Private Sub btnPowerSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPowerSync.Click
        Try

            Dim CorpID As C_PowerInfo.PowerCorpID
            ' The ID is captured before the dialog so that a change made inside it can be detected
            ' below.
            CorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)

            Dim fps As New F_PowerSync
            fps.StartPosition = FormStartPosition.CenterParent
            fps.ShowDialog(Me)

            '対象電力会社の表示を更新

            Select Case M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)

                ' The handler for the company stored after the dialog runs once here.
                Case PowerCorpID.HOKKAIDO   '北海道電力

                    tsmCCHokuden_Click(sender, e)

                Case PowerCorpID.TOHOKU     '東北電力

                    tsmCCTohoku_Click(sender, e)

                Case PowerCorpID.TOKYO      '東京電力

                    tsmCCToden_Click(sender, e)

                Case PowerCorpID.CHUBU      '中部電力

                    tsmCCChuden_Click(sender, e)

                Case PowerCorpID.KANSAI     '関西電力

                    tsmCCKanden_Click(sender, e)

                Case PowerCorpID.SHIKOKU    '四国電力

                    tsmCCYonden_Click(sender, e)

                Case PowerCorpID.QSHUU      '九州電力

                    tsmCCQden_Click(sender, e)

                Case PowerCorpID.CHUGOKU    '中国電力

                    tsmCCEnergia_Click(sender, e)

                Case PowerCorpID.HOKURIKU   '北陸電力

                    tsmCCHokuriku_Click(sender, e)

            End Select

            '最新情報を取得するために、上記で取得していなければ、もう一度取得
            If (CorpID <> M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)) Then

                ' If the dialog changed the company, its handler runs a second time; for example,
                ' TOKYO before and KANSAI after runs tsmCCKanden_Click twice.
                Select Case M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)

                    Case PowerCorpID.HOKKAIDO   '北海道電力

                        tsmCCHokuden_Click(sender, e)

                    Case PowerCorpID.TOHOKU     '東北電力

                        tsmCCTohoku_Click(sender, e)

                    Case PowerCorpID.TOKYO      '東京電力

                        tsmCCToden_Click(sender, e)

                    Case PowerCorpID.HOKURIKU   '北陸電力

                        tsmCCHokuriku_Click(sender, e)

                    Case PowerCorpID.CHUBU      '中部電力

                        tsmCCChuden_Click(sender, e)

                    Case PowerCorpID.KANSAI     '関西電力

                        tsmCCKanden_Click(sender, e)

                    Case PowerCorpID.CHUGOKU    '中国電力

                        tsmCCEnergia_Click(sender, e)

                    Case PowerCorpID.SHIKOKU    '四国電力

                        tsmCCYonden_Click(sender, e)

                    Case PowerCorpID.QSHUU      '九州電力

                        tsmCCQden_Click(sender, e)

                End Select

            End If

        Catch ex As Exception

        End Try
    End Sub

#End Region

#End Region

    'サイズの変更　追加2011/07/13
    Private Sub btnSize_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSize.Click

        ' Any height above MAINWINDOW_H_MIN collapses to the minimum; a height at or below it
        ' expands to the maximum. The button text names the size the next click gives.
        If Me.Height > MAINWINDOW_H_MIN Then

            Me.Height = MAINWINDOW_H_MIN
            btnSize.Text = "標準"

        Else

            Me.Height = MAINWINDOW_H_MAX
            btnSize.Text = "縮小"

        End If

    End Sub


    '検索クリア　追加2011/09/22
    Private Sub btnSrchClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSrchClear.Click

        ' Clearing the search word also hides the result list.
        Me.txtSrchWord.Text = ""
        Me.lbxList.Visible = False

    End Sub

    'でんき予報　追加2011/09/22
    Private Sub btnTodayElec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTodayElec.Click

        ' Shares its behaviour with the forecast menu item.
        tsmPowerVisual_Click(sender, e)

    End Sub

    '追加 2012/06/02
    Private Sub btnInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInfomation.Click

        Try

            Dim CorpID As C_PowerInfo.PowerCorpID

            CorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)

            ' The company's data is reloaded before its message is checked.
            _pi.InitPowerCorpData(CorpID)

            ' A message shorter than 5 characters, including Nothing (Len gives 0), counts as no
            ' forecast; a modeless auto-closing notice is shown instead.
            If Len(_pi.PowerInfo(CorpID).Message_J) < 5 Then

                Dim f As New F_AutoCloseMessage

                f.lblMessage.Text = "でんき予報はありません"
                f.StartPosition = FormStartPosition.CenterParent
                f.Show(Me)

                Exit Sub

            End If


            ' An open window is reused and only its message is updated; a form whose handle no
            ' longer exists is disposed and replaced.
            If _InfomationForm IsNot Nothing Then

                If _InfomationForm.IsHandleCreated Then

                    'アクティブであれば、メッセージのセットのみ

                    SetInfomationMessage()

                    Exit Sub

                Else

                    _InfomationForm.Dispose()
                    _InfomationForm = Nothing

                End If
            End If

            _InfomationForm = New F_Infomation
            _InfomationForm.StartPosition = FormStartPosition.Manual
            ' The new window is placed 10 pixels to the right of the main window's right edge,
            ' with its top aligned to the main window.
            Dim pt As New System.Drawing.Point(Me.Location.X + Me.Width + 10, Me.Location.Y)
            _InfomationForm.Location = pt

            'ここでメッセージのセット
            SetInfomationMessage()

            ' The message is set before Show, so the window never appears empty.
            _InfomationForm.Show()

        Catch ex As Exception

        End Try

    End Sub


    'ピークタイムシフトの設定
    Private Sub btnPeekShift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPeekShift.Click

        Dim dps As New DL_PeekShift
        ' Modal peak shift settings dialog; nothing here reads its result.
        dps.ShowDialog(Me)

    End Sub

#Region "UPDATE関連"

    'UPDATE関連
    Private Sub cbxAutoUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxAutoUpdate.CheckedChanged
        Try

            If cbxAutoUpdate.Checked Then

                ' Both flags are set before the run because ReportProgress and CancelAsync throw
                ' when their matching flag is False.
                If Me.bwtAuditUpdate.IsBusy = False Then

                    Me.bwtAuditUpdate.WorkerReportsProgress = True
                    Me.bwtAuditUpdate.WorkerSupportsCancellation = True
                    bwtAuditUpdate.RunWorkerAsync()

                End If

            Else

                If Me.bwtAuditUpdate.IsBusy Then

                    ' Only a running worker is asked to cancel.
                    Me.bwtAuditUpdate.CancelAsync()

                End If

                Dim l_Tool_str As String = _
                     "自動でアップデート処理を行う場合にチェックします"

                ' The tooltip goes back to its default description when auto-update is turned off.
                Me.ttpMain.SetToolTip(cbxAutoUpdate, l_Tool_str)

            End If


        Catch ex As Exception

        End Try

    End Sub

#End Region

    '電力・省エネ　2014/05/24追加
    Private Sub btnPowerLinkSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPowerLinkSW.Click

        Try

            Dim fn As New F_AutoCloseMessage

            Dim str_Tool As String = ""

            ' The setting is toggled; each branch sets the message text, button image and tooltip
            ' text for the new state.
            If Not My.Settings.IsPowerSync Then


                My.Settings.IsPowerSync = True

                fn.lblMessage.Text = "電力連動シャットダウン" & ControlChars.CrLf & "ON"
                btnPowerLinkSW.Image = My.Resources.PowerLink_ON1

                str_Tool = "Power Linkage（PL）" & ControlChars.CrLf & _
                           "電力連動シャットダウンの、ON/OFFスイッチ" & ControlChars.CrLf & _
                           "ON"

            Else

                My.Settings.IsPowerSync = False
                fn.lblMessage.Text = "電力連動シャットダウン" & ControlChars.CrLf & "OFF"
                btnPowerLinkSW.Image = My.Resources.PowerLink_OFF


                str_Tool = "Power Linkage（PL）" & ControlChars.CrLf & _
                           "電力連動シャットダウンの、ON/OFFスイッチ" & ControlChars.CrLf & _
                           "OFF"

            End If

            Me.ttpMain.SetToolTip(DirectCast(Me.btnPowerLinkSW, System.Windows.Forms.Control), str_Tool)

            ' The setting is saved before the modal notice is shown.
            My.Settings.Save()

            fn.ShowDialog(Me)


        Catch ex As Exception

        End Try

    End Sub

    'Standby or Hyber Exchange SW　2014/06/03追加
    Private Sub btnHyberOrStandbySW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHyberOrStandbySW.Click

        Try

            Dim fn As New F_AutoCloseMessage

            Dim str_Tool As String = ""

            ' True selects standby, False selects hibernate; the message, image and tooltip text
            ' follow the new value.
            If Not My.Settings.シャットダウンをスタンバイモードにする Then
                My.Settings.シャットダウンをスタンバイモードにする = True
                fn.lblMessage.Text = "シャットダウンモード" & ControlChars.CrLf & "スタンバイ　ON"
                btnHyberOrStandbySW.Image = My.Resources.sby2

                str_Tool = "Standby Or Hibernate（SH）" & ControlChars.CrLf & _
                           "各要因によるシャットダウンのモードを、スタンバイ/休止(ハイバーネート)にする、切替スイッチ" & ControlChars.NewLine & _
                           "スタンバイ　ON"

            Else

                My.Settings.シャットダウンをスタンバイモードにする = False
                fn.lblMessage.Text = "シャットダウンモード" & ControlChars.CrLf & "休止　ON"
                btnHyberOrStandbySW.Image = My.Resources.kyusi

                str_Tool = "Standby Or Hibernate（SH）" & ControlChars.CrLf & _
                           "各要因によるシャットダウンのモードを、スタンバイ/休止(ハイバーネート)にする、切替スイッチ" & ControlChars.NewLine & _
                           "休止　ON"
            End If

            ' sender is used as the tooltip target, which is btnHyberOrStandbySW because it is the
            ' only control this handler handles.
            Me.ttpMain.SetToolTip(DirectCast(sender, System.Windows.Forms.Control), str_Tool)

            My.Settings.Save()

            fn.ShowDialog(Me)

        Catch ex As Exception

        End Try

    End Sub


    '自動電源OFF　2014/06/28修正
    Private Sub btnAutoPowerSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoPowerSW.Click
        Try

            Dim fn As New F_AutoCloseMessage

            Dim str_Tool As String = ""

            ' Toggles the planned-outage shutdown setting that btnSave and cbxAutoPowerOff also
            ' use.
            If Not My.Settings.自動電源OFF Then


                My.Settings.自動電源OFF = True

                fn.lblMessage.Text = "計画停電シャットダウン" & ControlChars.CrLf & _
                                     "ON"
                btnAutoPowerSW.Image = My.Resources.keitei_ON

                str_Tool = "Auto Power OFF（AP）" & ControlChars.CrLf & _
                           "計画停電、自動シャットダウン(10分前)の、ON/OFFスイッチ" & ControlChars.CrLf & _
                           "ON"
            Else

                My.Settings.自動電源OFF = False

                fn.lblMessage.Text = "計画停電シャットダウン" & ControlChars.CrLf & _
                                     "OFF"
                btnAutoPowerSW.Image = My.Resources.keitei_OFF

                str_Tool = "Auto Power OFF（AP）" & ControlChars.CrLf & _
                           "計画停電、自動シャットダウン(10分前)の、ON/OFFスイッチ" & ControlChars.CrLf & _
                           "OFF"
            End If

            My.Settings.Save()

            Me.ttpMain.SetToolTip(DirectCast(Me.btnAutoPowerSW, System.Windows.Forms.Control), str_Tool)

            ' If the value differs, this raises cbxAutoPowerOff_CheckedChanged, which starts the
            ' timer or cancels auto power off; with no confirmed group it warns and unchecks the
            ' box.
            Me.cbxAutoPowerOff.Checked = My.Settings.自動電源OFF


            fn.ShowDialog(Me)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnPeekShiftSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPeekShiftSW.Click

        Try

            Dim str_Tool As String = ""

            ' While the peak-time power plan is active, the user must confirm stopping it; Cancel
            ' leaves both settings unchanged.
            If My.Settings.ピークタイム用電源プランで動作する Then


                Dim st_message As String = "ピークタイム用電源プラン適用中です。" & ControlChars.CrLf & _
                                         "ピークタイム用電源プランの動作を取りやめますか？"

                If MessageBox.Show(st_message, "処理確認", MessageBoxButtons.OKCancel, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel Then

                    Exit Sub

                End If

                My.Settings.ピークタイム用電源プランで動作する = False

                ' The PT button image and tooltip are updated when the plan is switched off here.
                btnPeekTimeLinkageSW.Image = My.Resources.PeekTime_OFF

                str_Tool = "PeekTime Linkage PowerPlan（PT）" & ControlChars.CrLf & _
                           "ピークタイム連動、電源プラン使用の、ON/OFFスイッチ" & ControlChars.CrLf & _
                           "OFF"

                My.Settings.Save()

                Me.ttpMain.SetToolTip(DirectCast(Me.btnPeekTimeLinkageSW, System.Windows.Forms.Control), str_Tool)

            End If


            ' The notice is created only after the confirmation step has passed.
            Dim fn As New F_AutoCloseMessage

            ' Toggles battery checking even when running on AC power; the message, image and
            ' tooltip text follow the new value.
            If Not My.Settings.電源で動作中でもバッテリチェックする Then


                My.Settings.電源で動作中でもバッテリチェックする = True

                fn.lblMessage.Text = "ピークシフト/バッテリ低下" & ControlChars.CrLf & "シャットダウン　ON"
                btnPeekShiftSW.Image = My.Resources.PeekShift_ON

                str_Tool = "Peek Shift（PS）" & ControlChars.CrLf & _
                           "ピークシフト対策・バッテリ残量連動シャットダウンの、ON/OFFスイッチ" & ControlChars.CrLf & _
                           "ON"

            Else

                My.Settings.電源で動作中でもバッテリチェックする = False

                fn.lblMessage.Text = "ピークシフト/バッテリ低下" & ControlChars.CrLf & "シャットダウン　OFF"
                btnPeekShiftSW.Image = My.Resources.PeekShift_OFF

                str_Tool = "Peek Shift（PS）" & ControlChars.CrLf & _
                           "ピークシフト対策・バッテリ残量連動シャットダウンの、ON/OFFスイッチ" & ControlChars.CrLf & _
                           "OFF"
            End If

            Me.ttpMain.SetToolTip(DirectCast(Me.btnPeekShiftSW, System.Windows.Forms.Control), str_Tool)
            My.Settings.Save()

            If Not My.Settings.電源で動作中でもバッテリチェックする Then
                If My.Settings.ピークタイム用電源プランで動作する Then
                    btnPeekTimeLinkageSW.Image = My.Resources.PeekTime_ON

                    str_Tool = "PeekTime Linkage PowerPlan（PT）" & ControlChars.CrLf & _
                               "ピークタイム連動、電源プラン使用の、ON/OFFスイッチ" & ControlChars.CrLf & _
                               "ON"

                    Me.ttpMain.SetToolTip(DirectCast(Me.btnPeekTimeLinkageSW, System.Windows.Forms.Control), str_Tool)
                End If

            End If

            My.Settings.Save()

            ' Both settings are saved before the modal notice is shown.
            fn.ShowDialog(Me)

        Catch ex As Exception

        End Try

    End Sub

End Class
