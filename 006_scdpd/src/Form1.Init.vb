' Sets up the main form and handles two of its feature switches. initCtrl stops the timers and
' fills the static combo lists once. It then opens the .sdf database through _dbcl, loads the
' prefecture list for the configured power company and prepares _pi. Next it calls initScd and
' paints every switch image and tooltip from My.Settings before starting the mail check. initScd
' queries through the _dbcl connection that initCtrl creates, so initCtrl must run first. The
' click handlers flip a setting, save it, show an auto-closing notice, and then start or stop the
' peak-time timer or mail worker tied to that setting.
Imports GarvaNex.Common
Imports GarvaNex.Common.TcUserControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '---primTable_schedule
    '    IDX_TAB	
    ' TS_KANKU	
    ' TS_SCDAY	
    ' TS_SCTIMESTART_1	
    ' TS_SCTIMEEND_1	
    ' TS_SCTIMESTART_2	
    ' TS_SCTIMEEND_2	
    ' TS_SCTIMESTART_3	
    ' TS_SCTIMEEND_3	
    ' TS_SCTIMESTART_4	
    ' TS_SCTIMEEND_4	
    ' TS_SCTIMESTART_5	
    ' TS_SCTIMEEND_5	
    ' TS_SCTIMESTART_6	
    ' TS_SCTIMEEND_6	
    ' TS_SCTIMESTART_7	
    ' TS_SCTIMEEND_7	
    ' TS_SCTIMESTART_8	
    ' TS_SCTIMEEND_8	
    ' TS_SCTIMESTART_9	
    ' TS_SCTIMEEND_9	
    ' TS_SCTIMESTART_10	
    ' TS_SCTIMEEND_10	
    ' TS_SCTIMESTART_11	
    ' TS_SCTIMEEND_11	
    ' TS_SCTIMESTART_12	
    ' TS_SCTIMEEND_12	
    ' TS_SCTIMESTART_13	
    ' TS_SCTIMEEND_13	
    ' TS_SCTIMESTART_14	
    ' TS_SCTIMEEND_14	
    ' TS_SCTIMESTART_15	
    ' TS_SCTIMEEND_15	
    ' TS_SCTIMESTART_16	
    ' TS_SCTIMEEND_16	
    ' TS_SCTIMESTART_17	
    ' TS_SCTIMEEND_17	
    ' TS_SCTIMESTART_18	
    ' TS_SCTIMEEND_18	
    ' TS_SCTIMESTART_19	
    ' TS_SCTIMEEND_19	
    ' TS_SCTIMESTART_20	
    ' TS_SCTIMEEND_20	
    ' TS_SCTIMESTART_21	
    ' TS_SCTIMEEND_21	
    ' TS_SCTIMESTART_22	
    ' TS_SCTIMEEND_22	
    ' TS_SCTIMESTART_23	
    ' TS_SCTIMEEND_23	
    ' TS_SCTIMESTART_24	
    ' TS_SCTIMEEND_24	
#Region "宣言"
#End Region

    ''' <summary>
    ''' Toggles the peak-time power-plan setting, keeping it exclusive of the peak-shift battery
    ''' check (電源で動作中でもバッテリチェックする). If the battery check is on, the user must agree to turn it off
    ''' first; Cancel returns with nothing changed or saved. After that the plan flag flips. For
    ''' example, False becomes True, the PT button shows PeekTime_ON and StartPeekTimePlan runs.
    ''' True becomes False, which stops tmrPeekTime and restores the default plan if the timer was
    ''' running.
    ''' </summary>
    Private Sub btnPeekTimeLinkageSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPeekTimeLinkageSW.Click


        Try
            Dim autoclmsg As F_AutoCloseMessage
            Dim tooltiptext As String = ""
            ' OK switches peak shift off and resets its button image and tooltip to OFF before the
            ' peak-time flag is touched.
            If My.Settings.電源で動作中でもバッテリチェックする Then
                Dim csMessage As String = "" & _
                                        "ピークシフト/バッテリ低下　シャットダウン適用中です。" & vbCrLf & _
                                        "ピークシフト/バッテリ低下　シャットダウンを取りやめますか？"
                Dim ret As DialogResult = MessageBox.Show(csMessage, "処理確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                If ret = DialogResult.Cancel Then
                    Return
                End If
                My.Settings.電源で動作中でもバッテリチェックする = False
                btnPeekShiftSW.Image = My.Resources.PeekShift_OFF
                tooltiptext = "Peek Shift（PS）" & vbCrLf & "ピークシフト/バッテリ低下　シャットダウンの、ON/OFFスイッチ" & vbCrLf & "OFF"
                Me.ttpMain.SetToolTip(btnPeekShiftSW, tooltiptext)
            End If
            ' The notice is created here but shown only after both settings are saved, so its
            ' label reflects the final state.
            autoclmsg = New F_AutoCloseMessage
            My.Settings.Save()
            ' Every path that reaches this point leaves the battery-check setting False, so the
            ' toggle below always runs.
            If My.Settings.電源で動作中でもバッテリチェックする = False Then
                If My.Settings.ピークタイム用電源プランで動作する = False Then
                    My.Settings.ピークタイム用電源プランで動作する = True
                    autoclmsg.lblMessage.Text = "ピークタイム連動" & vbCrLf & "電源プラン適用　ON"
                    btnPeekTimeLinkageSW.Image = My.Resources.PeekTime_ON
                    tooltiptext = "PeekTime Linkage PowerPlan（PT）" & vbCrLf & "ピークタイム連動、電源プラン使用の、ON/OFFスイッチ" & vbCrLf & "ON"
                Else
                    My.Settings.ピークタイム用電源プランで動作する = False
                    autoclmsg.lblMessage.Text = "ピークタイム連動" & vbCrLf & "電源プラン適用　OFF"
                    btnPeekTimeLinkageSW.Image = My.Resources.PeekTime_OFF
                    tooltiptext = "PeekTime Linkage PowerPlan（PT）" & vbCrLf & "ピークタイム連動、電源プラン使用の、ON/OFFスイッチ" & vbCrLf & "OFF"
                End If
            End If
            Me.ttpMain.SetToolTip(btnPeekTimeLinkageSW, tooltiptext)
            My.Settings.Save()
            autoclmsg.ShowDialog(Me)
            ' Returning to the default plan depends on tmrPeekTime being enabled. If the timer was
            ' not running, the current plan is left as it is and nothing is logged.
            If My.Settings.ピークタイム用電源プランで動作する = False Then
                If tmrPeekTime.Enabled = True Then
                    tmrPeekTime.Stop()
                    ChangePowerPlan(My.Settings.デフォルト電源プランGUID, "設定解除。電源プランをデフォルト用に切り替えました。")
                    M_Comon.KTWriteLog(_Log, "手動電源プラン切替")
                End If
            Else
                StartPeekTimePlan()
            End If
        Catch ex As Exception
            ' Any exception, including one from ChangePowerPlan or StartPeekTimePlan, is logged
            ' and shown. Settings saved before the failure stay changed.
            M_Comon.KTWriteLog(_Log, "電源プラン切替失敗:" & ex.Message)
            MessageBox.Show("電源プランの切替に失敗しました" & vbCrLf & ex.Message, "システムエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Toggles remote-control shutdown. Turning it on requires the incoming mail server, account,
    ''' password, host name and first allowed sender address to be non-empty. The first empty one
    ''' shows a prompt to configure settings and returns with IsRemoteControl still False. Turning
    ''' it off also cancels the mail worker if it is busy. The empty Catch swallows every error, so
    ''' a failure leaves no message and may leave the button and setting out of step.
    ''' </summary>
    Private Sub btnRemoteSW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoteSW.Click
        Try
            Dim autoclmsg As New F_AutoCloseMessage
            Dim tooltiptext As String = ""
            If My.Settings.IsRemoteControl = False Then
                If My.Settings.受信メールサーバ = "" Then
                    MessageBox.Show("先に環境設定をしてください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return
                End If
                If My.Settings.受信アカウント = "" Then
                    MessageBox.Show("先に環境設定をしてください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return
                End If
                If My.Settings.受信メールサーバパスワード = "" Then
                    MessageBox.Show("先に環境設定をしてください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return
                End If
                If My.Settings.ホスト識別名 = "" Then
                    MessageBox.Show("先に環境設定をしてください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return
                End If
                If My.Settings.送信元許可メールアドレス1 = "" Then
                    MessageBox.Show("先に環境設定をしてください", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                    Return
                End If

                ' Only the flag, image and tooltip change here; this branch does not start the
                ' mail worker itself.
                My.Settings.IsRemoteControl = True
                autoclmsg.lblMessage.Text = "遠隔操作シャットダウン" & vbCrLf & "ON"
                btnRemoteSW.Image = My.Resources.Remote_ON
                tooltiptext = "Remote Control（RC）" & vbCrLf & "遠隔操作シャットダウンの、ON/OFFスイッチ" & vbCrLf & "ON"
            Else
                My.Settings.IsRemoteControl = False
                If bwtMail.IsBusy Then bwtMail.CancelAsync()   ' as 遠隔操作設定 does; ON starts it again through bwtAudit
                autoclmsg.lblMessage.Text = "遠隔操作シャットダウン" & vbCrLf & "OFF"
                btnRemoteSW.Image = My.Resources.Remote_OFF
                tooltiptext = "Remote Control（RC）" & vbCrLf & "遠隔操作シャットダウンの、ON/OFFスイッチ" & vbCrLf & "OFF"
            End If
            Me.ttpMain.SetToolTip(btnRemoteSW, tooltiptext)
            ' The new state is persisted before the notice is shown, so closing the notice does
            ' not affect it.
            My.Settings.Save()
            autoclmsg.ShowDialog(Me)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows readme.txt, resolved against the current working directory, in DL_Readme when
    ''' IsShowReadMe is set. Returns False if that dialog is cancelled and True when the setting is
    ''' off or the dialog is accepted. A missing or unreadable file lands in the Catch, which shows
    ''' a start-up error and returns False.
    ''' </summary>
    Private Function OpenSplash() As Boolean
        Try
            If My.Settings.IsShowReadMe Then
                Dim splash As DL_Readme = New DL_Readme
                Dim reader As System.IO.StreamReader
                reader = System.IO.File.OpenText("readme.txt")
                splash.txtReadme.Text = reader.ReadToEnd
                splash.Focus()
                splash.StartPosition = FormStartPosition.CenterScreen
                If splash.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    reader.Dispose()
                    Return False
                Else
                    reader.Dispose()
                End If
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show("起動に失敗しました", "システムエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sets fonts and heights on the extended combo boxes, then sends CB_SETITEMHEIGHT to each
    ''' native box through BoxHandle with wParam 0, which sizes the list items. The URL box gets 12
    ''' to suit its 8.25pt font and the others get 19 for their 12pt font. Errors are ignored.
    ''' </summary>
    Private Sub InitBoxStyle()
        Try
            ecmbURL.Font = New Font("ＭＳ ゴシック", 8.25!)
            ecmbSysConSelect.Font = New Font("ＭＳ ゴシック", 12.0!)
            ecmbSysConSelect.Height = 24    'なっとらんなぁ
            ecmbKen.Font = New Font("ＭＳ ゴシック", 12.0!)
            ecmbKen.Height = 21
            ecmbCity.Font = New Font("ＭＳ ゴシック", 12.0!)
            ecmbCity.Height = 21
            ecmbCom.Font = New Font("ＭＳ ゴシック", 12.0!)
            ecmbCom.Height = 21
            ecmbStreet.Font = New Font("ＭＳ ゴシック", 12.0!)
            ecmbStreet.Height = 21
            C_ProcMessage.SendMessage(ecmbURL.BoxHandle, C_ProcMessage.CB_SETITEMHEIGHT, 0, 12)
            C_ProcMessage.SendMessage(ecmbSysConSelect.BoxHandle, C_ProcMessage.CB_SETITEMHEIGHT, 0, 19)
            C_ProcMessage.SendMessage(ecmbKen.BoxHandle, C_ProcMessage.CB_SETITEMHEIGHT, 0, 19)
            C_ProcMessage.SendMessage(ecmbCity.BoxHandle, C_ProcMessage.CB_SETITEMHEIGHT, 0, 19)
            C_ProcMessage.SendMessage(ecmbCom.BoxHandle, C_ProcMessage.CB_SETITEMHEIGHT, 0, 19)
            C_ProcMessage.SendMessage(ecmbStreet.BoxHandle, C_ProcMessage.CB_SETITEMHEIGHT, 0, 19)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds form state from settings and can be called repeatedly. The ItemList.Count = 0
    ''' checks fill the static lists only once. The corporate-name check reloads prefectures only
    ''' when the company changed. _dbcl is recreated on every call. Exceptions are rethrown to the
    ''' caller.
    ''' </summary>
    Private Sub initCtrl()
        Try
            ' Both timers are stopped first so that neither fires while settings and data are
            ' being reloaded.
            Me.tmrPowerOff.Stop()
            Me.tmrPeekTime.Stop()
            '電力会社サイトコンボボックス初期化処理
            If Me.ecmbURL.ItemList.Count = 0 Then
                Dim AL As System.Collections.ArrayList = New System.Collections.ArrayList()
                Dim li As ExComboBox.ListData
                li = New ExComboBox.ListData
                li.ItemValue = ""
                li.ItemDisplay = "-電力会社HP--"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = HEPCOURL
                li.ItemDisplay = " 北海道"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = THPCOURL
                li.ItemDisplay = " 東　北"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = TEPCOURL
                li.ItemDisplay = " 東　京"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = CEPCOURL
                li.ItemDisplay = " 中　部"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = RIKUDENURL
                li.ItemDisplay = " 北　陸"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = KEPCOURL
                li.ItemDisplay = " 関　西"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = ENERGIAURL
                li.ItemDisplay = " 中　国"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = YONDENURL
                li.ItemDisplay = " 四　国"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = QDENURL
                li.ItemDisplay = " 九　州"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = ""
                li.ItemDisplay = "-関連WEB----"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = SDGOJPURL
                li.ItemDisplay = " 節電.go.jp"
                AL.Add(li)
                Me.ecmbURL.ItemList = AL
                Me.ecmbURL.SelectedIndex = 0
            End If
            '付帯機能コンボボックス初期化処理
            If Me.ecmbSysConSelect.ItemList.Count = 0 Then
                Dim AL As System.Collections.ArrayList = New System.Collections.ArrayList()
                Dim li As ExComboBox.ListData
                li = New ExComboBox.ListData
                ' ItemValue is a function code, not the list position. Code 5 is listed last,
                ' after 6 and 7, so from the sixth entry on, the index and value differ; for
                ' example, index 5 carries value 6.
                li.ItemValue = 0
                li.ItemDisplay = "-環境設定------"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = 1
                li.ItemDisplay = " ReadMe(Help)"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = 2
                li.ItemDisplay = " ﾃﾞｰﾀﾍﾞｰｽ管理"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = 3
                li.ItemDisplay = " 音声ｱﾗｰﾑ設定"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = 4
                li.ItemDisplay = " 電力需給連動(PL)"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = 6
                li.ItemDisplay = " ﾋﾟｰｸｼﾌﾄ対策(PS)"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = 7
                li.ItemDisplay = " ﾋﾟｰｸﾀｲﾑ連動(PT)"
                AL.Add(li)
                li = New ExComboBox.ListData
                li.ItemValue = 5
                li.ItemDisplay = " 遠隔操作(RC)"
                AL.Add(li)
                Me.ecmbSysConSelect.ItemList = AL
                Me.ecmbSysConSelect.SelectedIndex = 0
                ' Captures the plan active when the list is first built as the default to restore
                ' later. The same check repeats near the end, so it also runs on calls where this
                ' list was already filled.
                If My.Settings.デフォルト電源プランGUID = "" Then
                    My.Settings.デフォルト電源プランGUID = GarvaNex.Common.C_PowerConfig.GetNowGUID
                    My.Settings.Save()
                End If
            End If

            'DB管理クラスの生成
            _dbcl = New GarvaNex.Common.TcDbClassLite
            _dbcl.Password = "YOUR_DB_PASSWORD"
            _dbcl.FileFullPath = DBFILEPATH
            _dbcl.NewConnection("", "", GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)

            'ケン
            Dim chkK As Integer = -1
            Dim curCorpName As String
            curCorpName = C_PowerInfo.GetCorpName(M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID), C_PowerInfo.NameType.NAMEONLY)
            ' The existing prefecture list is kept only when an item is selected and lblCorpName
            ' still shows the configured company. For example, after the setting changes from one
            ' company to another, the label still holds the old name, so the list is reloaded. And
            ' evaluates both conditions, not just the first.
            If Me.ecmbKen.SelectedIndex <> -1 And Me.lblCorpName.Text = curCorpName Then
                chkK = Me.ecmbKen.SelectedIndex
            Else
                'ケンの設定
                If True Then
                    Me.lblCorpName.Text = curCorpName
                    Dim ds As DataSet
                    ' LIKE '%name' matches MK_CORP values that end with the company name. Single
                    ' quotes are doubled so a name containing ' still forms a valid literal.
                    Dim st As String = "SELECT * FROM M_kentab WHERE MK_CORP LIKE '%" & curCorpName.Replace("'", "''") & "'"
                    ds = _dbcl.SelectData(st, GarvaNex.Common.TcDbClassLite.FILETYPE.SDF, GarvaNex.Common.TcDbClassLite.TRN_TYPE.NONE)
                    ' A null DataSet or an empty result shows a DB error and returns early. That
                    ' skips power data, the schedule and all switch images.
                    If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                        Dim ial As System.Collections.ArrayList = New System.Collections.ArrayList()
                        For Each dr As DataRow In ds.Tables(0).Rows
                            Dim li As New ExComboBox.ListData
                            li.ItemDisplay = CStr(dr.Item("MK_KEN")).Trim
                            ' CStr on MK_KEN would throw if the value were DBNull, so a null
                            ' prefecture name lands in the Catch; MK_FILENAME goes through
                            ' Null2Space before Trim.
                            li.ItemValue = C_StringConverter.Null2Space(dr.Item("MK_FILENAME")).Trim
                            ial.Add(li)
                        Next
                        Me.ecmbKen.ItemList = ial
                    Else
                        MessageBox.Show("ＤＢエラー", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                        Return
                    End If
                End If
            End If


            ' _pi is created once and kept; InitPowerCorpData runs on every call to point it at
            ' the configured company.
            If _pi Is Nothing Then
                _pi = New C_PowerInfo
            End If
            Dim cid As C_PowerInfo.PowerCorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
            _pi.InitPowerCorpData(cid)


            ' initScd must follow the connection setup above because it queries through _dbcl.
            initScd()
            initMainInfo()
            Me.lblAlarm.Visible = False
            Me.cbxAutoPowerOff.Checked = My.Settings.自動電源OFF
            ' Auto-update is only offered for a ClickOnce network-deployed install; otherwise it
            ' is unchecked and hidden so the setting cannot be changed.
            If Not System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                Me.cbxAutoUpdate.Checked = False
                Me.cbxAutoUpdate.Visible = False
            Else
                Me.cbxAutoUpdate.Checked = My.Settings.IsAutoUpdate
                Me.cbxAutoUpdate.Visible = True
            End If
            Dim tooltiptext As String = ""
            ' Each switch below follows the same pattern: the setting picks the ON or OFF image
            ' and the matching tooltip text, which is then attached to the button.
            If My.Settings.シャットダウンをスタンバイモードにする Then
                Me.btnHyberOrStandbySW.Image = My.Resources.sby2
                tooltiptext = "Standby Or Hibernate（SH）" & vbCrLf & "各要因によるシャットダウンのモードを、スタンバイ/休止(ハイバーネート)にする、ON/OFFスイッチ" & vbCrLf & "スタンバイモード ON"
            Else
                Me.btnHyberOrStandbySW.Image = My.Resources.kyusi
                tooltiptext = "Standby Or Hibernate（SH）" & vbCrLf & "各要因によるシャットダウンのモードを、スタンバイ/休止(ハイバーネート)にする、ON/OFFスイッチ" & vbCrLf & "休止モード ON"
            End If
            Me.ttpMain.SetToolTip(Me.btnHyberOrStandbySW, tooltiptext)
            If My.Settings.自動電源OFF Then
                Me.btnAutoPowerSW.Image = My.Resources.keitei_ON
                ' cbxAutoPowerOff was already set from the same setting above; this keeps the
                ' check box and the button image in step.
                Me.cbxAutoPowerOff.Checked = True
                tooltiptext = "Auto Power OFF（AP）" & vbCrLf & "計画停電、自動シャットダウン(10分前)の、ON/OFFスイッチ" & vbCrLf & "ON"
            Else
                Me.btnAutoPowerSW.Image = My.Resources.keitei_OFF
                Me.cbxAutoPowerOff.Checked = False
                tooltiptext = "Auto Power OFF（AP）" & vbCrLf & "計画停電、自動シャットダウン(10分前)の、ON/OFFスイッチ" & vbCrLf & "OFF"
            End If
            Me.ttpMain.SetToolTip(Me.btnAutoPowerSW, tooltiptext)

            If My.Settings.IsPowerSync Then
                Me.btnPowerLinkSW.Image = My.Resources.PowerLink_ON1
                tooltiptext = "Power Linkage（PL）" & vbCrLf & "電力連動シャットダウンの、ON/OFFスイッチ" & vbCrLf & "ON"
            Else
                Me.btnPowerLinkSW.Image = My.Resources.PowerLink_OFF
                tooltiptext = "Power Linkage（PL）" & vbCrLf & "電力連動シャットダウンの、ON/OFFスイッチ" & vbCrLf & "OFF"
            End If
            Me.ttpMain.SetToolTip(Me.btnPowerLinkSW, tooltiptext)

            If My.Settings.電源で動作中でもバッテリチェックする Then
                Me.btnPeekShiftSW.Image = My.Resources.PeekShift_ON
                tooltiptext = "Peek Shift（PS）" & vbCrLf & "ピークシフト/バッテリ低下　シャットダウンの、ON/OFFスイッチ" & vbCrLf & "ON"
            Else
                Me.btnPeekShiftSW.Image = My.Resources.PeekShift_OFF
                tooltiptext = "Peek Shift（PS）" & vbCrLf & "ピークシフト/バッテリ低下　シャットダウンの、ON/OFFスイッチ" & vbCrLf & "OFF"
            End If
            Me.ttpMain.SetToolTip(Me.btnPeekShiftSW, tooltiptext)

            If My.Settings.ピークタイム用電源プランで動作する Then
                Me.btnPeekTimeLinkageSW.Image = My.Resources.PeekTime_ON
                tooltiptext = "PeekTime Linkage PowerPlan（PT）" & vbCrLf & "ピークタイム連動、電源プラン使用の、ON/OFFスイッチ" & vbCrLf & "ON"
            Else
                Me.btnPeekTimeLinkageSW.Image = My.Resources.PeekTime_OFF
                tooltiptext = "PeekTime Linkage PowerPlan（PT）" & vbCrLf & "ピークタイム連動、電源プラン使用の、ON/OFFスイッチ" & vbCrLf & "OFF"
            End If
            Me.ttpMain.SetToolTip(Me.btnPeekTimeLinkageSW, tooltiptext)

            If My.Settings.IsRemoteControl Then
                Me.btnRemoteSW.Image = My.Resources.Remote_ON
                tooltiptext = "Remote Control（RC）" & vbCrLf & "遠隔操作シャットダウンの、ON/OFFスイッチ" & vbCrLf & "ON"
            Else
                Me.btnRemoteSW.Image = My.Resources.Remote_OFF
                tooltiptext = "Remote Control（RC）" & vbCrLf & "遠隔操作シャットダウンの、ON/OFFスイッチ" & vbCrLf & "OFF"
            End If
            Me.ttpMain.SetToolTip(Me.btnRemoteSW, tooltiptext)

            Me.cbxDefBrowser.Checked = My.Settings.既定のブラウザを使用する

            ' Repeated here because the earlier check only runs when the function list was empty.
            If My.Settings.デフォルト電源プランGUID = "" Then
                My.Settings.デフォルト電源プランGUID = GarvaNex.Common.C_PowerConfig.GetNowGUID
                My.Settings.Save()
            End If
            ' The label shows the name of the plan active right now, which may differ from the
            ' saved default.
            Me.lblNowPowerPlan.Text = GarvaNex.Common.C_PowerConfig.GetPowerPlanNameByID(GarvaNex.Common.C_PowerConfig.GetNowGUID)

            ' The mail check starts last, after every switch reflects its saved setting.
            StartMailCheck()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Loads the T_SCHEDULE rows for the configured company and the month and day of dtpDay into
    ''' scd_dt. TS_SCDAY is matched as MMdd text, with a single-digit month and day each zero-padded
    ''' to give four characters, and the year plays no part. TS_KANKU uses LIKE without a wildcard,
    ''' so it acts as equality unless the name contains % or _. Exceptions are rethrown.
    ''' </summary>
    Private Sub initScd()
        Try
            Dim scd As String = C_PowerInfo.GetCorpName(M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID), C_PowerInfo.NameType.NAMEONLY)
            Dim ybTimeListSql = "SELECT * FROM T_SCHEDULE WHERE TS_SCDAY ='" & Me.dtpDay.Value.ToString("MMdd") & "' AND TS_KANKU LIKE '" & scd.Replace("'", "''") & "'"
            Dim ds As DataSet
            ds = _dbcl.SelectData(ybTimeListSql, GarvaNex.Common.TcDbClassLite.FILETYPE.SDF, GarvaNex.Common.TcDbClassLite.TRN_TYPE.NONE)
            ' A result with zero rows is still stored, so scd_dt becomes an empty table for a day
            ' with no schedule. Only a null DataSet shows the error.
            If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count >= 0 Then
                scd_dt = ds.Tables(0)
            Else
                MessageBox.Show("ＤＢエラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Return
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
