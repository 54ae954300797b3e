' Startup, shutdown and selection handlers of the main form. On load it shows a splash, prepares
' logging and window limits, titles the form by deployment type and starts four BackgroundWorkers,
' plus an update-check worker for an auto-updating ClickOnce install; the ClickOnce events then
' retry failed checks, show download progress, apply an update and restart the application.
' Closing hides the tray icon, closes the visual form and puts back the default power plan. A
' countdown timer warns before switching power off, and the prefecture and city combos query
' M_ADDRESS in SQL CE, each filling the next combo in the chain.
Imports System.Threading
Imports System.Text.RegularExpressions
Imports GarvaNex
Imports GarvaNex.Common
Imports GarvaNex.Common.C_StringConverter
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "アップデート関係"

#Region "クリックワンス"

#Region "アップデート確認せずに更新作業開始"
    ''' <summary>
    ''' アップデート確認せずに更新作業開始
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BeginUpdate()
        ' ADLaunchAppUpdate is the WithEvents field that the Handles clauses below are bound to,
        ' so storing the current deployment here is what routes UpdateCompleted to
        ' ADLaunchAppUpdate_UpdateCompleted.
        ADLaunchAppUpdate = System.Deployment.Application.ApplicationDeployment.CurrentDeployment
        ' Runs asynchronously; success, failure or cancellation arrives later in
        ' ADLaunchAppUpdate_UpdateCompleted.
        ADLaunchAppUpdate.UpdateAsync() 'アプリを終了し更新作業の開始
    End Sub
#End Region

#Region "更新チェック"
    ''' <summary>
    ''' 更新チェック
    ''' </summary>
    ''' <param name="sender">演算子</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks>クリックワンスインストールの場合バージョンアップのチェック用 BACKGROUNDWORKERの代用</remarks>
    Public Sub ADUpdateAsync_CheckForUpdateCompleted(sender As Object, e As System.Deployment.Application.CheckForUpdateCompletedEventArgs) Handles ADLaunchAppUpdate.CheckForUpdateCompleted
        ' Result of a CheckForUpdateAsync call. A failed check is re-issued, so repeated failures
        ' loop back into this same handler through the event until the retry counter passes 30.
        ' Any exception is swallowed so a failed check never reaches the user as an error.
        Try
            If Not e.Error Is Nothing Then
                ' updateRetryCount is incremented only on a retry. Starting from 0, retries happen
                ' at counts 0 through 30, that is 31 times, and the next error, at count 31, shows
                ' the retry-out text and stops.
                If updateRetryCount > 30 Then
                    tspLblMessage.Text = "更新ファイル確認(リトライアウト)"
                Else
                    tspLblMessage.Text = "更新ファイル確認(リトライ中)"
                    ' Waits one second on the thread running this handler before asking again.
                    Threading.Thread.Sleep(1 * 1000)
                    updateRetryCount += 1
                    ' The field is reassigned before the new check, so the answer comes back to
                    ' this handler and either retries again or proceeds.
                    ADLaunchAppUpdate = System.Deployment.Application.ApplicationDeployment.CurrentDeployment
                    ADLaunchAppUpdate.CheckForUpdateAsync()
                End If
                Exit Sub
            End If

            ' The exits must come before UpdateAvailable is read, because the completed-event
            ' arguments rethrow the stored error, or raise on cancellation, when their result
            ' properties are read.
            If e.Cancelled = True Then
                Exit Sub
            End If

            ' When no newer version exists nothing is shown and the running version stays in use.
            If e.UpdateAvailable Then
                BeginUpdate()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 更新チェック
    ''' </summary>
    ''' <param name="sender">演算子</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks>クリックワンスインストールの場合バージョンアップのチェック用 BACKGROUNDWORKERの代用</remarks>
    Public Sub ADLaunchAppUpdate_CheckForUpdateProgressChanged(sender As Object, e As System.Deployment.Application.DeploymentProgressChangedEventArgs) Handles ADLaunchAppUpdate.CheckForUpdateProgressChanged
        Try
            ' Both counts must be positive so nothing is shown before the first bytes or while the
            ' total is still unknown.
            If ((e.BytesCompleted > 0) AndAlso (e.BytesTotal > 0)) Then
                ' Bytes are divided as Double, so fractions survive: 512000 of 1024000 bytes at
                ' 50% gives "500 / 1,000KB ダウンロード - 50% 完了". The "###" format prints nothing for
                ' 0%.
                Dim msg As String = String.Concat(((e.BytesCompleted / 1024)).ToString("#,##0.##"), " / ", ((e.BytesTotal / 1024)).ToString("#,##0.##"), "KB ダウンロード - ", e.ProgressPercentage.ToString("###"), "% 完了")
                tspLblMessage.Text = msg
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' 更新完了
    ''' </summary>
    ''' <param name="sender">演算子</param>
    ''' <param name="e">イベントデータ</param>
    ''' <remarks></remarks>
    Public Sub ADLaunchAppUpdate_UpdateCompleted(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs) Handles ADLaunchAppUpdate.UpdateCompleted
        ' A failed update leaves the old version running and asks the user to restart by hand; a
        ' cancelled one is ignored silently.
        If e.Error IsNot Nothing Then
            tspLblMessage.Text = "自動アップデート失敗(手動で再起動してください)"
            Exit Sub
        End If

        If e.Cancelled = True Then
            Exit Sub
        End If

        '更新完了-再起動開始
        Application.Restart()
    End Sub

#End Region
#End Region

#End Region

#Region "フォームイベント"
#Region "フォーム終了"
    ''' <summary>
    ''' Shutdown steps run in order: tray icon hidden, the visual form closed and disposed, then the
    ''' power plan restored. An exception in any step skips the rest but is swallowed, so closing
    ''' still proceeds.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, _
     ByVal e As System.Windows.Forms.FormClosingEventArgs) _
     Handles Me.FormClosing
        Try
            nfiKeitei.Visible = False   ' Mono: a tray icon left shown at exit crashes its finalizer
            If _PowerVisualForm IsNot Nothing Then
                _PowerVisualForm.Close()
                _PowerVisualForm.Dispose()
            End If

            '20150829 同じならばメッセージを表示せず処理を行う
            If GarvaNex.Common.C_PowerConfig.GetNowGUID = My.Settings.デフォルト電源プランGUID Then
            Else
                ' Reached only when the active plan differs from the saved default GUID; when they
                ' already match, no message is shown and nothing is logged.
                ChangePowerPlan(My.Settings.デフォルト電源プランGUID, "電源管理解放。電源プランをデフォルト用に戻しました。")
                KTWriteLog(_Log, "デフォルトプラン切戻")
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region
#End Region

#Region "アプリコマンド"

#Region "画面設定"
    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Dim pnt As Point
            ' A refused splash ends the message loop before anything else is set up, including the
            ' log, so none of the later fields exist on this path.
            If OpenSplash() = False Then
                nfiKeitei.Visible = False   ' Mono: a tray icon left shown at exit hangs the process in its finalizer
                Application.ExitThread()
                Exit Sub
            End If

            ' Logging is created only after the splash succeeds; IsEventUse is turned off on this
            ' manager.
            _Log = New GarvaNex.common.TcLogManager.TcLogManager
            _Log.IsEventUse = False
            '初期設定
            pnt = New Point
            pnt.X = My.Computer.Screen.WorkingArea.X
            pnt.Y = My.Computer.Screen.WorkingArea.Y
            mygroup = My.Settings.myグループ
            ' Width is locked to the designer width, and height may range from MAINWINDOW_H_MIN up
            ' to the designer height, so the form can only be resized vertically.
            Me.MaximumSize = New Size(Me.Width, Me.Height)
            Me.MinimumSize = New Size(Me.Width, MAINWINDOW_H_MIN)
            rdoList.Checked = True
            IsAutoSave = False
            tspLblBattery.Visible = False
            tspProgress.Visible = False
            _InfomationForm = Nothing   '情報登録画面
            'タイトル設定
            If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                ' The four-part ClickOnce deployment version is shown here, while the
                ' non-ClickOnce title below uses the assembly version instead.
                Me.Text = My.Application.Info.ProductName & " Version(" & System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString(4) & ") ClickOnce版"
                'アップデート設定
                If My.Settings.IsAutoUpdate = True Then
                    'クリックワンスアップデート用
                    bwtAuditUpdate.WorkerSupportsCancellation = True
                    bwtAuditUpdate.WorkerReportsProgress = True
                    ' The update-check worker starts only for a ClickOnce install with the
                    ' auto-update setting on; plain installs never check.
                    bwtAuditUpdate.RunWorkerAsync()
                End If
            Else
                Me.Text = My.Application.Info.ProductName & " Version(" & My.Application.Info.Version.ToString(4) & ") 通常版"
            End If

            'メイン画面のサイズ設定
            Me.Height = My.Settings.メイン画面高さ
            ' The saved height decides the label of the size toggle: anything taller than the
            ' minimum offers "縮小", the minimum itself offers "標準".
            If Me.Height > MAINWINDOW_H_MIN Then
                btnSize.Text = "縮小"
            Else
                btnSize.Text = "標準"
            End If

            ' Box styles and controls are initialised before DispInitial fills the prefecture
            ' level, the first box of the prefecture, city and area chain.
            InitBoxStyle()
            initCtrl()          '画面項目初期化
            DispInitial(sender, e, E_BOXNAME.都県)

            ' Each worker gets cancellation and progress support before it is started; CancelAsync
            ' and ReportProgress raise exceptions on a worker without them, and the
            ' system-settings handler later cancels bwtSilent1sec.
            Me.bwtAudit.WorkerSupportsCancellation = True
            Me.bwtAudit.WorkerReportsProgress = True
            Me.bwtAudit.RunWorkerAsync() '監視処理開始

            bwtAudit5min.WorkerSupportsCancellation = True
            bwtAudit5min.WorkerReportsProgress = True
            bwtAudit5min.RunWorkerAsync() '5分間毎監視処理開始

            bwtAudit1Min.WorkerSupportsCancellation = True
            bwtAudit1Min.WorkerReportsProgress = True
            bwtAudit1Min.RunWorkerAsync()    '20150820

            bwtSilent1sec.WorkerSupportsCancellation = True
            bwtSilent1sec.WorkerReportsProgress = True
            bwtSilent1sec.RunWorkerAsync()


        Catch ex As Exception
            ' Any startup failure is reported but the form stays open with whatever was set up
            ' before the exception.
            MessageBox.Show("システムエラー" & vbNewLine & ex.Message, "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub
#End Region


#Region "計画停電シャットダウン用タイマー"
    Private Sub tmrPowerOff_Tick(sender As Object, e As System.EventArgs) Handles tmrPowerOff.Tick
        Dim hour As Long
        Dim min As Long
        Dim sec As Long
        Try
            ' ctsec counts down one per tick and is read as seconds everywhere below; it keeps
            ' going below zero, which the label calls snooze mode.
            ctsec -= 1 ' ctsec - 1

            tspLblMessage.ForeColor = Color.Red
            If ctsec < 0 Then
                tspLblMessage.Text = "スヌーズモード　"
            Else
                tspLblMessage.Text = "自動シャットダウンまで　"
            End If
            ' Integer division splits the seconds: 3725 gives 1 hour, 2 minutes, 5 seconds, shown
            ' as "01時間02分05秒". For negative values the parts come out negative, for example -61
            ' gives "00時間-01分-01秒".
            hour = ctsec \ 3600
            min = (ctsec - (hour * 3600)) \ 60
            sec = ctsec - (hour * 3600) - (min * 60)
            tspLblCountDown.ForeColor = Color.Red
            tspLblCountDown.Text = hour.ToString("00") & "時間" & min.ToString("00") & "分" & sec.ToString("00") & "秒"
            tspLblCountDown.Visible = True

            Select Case ctsec
                ' At zero and below, only multiples of 60 (0, -60, -120 …) act, so a pending
                ' request is rechecked once a minute instead of every tick.
                Case Is <= 0
                    '60秒ごとに解除要求確認
                    If ctsec Mod 60 = 0 Then
                        ' While _dfm exists the power-off is skipped for this minute; the timer
                        ' restarts below and the check comes back 60 ticks later.
                        If _dfm IsNot Nothing Then
                            Exit Select
                        End If
                        ' An open _dlpd dialog is closed and cleared before switching power off.
                        If _dlpd IsNot Nothing Then
                            _dlpd.ExClose()
                            _dlpd = Nothing
                        End If

                        tmrPowerOff.Stop()
                        KTWriteLog(_Log, "計画停電シャットダウン(" & ctsec & ")")
                        AutoPowerOffSwitch(E_POWERSWITCH.POFF, POFF_CAUSE.OVERTIME)
                    End If
                ' Warnings fire at whole minutes from five down to one; ctsec / 60 is a Double, so
                ' 300 prints as "5".
                Case 300, 240, 180, 120, 60  '5分
                    lblAlarm.Text = "あと" & (ctsec / 60).ToString & "分で電源オフです"
                    lblAlarm.Visible = True
                    '元に戻す
                    If Not (Me.WindowState = FormWindowState.Normal) _
                        Or (Me.Focused = False) Then
                        ' Minimising and then restoring brings the form forward when it is not in
                        ' Normal state or lacks focus, so the warning label gets seen.
                        Me.WindowState = FormWindowState.Minimized
                        Me.WindowState = FormWindowState.Normal
                    End If
                    ComSubVoice("計画停電前、シャットダウンまで、あと　" & (ctsec / 60).ToString & "分", False)
            End Select


            ' Runs after every branch of the Select, so the countdown keeps ticking until an
            ' exception stops it.
            tmrPowerOff.Start()

        Catch ex As Exception
            ' Any exception stops the countdown for good; nothing in this handler restarts it.
            tmrPowerOff.Stop()
            Exit Sub
        End Try
    End Sub
#End Region
#End Region

#Region "コントロールイベント"
    ''' <summary>
    ''' A list line is split on single spaces; empty tokens from doubled spaces mark missing parts.
    ''' The last token is com, the one before it KEN and, with more than four tokens, the one before
    ''' that city. The search text is rebuilt with full-width spaces in place of the gaps, then the
    ''' search runs.
    ''' </summary>
    Private Sub lbxList_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lbxList.SelectedIndexChanged
        Dim KEN As String = ""
        Dim lwString() As String
        Dim city As String
        Dim com As String = ""

        city = ""
        ' Split happens before the selection check, but the tokens are used only when an item is
        ' selected.
        lwString = Me.lbxList.Text.Split(" ")

        Try
            If Me.lbxList.SelectedIndex <> -1 Then
                ' A line with fewer than two tokens makes these indexes invalid; the exception
                ' lands in the error box.
                KEN = lwString(lwString.Length - 2)
                com = lwString(lwString.Length - 1)
                If lwString.Length > 4 Then
                    city = lwString(lwString.Length - 3)
                    If lwString.Length >= 6 Then
                        If lwString(1) = "" Then
                            If lwString.Length = 6 Then     '大字通称なし
                                txtSrchWord.Text = lwString(0) & "　" _
                                    & lwString(2) & Space(1) _
                                    & lwString(3) & Space(1) _
                                    & KEN & Space(1) _
                                    & com
                            Else
                                txtSrchWord.Text = lwString(0) & "　" _
                                    & lwString(2) & Space(1) _
                                    & lwString(3) & Space(1) _
                                    & city & Space(1) _
                                    & KEN & Space(1) _
                                    & com
                            End If
                        ElseIf lwString(2) = "" Then   '市区郡なし
                            If lwString.Length = 6 Then     '大字通称なし
                                txtSrchWord.Text = lwString(0) & Space(1) _
                                                                 & lwString(1) & "　" _
                                                                 & lwString(3) & Space(1) _
                                                                 & KEN & Space(1) _
                                                                 & com
                            Else
                                txtSrchWord.Text = lwString(0) & Space(1) _
                                                                 & lwString(1) & "　" _
                                                                 & lwString(3) & Space(1) _
                                                                 & city & Space(1) _
                                                                 & KEN & Space(1) _
                                                                 & com
                            End If

                        End If
                        '大字通称なし
                        If lwString(1) = "" And lwString(4) = "" Then
                            If lwString.Length = 8 Then      '大字通称なし
                                txtSrchWord.Text = lwString(0) & "　" _
                                                                 & lwString(2) & Space(1) _
                                                                 & lwString(3) & "　" _
                                                                 & lwString(5) & Space(1) _
                                                                 & KEN & Space(1) _
                                                                 & com
                            Else
                                txtSrchWord.Text = lwString(0) & "　" _
                                                                 & lwString(2) & Space(1) _
                                                                 & lwString(3) & "　" _
                                                                 & lwString(5) & Space(1) _
                                                                 & city & Space(1) _
                                                                 & KEN & Space(1) _
                                                                 & com
                            End If
                        End If
                    Else '数字なし
                        ' Five tokens "A B C D E" are rebuilt unchanged as lw0, lw1, city, KEN,
                        ' com.
                        txtSrchWord.Text = lwString(0) & Space(1) & lwString(1) & Space(1) & city & Space(1) & KEN & Space(1) & com
                    End If
                Else
                    '数字なし
                    txtSrchWord.Text = lwString(0) & Space(1) & lwString(1) & Space(1) & KEN & Space(1) & com
                End If
                ' Fires the search button's Click handler with the rebuilt text, so choosing a
                ' list line searches at once.
                btnSrch.PerformClick()
            End If
        Catch ex As Exception
            MessageBox.Show("エラー" & vbNewLine & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub


#Region "ブラウザ呼び出し"
    ''' <summary>
    ''' An empty selected value does nothing. A missing value makes ToString throw, and the catch
    ''' exits quietly, so no message appears in either case.
    ''' </summary>
    Private Sub ecmbURL_ExSelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ecmbURL.ExSelectionChangeCommitted
        Dim psi As System.Diagnostics.ProcessStartInfo
        Dim _Browse As F_Brows
        Dim pnt As Point
        Dim pc As System.Diagnostics.Process
        Try
            If ecmbURL.SelectedValue.ToString = "" Then
                Exit Sub
            End If

            If cbxDefBrowser.Checked = True Then
                ' The URL itself is the file name to start, leaving the shell to open it with its
                ' registered default browser.
                psi = New System.Diagnostics.ProcessStartInfo(CStr(ecmbURL.SelectedValue))
                psi.CreateNoWindow = True
                psi.WindowStyle = ProcessWindowStyle.Normal
                pc = New System.Diagnostics.Process()
                pc.StartInfo = psi
                pc.Start()
            Else
                _Browse = New F_Brows
                _Browse.URL = ecmbURL.SelectedValue.ToString
                pnt = New Point
                ' The in-app browser opens just to the right of the main window, top edges
                ' aligned, and is owned by it.
                pnt.X = Me.Location.X + Me.Width
                pnt.Y = Me.Location.Y
                _Browse.Location = pnt
                _Browse.Show(Me)
            End If

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub

    ' 電力会社HPの右クリックメニュー: the selected site in the default browser, as with 既定のブラウザ ticked
    Private Sub tsmURLDefaultBrowser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmURLDefaultBrowser.Click
        ' The user's tick is saved and restored, so the menu forces the default-browser branch of
        ' the shared handler for this one call without changing the checkbox setting.
        Dim ticked As Boolean = cbxDefBrowser.Checked
        cbxDefBrowser.Checked = True
        ecmbURL_ExSelectionChangeCommitted(sender, e)
        cbxDefBrowser.Checked = ticked
    End Sub
#End Region

#Region "システム設定呼び出し"
    Private Sub ecmbSysConSelect_ExSelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ecmbSysConSelect.ExSelectionChangeCommitted
        Dim _dpm As DL_PowerManage
        Try
            ' CInt of the selected value picks the action: 1 to 6 reuse the matching button
            ' handlers, 7 opens the peak-time dialog, and any other value does nothing.
            Select Case CInt(ecmbSysConSelect.SelectedValue)
                Case 1
                    Me.btnReadme_Click(sender, e)
                Case 2
                    Me.btnDBManage_Click(sender, e)
                    'データベース接続設定
                Case 3
                    Me.btnSoundConfig_Click(sender, e)
                    '効果音 On/Off設定
                Case 4
                    Me.btnPowerSync_Click(sender, e)
                    '電力管理開始用プログラム
                Case 5
                    Me.btnRemoteConfig_Click(sender, e)
                    '遠隔停止点灯設定
                Case 6
                    Me.btnPeekShift_Click(sender, e)
                    'ピークシフトモード設定
                Case 7
                    'ピークタイム連動設定
                    _dpm = New DL_PowerManage
                    _dpm.StartPosition = FormStartPosition.CenterParent
                    _dpm.PowerInfo = _pi
                    ' The dialog works on the shared _pi object and is shown modally; the button
                    ' updates below happen only when it closes with OK.
                    _dpm.ShowDialog(Me)
                    If _dpm.DialogResult = System.Windows.Forms.DialogResult.OK Then
                        Dim _afm As F_AutoCloseMessage  '自動消滅メッセージ
                        _afm = New F_AutoCloseMessage
                        _afm.lblMessage.Text = "保存しました"
                        _afm.Show(Me)

                        '20150818
                        If My.Settings.電源で動作中でもバッテリチェックする Then
                            ' With battery checking on even while on mains, peak shift is enabled
                            ' and peak-time linkage disabled; otherwise linkage follows the
                            ' peak-time plan setting.
                            SetButtonStatus(btnPeekShiftSW, True, "")
                            SetButtonStatus(btnPeekTimeLinkageSW, False, "")
                        Else
                            SetButtonStatus(btnPeekShiftSW, False, "")
                            SetButtonStatus(btnPeekTimeLinkageSW, My.Settings.ピークタイム用電源プランで動作する, "")
                            ' The peak-time plan is started only when that setting is on and a
                            ' different plan is active; in every other case the peak-time timer is
                            ' stopped.
                            If My.Settings.ピークタイム用電源プランで動作する And Not My.Settings.電源プランGUID = GarvaNex.Common.C_PowerConfig.GetNowGUID Then
                                StartPeekTimePlan()
                            Else
                                tmrPeekTime.Stop()
                            End If
                        End If
                        'ボタンの状態を更新

                        '20150811 パワーモード制御スレッドの開始・終了
                        If My.Settings.マウス無操作時間 = 0 Then       '20150811
                            ' An idle time of 0 cancels the silent worker; CancelAsync only
                            ' requests the stop, which takes effect when the worker checks for it.
                            If bwtSilent1sec.IsBusy Then
                                bwtSilent1sec.CancelAsync()
                            End If
                        Else
                            ' RunWorkerAsync on a busy worker raises an exception, so a new run
                            ' starts only when the previous one has finished.
                            If bwtSilent1sec.IsBusy Then
                            Else
                                bwtSilent1sec.WorkerReportsProgress = True
                                bwtSilent1sec.WorkerSupportsCancellation = True
                                bwtSilent1sec.RunWorkerAsync()
                            End If
                        End If
                    End If
                    ' Runs even when the dialog was cancelled, so linkage stays disabled whenever
                    ' the peak-time plan setting is off.
                    If Not My.Settings.ピークタイム用電源プランで動作する Then
                        SetButtonStatus(btnPeekTimeLinkageSW, False, "")
                    End If
            End Select
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "都県リスト選択"
    Private Sub ecmbKen_ExSelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ecmbKen.ExSelectionChangeCommitted
        Try

            Dim _ldl As TcUserControl.ExComboBox.ListData
            Dim _Ken As String
            Dim _sql As String
            Dim _ds As DataSet
            Dim _ldll As ArrayList
            Dim _dr As DataRow
            ' An empty converted name means the chosen prefecture has no data sheet, and nothing
            ' is queried.
            _Ken = ConvertTabName(ecmbKen.SelectedText)
            If _Ken = "" Then
                MessageBox.Show("データシートが不正です", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            _dbcl.NewConnection("", "", TcDbClassLite.FILETYPE.SQLCE)
            ' Single quotes are doubled so the name fits inside the SQL literal. LIKE without
            ' wildcards here matches the whole name, and GROUP BY returns each city and group pair
            ' once.
            _sql = "SELECT MA_CITY,MA_GRP FROM M_ADDRESS WHERE MA_NAME LIKE '" & _Ken.Replace("'", "''") & "' " _
                & "AND MA_GRP IS NOT NULL group by MA_CITY,MA_GRP ORDER BY MA_CITY,MA_GRP"
            _ds = _dbcl.SelectData(_sql, TcDbClassLite.FILETYPE.SQLCE, TcDbClassLite.TRN_TYPE.NONE)
            ' No DataSet and zero rows get the same warning, and the city combo keeps its previous
            ' list.
            If _ds Is Nothing OrElse _ds.Tables(0).Rows.Count <= 0 Then
                MessageBox.Show("データがない(緩和対象)か不正です", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            _ldll = New ArrayList                               'データ
            For Each _dr In _ds.Tables(0).Rows
                If Null2Space(_dr("MA_CITY")) = "" Then
                    Continue For
                End If
                _ldl = New TcUserControl.ExComboBox.ListData
                ' Display is "MA_CITY MA_GRP"; the city handler splits this text back apart, so
                ' the two formats must stay in step.
                _ldl.ItemDisplay = Null2Space(_dr("MA_CITY")) & " " & Null2Space(_dr("MA_GRP"))
                _ldl.ItemValue = Null2Space(_dr("MA_GRP"))
                _ldll.Add(_ldl)
            Next
            ecmbCity.ItemList = _ldll
            ' The city level is refreshed after the new list is in place.
            DispInitial(sender, e, E_BOXNAME.市区郡)

        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbNewLine & ex.Message, "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
#End Region

#Region "市区郡リスト選択時"
    '2014/05/06 追加
    Private Sub ecmbCity_ExSelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ecmbCity.ExSelectionChangeCommitted
        Try
            Dim _ldl As TcUserControl.ExComboBox.ListData
            Dim _Ken As String
            Dim _sql As String
            Dim _ds As DataSet
            Dim _ldll As ArrayList
            Dim _dr As DataRow
            Dim _city As String

            ' The prefecture is read again from its combo, so this handler depends on that combo's
            ' current selection.
            _Ken = ConvertTabName(ecmbKen.SelectedText)
            If _Ken = "" Then
                MessageBox.Show("データシートが不正です", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            _dbcl.NewConnection("", "", TcDbClassLite.FILETYPE.SQLCE)
            _city = ""
            ' The city display is "MA_CITY MA_GRP". When it splits into more than two tokens, the
            ' city is matched by the first token as a prefix and the token before the group as a
            ' suffix. Otherwise the first token must match the whole MA_CITY.
            If ecmbCity.SelectedText.Split(" ").Length > 2 Then
                ' "X Y G" splits into three tokens, giving MA_CITY LIKE 'X%' AND MA_CITY LIKE
                ' '%Y'; "X G" gives MA_CITY LIKE 'X'.
                _city = "MA_CITY LIKE '" & ecmbCity.SelectedText.Split(" ")(0).Replace("'", "''") & "%' AND MA_CITY LIKE '%" & ecmbCity.SelectedText.Split(" ")(ecmbCity.SelectedText.Split(" ").Length - 2).Replace("'", "''") & "'"
            Else
                _city = "MA_CITY LIKE '" & ecmbCity.SelectedText.Split(" ")(0).Replace("'", "''") & "'"
            End If


            ' The group filter uses the combo value, which the prefecture handler set to MA_GRP
            ' alone, so the group is matched exactly while the city uses the split text above.
            _sql = "SELECT MA_COM, MA_GRP, MA_SUBG " _
                & "FROM M_ADDRESS " _
                & "WHERE MA_NAME LIKE '" & _Ken.Replace("'", "''") & "' " _
                & "AND " & _city & " " _
                & "AND MA_GRP LIKE '" & Replace(CStr(ecmbCity.SelectedValue), "'", "''") & "' " _
                & "GROUP BY MA_COM, MA_GRP, MA_SUBG " _
                & "ORDER BY MA_COM, MA_GRP, MA_SUBG"
            _ds = _dbcl.SelectData(_sql, TcDbClassLite.FILETYPE.SQLCE, TcDbClassLite.TRN_TYPE.NONE)
            If _ds Is Nothing OrElse _ds.Tables(0).Rows.Count <= 0 Then
                MessageBox.Show("データがない(緩和対象)か不正です", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            _ldll = New ArrayList                               'データ
            For Each _dr In _ds.Tables(0).Rows
                ' Rows lacking a company or a group are dropped; a missing sub-group is kept and
                ' shows as an empty suffix.
                If Null2Space(_dr("MA_COM")) = "" Or Null2Space(_dr("MA_GRP")) = "" Then Continue For
                _ldl = New TcUserControl.ExComboBox.ListData
                _ldl.ItemDisplay = Null2Space(_dr("MA_COM")).Trim & " " & Null2Space(_dr("MA_SUBG")).Trim
                _ldl.ItemValue = Null2Space(_dr("MA_SUBG")).Trim
                _ldll.Add(_ldl)
            Next
            ' Filling the area combo and resetting its level completes the prefecture, city and
            ' area chain.
            ecmbCom.ItemList = _ldll
            DispInitial(sender, e, E_BOXNAME.大字通称)
        Catch ex As Exception
            MessageBox.Show("エラー" & vbNewLine & ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End Try
    End Sub
#End Region
#End Region


End Class
