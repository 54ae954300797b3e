Imports System.IO
Imports GarvaNex.Common


Imports DRADETEC
Imports DRADETEC.Reader
Imports DRADETEC.Reader.Header
Imports DRADETEC.Net
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "フィールド"



#End Region

    Private Sub SetInfomationMessage()
        Try
            Dim tcid = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
            Dim pi = _pi.PowerInfo(tcid)

            If pi.MaxValueT > 0 Then
                _InfomationForm.Text = "明日 でんき予報【" & C_PowerInfo.GetCorpName(tcid, C_PowerInfo.NameType.LONGNAME) & "】" &
                    "(" & _pi.PowerInfo(tcid).YohoDayT & " " & _pi.PowerInfo(tcid).YohoTimeT & ")時点"
                _InfomationForm.lblExpectation.Text = _pi.PowerInfo(tcid).ExpectValueT.ToString("#,##0")
                _InfomationForm.lblMaximum.Text = _pi.PowerInfo(tcid).MaxValueT.ToString("#,##0")
                _InfomationForm.lblUsageRate.Text = (_pi.PowerInfo(tcid).ExpectValueT / _pi.PowerInfo(tcid).MaxValueT * 100).ToString("#0") & "%"
                If _pi.PowerInfo(tcid).MaxKeepTimeZoneT.Length <= 2 AndAlso IsNumeric(_pi.PowerInfo(tcid).MaxKeepTimeZoneT) Then
                    _InfomationForm.lblPeekKeepTime.Text = "(" & pi.MaxKeepTimeZoneT & "時台)"
                Else
                    _InfomationForm.lblPeekKeepTime.Text = "(" & _pi.PowerInfo(tcid).MaxKeepTimeZoneT & ")"
                End If

                If _pi.PowerInfo(tcid).TimeZoneT.Length <= 2 AndAlso IsNumeric(_pi.PowerInfo(tcid).TimeZoneT) Then
                    _InfomationForm.lblPeekTime.Text = "(" & pi.TimeZoneT & "時台)"
                Else
                    _InfomationForm.lblPeekTime.Text = "(" & _pi.PowerInfo(tcid).TimeZoneT & ")"
                End If

            Else
                _InfomationForm.Text = "本日 でんき予報【" & C_PowerInfo.GetCorpName(tcid, C_PowerInfo.NameType.LONGNAME) & "】" &
                                "(" & _pi.PowerInfo(tcid).YohoDay & " " & _pi.PowerInfo(tcid).YohoTime & ")時点"
                _InfomationForm.lblExpectation.Text = _pi.PowerInfo(tcid).ExpectValue.ToString("#,##0")
                _InfomationForm.lblMaximum.Text = _pi.PowerInfo(tcid).MaxValue.ToString("#,##0")
                _InfomationForm.lblUsageRate.Text = (_pi.PowerInfo(tcid).ExpectValue / _pi.PowerInfo(tcid).MaxValue * 100).ToString("#0") & "%"
                If _pi.PowerInfo(tcid).MaxKeepTimeZone.Length <= 2 AndAlso IsNumeric(_pi.PowerInfo(tcid).MaxKeepTimeZone) Then
                    _InfomationForm.lblPeekKeepTime.Text = "(" & pi.MaxKeepTimeZone & "時台)"
                Else
                    _InfomationForm.lblPeekKeepTime.Text = "(" & _pi.PowerInfo(tcid).MaxKeepTimeZone & ")"
                End If

                If _pi.PowerInfo(tcid).TimeZone.Length <= 2 AndAlso IsNumeric(_pi.PowerInfo(tcid).TimeZone) Then
                    _InfomationForm.lblPeekTime.Text = "(" & pi.TimeZone & "時台)"
                Else
                    _InfomationForm.lblPeekTime.Text = "(" & _pi.PowerInfo(tcid).TimeZone & ")"
                End If
            End If

            _InfomationForm.txtJP.Text = _pi.PowerInfo(tcid).Message_J
            _InfomationForm.txtENG.Text = _pi.PowerInfo(tcid).Message_E
            Select Case CInt(_pi.PowerInfo(tcid).Message_J.Trim.Substring(0, 1))
                Case 1
                    _InfomationForm.txtJP.BackColor = Color.FromArgb(MESSAGE_C1(0), MESSAGE_C1(1), MESSAGE_C1(2))
                    _InfomationForm.txtENG.BackColor = Color.FromArgb(MESSAGE_C1(0), MESSAGE_C1(1), MESSAGE_C1(2))
                    _InfomationForm.lblUsageRate.ForeColor = Color.FromArgb(MESSAGE_C1(0), MESSAGE_C1(1), MESSAGE_C1(2))
                Case 2
                    _InfomationForm.txtJP.BackColor = Color.FromArgb(MESSAGE_C2(0), MESSAGE_C2(1), MESSAGE_C2(2))
                    _InfomationForm.txtENG.BackColor = Color.FromArgb(MESSAGE_C2(0), MESSAGE_C2(1), MESSAGE_C2(2))
                    _InfomationForm.lblUsageRate.ForeColor = Color.FromArgb(MESSAGE_C2(0), MESSAGE_C2(1), MESSAGE_C2(2))
                Case 3
                    _InfomationForm.txtJP.BackColor = Color.FromArgb(MESSAGE_C3(0), MESSAGE_C3(1), MESSAGE_C3(2))
                    _InfomationForm.txtENG.BackColor = Color.FromArgb(MESSAGE_C3(0), MESSAGE_C3(1), MESSAGE_C3(2))
                    _InfomationForm.lblUsageRate.ForeColor = Color.FromArgb(MESSAGE_C3(0), MESSAGE_C3(1), MESSAGE_C3(2))
                Case 4
                    _InfomationForm.txtJP.BackColor = Color.FromArgb(MESSAGE_C4(0), MESSAGE_C4(1), MESSAGE_C4(2))
                    _InfomationForm.txtENG.BackColor = Color.FromArgb(MESSAGE_C4(0), MESSAGE_C4(1), MESSAGE_C4(2))
                    _InfomationForm.lblUsageRate.ForeColor = Color.FromArgb(MESSAGE_C4(0), MESSAGE_C4(1), MESSAGE_C4(2))
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetButtonStatus(ByVal btnSW As Button, ByVal sts As Boolean, Optional ByVal txt As String = "")
        If sts Then
            btnSW.BackColor = Color.PaleGreen
            btnSW.FlatAppearance.BorderSize = 2
        Else
            btnSW.BackColor = Color.Pink
            btnSW.FlatAppearance.BorderSize = 1
        End If
        If txt <> "" Then
            btnSW.Text = txt
        End If
    End Sub

    ''' <summary>
    ''' Main supervisor loop, run on a worker thread. Once a second it sends requests through
    ''' ReportProgress, and bwtAudit_ProgressChanged carries them out on the UI thread. The requests
    ''' are: restart the schedule countdown, start the mail thread, or refresh the power-plan
    ''' display. Setting _dfm and _dlpd to Nothing first means the countdown condition already holds
    ''' on the first tick.
    ''' </summary>
    Private Sub bwtAudit_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwtAudit.DoWork
        Try
            Dim INTERVAL As Integer = 1000
            Dim oldsec As Integer = 1

            _dfm = Nothing
            _dlpd = Nothing

            _StartOfBatteryModeTime = Now

            While True
                System.Threading.Thread.Sleep(INTERVAL)
                ' Cancellation is checked only after each one-second sleep, so after CancelAsync
                ' the loop can run for up to another second before it ends.
                If bwtAudit.CancellationPending Then
                    e.Cancel = True
                    Exit While
                End If

                ' A countdown is requested only while tmrPowerOff is stopped and both _dfm and
                ' _dlpd are Nothing. While any of these holds, SetTimer is not called from here.
                If Not tmrPowerOff.Enabled And _dfm Is Nothing And _dlpd Is Nothing Then
                    actionMode = E_ACTIONMODE.SCHDULECOUNTDOWN
                    bwtAudit.ReportProgress(10, actionMode)
                End If

                ' While remote control is on, a mail worker that is not running is started again
                ' within a second. This covers a bwtMail that has ended, for example after an
                ' exception or a failed body read.
                If Not bwtMail.IsBusy AndAlso My.Settings.IsRemoteControl Then
                    actionMode = E_ACTIONMODE.MAILTHREAD_START
                    bwtAudit.ReportProgress(10, actionMode)
                End If

                ' The power-plan request is sent on every tick. The handler only calls
                ' ChangeIconText when the plan name shown differs from the name of the active
                ' plan's GUID.
                actionMode = E_ACTIONMODE.POWERPLAN_CHANGE

                bwtAudit.ReportProgress(10, actionMode)
            End While

            ' After cancellation the two timers are stopped and every other worker is asked to
            ' cancel. bwtAudit1Min's completion handler restarts it only while bwtAudit is busy
            ' and not cancelling.
            tmrPeekTime.Stop()
            tmrPowerOff.Stop()
            bwtAudit1Min.CancelAsync()
            bwtAudit5min.CancelAsync()
            bwtAuditUpdate.CancelAsync()
            bwtMail.CancelAsync()
            bwtSilent1sec.CancelAsync()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each report from bwtAudit and carries out the requested action. An
    ''' exception in any action is swallowed, so the loop keeps reporting.
    ''' </summary>
    Private Sub bwtAudit_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwtAudit.ProgressChanged

        Try
            Select Case CType(If(e.UserState, actionMode), E_ACTIONMODE)   ' the mode sent with the report (actionMode is overwritten at once)
                Case E_ACTIONMODE.MAILTHREAD_START
                    StartMailCheck() ' Mailスレッドスタート
                Case E_ACTIONMODE.SCHDULECOUNTDOWN
                    SetTimer(STARTMODE.NORMAL)
                Case E_ACTIONMODE.PEEKTIME_POWERPLANTHREAD_START
                    StartPeekTimePlan() ' 電源プランスレッドスタート
                Case E_ACTIONMODE.POWERPLAN_CHANGE
                    If lblNowPowerPlan.Text <> C_PowerConfig.GetPowerPlanNameByID(C_PowerConfig.GetNowGUID) Then
                        ChangeIconText()
                    End If
                ' Every mode not listed here hides the battery label and the progress bar.
                Case Else
                    tspLblBattery.Visible = False
                    tspProgress.Visible = False
            End Select

        Catch ex As Exception
        End Try
    End Sub

    Private Sub bwtAudit_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwtAudit.RunWorkerCompleted

    End Sub

#Region "バックグラウンドタスク"
    ''' <summary>
    ''' Every five minutes, asks the UI thread to reset, re-arm the schedule timer and resync power
    ''' state. It reports before it sleeps, so the first run happens as soon as the worker starts.
    ''' The loop ends on bwtAudit's cancellation flag, which is checked once per five-minute cycle.
    ''' </summary>
    Private Sub bwtAudit5min_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwtAudit5min.DoWork
        Try

            ' 5分毎にスケジュールモード＆電源プランチェック
            ' ＊＊＊＊＊　要リセット　＊＊＊＊＊＊
            Dim INTERVAL As Integer = 300000

            While True
                If bwtAudit.CancellationPending Then
                    e.Cancel = True
                    Exit While
                Else
                    bwtAudit5min.ReportProgress(10)

                    System.Threading.Thread.Sleep(INTERVAL)
                End If
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread and does three steps in order: the reset button's action, SetTimer in
    ''' normal mode, then PowerSync. An exception in one step skips the steps after it until the
    ''' next cycle.
    ''' </summary>
    Private Sub bwtAudit5min_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwtAudit5min.ProgressChanged

        Try
            btnReset_Click(sender, New EventArgs)
            SetTimer(STARTMODE.NORMAL)
            PowerSync()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub bwtAudit5min_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwtAudit5min.RunWorkerCompleted

    End Sub




#Region "バックグラウンドタスク"
    ''' <summary>
    ''' Each minute, reads the power status into the shared field ps and reports what to display.
    ''' The UI handler reads ps, not a copy, so the reading must be taken before each report.
    ''' </summary>
    Private Sub bwtAudit1Min_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwtAudit1Min.DoWork
        Try

            ' ★1分毎にバッテリー情報取得　⇒　終わったらタイマースタート
            Dim INTERVAL As Integer = 60000 ' 1分毎

            While True
                If bwtAudit1Min.CancellationPending Then
                    e.Cancel = True
                    Exit While
                Else
                    ps = SystemInformation.PowerStatus   ' each minute: here it is a reading, where Windows' reads anew at each use
                    ' On mains power, BATTERY_INFO is reported only when the check-on-AC setting
                    ' is on; otherwise ONLINE_INFO is sent. The handler's Case Else treats both
                    ' modes the same way. When the status is Unknown, nothing is reported that
                    ' minute.
                    Select Case ps.PowerLineStatus
                        Case PowerLineStatus.Online
                            If My.Settings.電源で動作中でもバッテリチェックする Then
                                '  バッテリー情報取得　⇒　終わったらタイマースタート
                                actionMode1 = E_ACTIONMODE.BATTERY_INFO
                            Else
                                actionMode1 = E_ACTIONMODE.ONLINE_INFO
                            End If
                            bwtAudit1Min.ReportProgress(10, actionMode1)
                        Case PowerLineStatus.Offline
                            '  バッテリー情報取得　⇒　終わったらタイマースタート
                            actionMode1 = E_ACTIONMODE.BATTERY_INFO
                            bwtAudit1Min.ReportProgress(10, actionMode1)
                        Case PowerLineStatus.Unknown
                    End Select

                    ' ★ピークタイム電源プランスレッドスタート
                    If My.Settings.ピークタイム用電源プランで動作する AndAlso Not tmrPeekTime.Enabled Then
                        ' The peak-time power-plan thread is requested each minute while its
                        ' setting is on and tmrPeekTime is stopped.
                        actionMode1 = E_ACTIONMODE.PEEKTIME_POWERPLANTHREAD_START
                        bwtAudit1Min.ReportProgress(10, actionMode1)
                    End If
                    ' The sleep comes after the reports, so the first battery reading is shown as
                    ' soon as the worker starts.
                    System.Threading.Thread.Sleep(INTERVAL)
                End If
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each report. On every report it first moves the date picker to
    ''' today if the calendar day has changed.
    ''' </summary>
    Private Sub bwtAudit1Min_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwtAudit1Min.ProgressChanged

        Try

            If dtpDay.Value.ToString("yyyyMMdd") <> Now.ToString("yyyyMMdd") Then
                dtpDay.Value = Now
            End If
            Select Case CType(If(e.UserState, actionMode1), E_ACTIONMODE)   ' the mode sent with the report (actionMode1 is overwritten at once)
                Case E_ACTIONMODE.PEEKTIME_POWERPLANTHREAD_START
                    StartPeekTimePlan() ' 電源プランスレッドスタート
                Case Else
                    ' BatteryLifePercent is a fraction from 0 to 1, so 0.47 becomes 47.
                    ' BatteryLifeRemaining is in seconds and is -1 when Windows cannot estimate
                    ' it.
                    Dim d As Integer = CInt(ps.BatteryLifePercent * 100)
                    Dim d2 As Integer = ps.BatteryLifeRemaining
                    ' The threshold shutdown is only reachable when the check-on-AC setting is on;
                    ' with it off, a low battery falls through to the warning branch. Because And
                    ' is used, both conditions are always evaluated. Power-off is started only
                    ' while _dfm is Nothing.
                    If My.Settings.電源で動作中でもバッテリチェックする And d <= My.Settings.バッテリ容量閾値 Then
                        IsAutoSave = True 'オートセーブを行う
                        Visible = True
                        If _dfm Is Nothing Then

                            lblAlarm.Text = "バッテリー残量閾値越え"
                            lblAlarm.Visible = True

                            tmrPowerOff.Stop()
                            M_Comon.KTWriteLog(_Log, "バッテリー不足シャットダウン")
                            ' The regular power-off timer is stopped before the battery power-off
                            ' starts. IsAutoSave was already set above, before this call.
                            AutoPowerOffSwitch(E_POWERSWITCH.POFF, POFF_CAUSE.BATTERYDOWN)
                        End If
                    ElseIf d < 100 Then
                        lblAlarm.Text = "バッテリー残量低下"
                        lblAlarm.Visible = True

                        ' The remaining time is re-estimated from the drop since the last reading,
                        ' and rc is at least 1. Example: a previous reading of 50 and now 47 gives
                        ' rc 3, so d2 = CInt(47/3)*60 = 16*60 = 960. With no drop, rc is 1, so 47
                        ' gives 2820.
                        Dim rc = CInt(IIf(_PrvBatteryPercent - d <= 0, 1, _PrvBatteryPercent - d))
                        d2 = CInt((d / rc)) * 60
                    ElseIf lblAlarm.Text.Contains("バッテリー") Then
                        lblAlarm.Visible = False
                        lblAlarm.Text = ""
                    End If

                    ' Kept so that next minute's estimate can compute the drop. The label then
                    ' reads, for example, 残47% 約16分, where the minutes are d2 \ 60.
                    _PrvBatteryPercent = d
                    ' バッテリー情報表示
                    Me.tspLblBattery.Text = "残" & d.ToString("00") & "% 約" & (d2 \ 60).ToString & "分"
                    Me.tspProgress.Value = d

                    tspLblBattery.Visible = True
                    tspProgress.Visible = True
            End Select



        Catch ex As Exception
        End Try
    End Sub

    Private Sub bwtAudit1Min_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwtAudit1Min.RunWorkerCompleted
        ' cancelled as bwtAudit ended (DB管理), after its minute's sleep: started again once bwtAudit runs again
        If e.Cancelled AndAlso bwtAudit.IsBusy AndAlso Not bwtAudit.CancellationPending Then bwtAudit1Min.RunWorkerAsync()

    End Sub


#End Region

#End Region

#Region "情報更新"

    ''' <summary>
    ''' KTポータル更新タスク　
    ''' </summary>
    ''' <remarks>KTポータルの更新処理を定期的に行う</remarks>
    Private Sub bwtAuditUpdate_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwtAuditUpdate.DoWork
        Try
            Dim INTERVAL As Integer = 1200000 '20分
            ' INTERVAL / 1000 gives 1200 seconds, that is 20 minutes. _NextUpdateTime is set
            ' before every report so the tooltip can show when the next check is due.
            Dim ts = New TimeSpan(0, 0, CInt(INTERVAL / 1000))
            _NextUpdateTime = Now.Add(ts)
            bwtAuditUpdate.ReportProgress(0)
            While True
                System.Threading.Thread.Sleep(INTERVAL)
                If bwtAuditUpdate.CancellationPending Then
                    e.Cancel = True
                    Exit While
                Else
                    _NextUpdateTime = Now.Add(ts)
                    bwtAuditUpdate.ReportProgress(10)
                End If
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Percentage 0 comes only from the first report at worker start: it refreshes the tooltip
    ''' without calling AutoRestart. Later reports (10) call AutoRestart, but only while auto-update
    ''' is checked.
    ''' </summary>
    Private Sub bwtAuditUpdate_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwtAuditUpdate.ProgressChanged
        'ポータル情報の更新
        Try
            If cbxAutoUpdate.Checked Then
                Dim msg = "自動でアップデート処理を行う場合にチェックします" & vbCrLf & _
                            "次の更新チェックは、" & _NextUpdateTime.ToString("HH:mm") & " です"
                ttpMain.SetToolTip(cbxAutoUpdate, msg)
                If e.ProgressPercentage <> 0 Then
                    AutoRestart()
                End If
            Else
                Dim msg = "自動でアップデート処理を行う場合にチェックします"
                ttpMain.SetToolTip(cbxAutoUpdate, msg)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub bwtAuditUpdate_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwtAuditUpdate.RunWorkerCompleted

    End Sub

#End Region

#Region "リモート制御"

    ''' <summary>
    ''' Polls a POP mailbox for remote power-off commands. The settings are copied into fields once
    ''' at start, so changes to them apply only after the worker starts again. Each cycle connects,
    ''' keeps the KT_POFF mails, checks their sender and age, and closes the connection, then sleeps
    ''' _Interval seconds. An accepted command reaches the UI thread through ReportProgress.
    ''' </summary>
    Private Sub bwtMail_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwtMail.DoWork

        Try
            _Acount = My.Settings.受信アカウント

            ' When the encryption setting is on, the stored password is decrypted with C_EncDec in
            ' AES mode; otherwise the stored text is used as it stands.
            If My.Settings.パスワード暗号化 Then
                _Password = C_EncDec.DecryptString(My.Settings.受信メールサーバパスワード, "ENCRYPTION_KEY_PLACEHOLDER", C_EncDec.EDMODE.AES)
            Else
                _Password = My.Settings.受信メールサーバパスワード
            End If

            _PopServerAddress = My.Settings.受信メールサーバ
            _Port = My.Settings.受信ポート番号
            _Interval = My.Settings.メール問合間隔
            _hostname = My.Settings.ホスト識別名

            ' Up to three allowed sender addresses. An empty slot ends the sender check below, so
            ' any slot after an empty one is never compared.
            _allowMail(0) = IIf(My.Settings.送信元許可メールアドレス1 = "", "", My.Settings.送信元許可メールアドレス1)
            _allowMail(1) = IIf(My.Settings.送信元許可メールアドレス2 = "", "", My.Settings.送信元許可メールアドレス2)
            _allowMail(2) = IIf(My.Settings.送信元許可メールアドレス3 = "", "", My.Settings.送信元許可メールアドレス3)


            ' A fresh ListView is used here only as a holding list for the matched mails of one
            ' cycle; it is cleared at the end of each cycle.
            _lvMail = New ListView
            _PopClient = Nothing
            Dim log = New GarvaNex.Common.TcLogManager.TcLogManager
            log.IsEventUse = False
            ' A failure while building the logon or the client counts as a failed connection. The
            ' loop waits 30 seconds and tries again, with no limit on attempts.
            While _PopClient Is Nothing
                Try
                    _bp = New DRADETEC.Net.BasicPopLogon(_Acount, _Password)
                    _PopClient = New DRADETEC.Net.PopClient(_bp, _PopServerAddress, _Port)
                Catch ex As Exception
                    System.Threading.Thread.Sleep(30000) ' 30秒待って　connectしたとき失敗している
                    _PopClient = Nothing
                End Try
            End While

            While True

                ' Cancellation is checked once per cycle, before connecting. Return ends DoWork
                ' without setting e.Cancel.
                If bwtMail.CancellationPending Then
                    Return
                End If

                'PopClientがnullでなければ
                Dim mss As DRADETEC.Net.MailData()
                Dim ms As Stream

                If Not (_PopClient Is Nothing) Then
                    ' A client that fails to connect is closed and rebuilt, and the cycle then
                    ' waits _Interval seconds before trying again.
                    If Not _PopClient.Connected Then
                        If Not _PopClient.Connect() Then
                            _PopClient.Close()
                            _PopClient = Nothing
                            Try
                                _bp = New DRADETEC.Net.BasicPopLogon(_Acount, _Password)
                                _PopClient = New DRADETEC.Net.PopClient(_bp, _PopServerAddress, _Port)
                            Catch ex As Exception
                                _PopClient = Nothing
                                _bp = Nothing
                            End Try
                            System.Threading.Thread.Sleep(_Interval * 1000)
                            Continue While
                        End If
                    End If
                Else
                    Try
                        _bp = New DRADETEC.Net.BasicPopLogon(_Acount, _Password)
                        _PopClient = New DRADETEC.Net.PopClient(_bp, _PopServerAddress, _Port)

                    Catch ex As Exception

                        System.Threading.Thread.Sleep(30000) ' 30秒待って　connectしたとき失敗している
                        _PopClient = Nothing
                        Continue While
                    End Try


                End If


                ' Each message's header is parsed, and only subjects whose first word is KT_POFF
                ' are kept. "KT_POFF" alone applies to every host; "KT_POFF name" applies only
                ' where _hostname equals name, so "KT_POFF PC01" is kept only on PC01.
                mss = _PopClient.MailDatas

                For i As Integer = 0 To mss.Length - 1
                    Dim ml = mss(i)
                    Dim mi As C_MailItem = New C_MailItem(ml)
                    ms = ml.HeaderStream
                    Dim mr As DRADETEC.Reader.MailReader = New DRADETEC.Reader.MailReader(ms, True)
                    Dim subject = mr.HeaderCollection("Subject")
                    Dim ss As String() = subject.Split(" "c)
                    If ss(0) = "KT_POFF" Then
                        If ss.Length > 1 Then
                            If ss(1) = _hostname Then
                                _lvMail.Items.Add(mi)
                            End If
                        Else
                            _lvMail.Items.Add(mi)
                        End If
                    End If
                Next


                Dim from As String = ""
                For i As Integer = 0 To _lvMail.Items.Count - 1
                    Dim lvi = _lvMail.Items(i)
                    Dim mi As C_MailItem = CType(lvi, C_MailItem)

                    ' The body is read only when it has not been read yet. If the read fails, the
                    ' whole DoWork ends, which stops the worker until bwtAudit starts it again.
                    If mi.MailData.DataStream Is Nothing Then
                        Dim ret = mi.MailData.ReadBody()
                        If Not ret Then
                            Exit Sub
                        End If
                    End If

                    writeLog(mi)

                    ' When IsSpam returns True, the remaining mails of this cycle are not checked.
                    If IsSpam(mi) Then
                        Exit For
                    End If


                    ' The Date header gives the sending time that the age check below compares
                    ' with Now.
                    Dim mr2 As DRADETEC.Reader.MailReader = New DRADETEC.Reader.MailReader(mi.MailData.DataStream, False)
                    Dim dt As DRADETEC.Reader.Header.DateTime = New DRADETEC.Reader.Header.DateTime(mr2)
                    Dim mr3 As DRADETEC.Reader.MailReader = New DRADETEC.Reader.MailReader(mi.MailData.HeaderStream, False)
                    from = mr3.HeaderCollection("From")
                    For Each a In _allowMail
                        If a = "" Then
                            Exit For
                        End If
                        ' the sender's address itself (inside <> when a name comes first), not any text that holds it
                        If from.Substring(from.LastIndexOf("<"c) + 1).Trim().TrimEnd(">"c) = a Then
                            ' A mail from an allowed sender is deleted on the server whether or
                            ' not it is recent enough to act on.
                            mi.MailData.Delete()

                            ' Only mails no older than the polling interval trigger power-off, and
                            ' that window is never shorter than 600 seconds. For example, an
                            ' interval of 300 gives a 600-second window, while an interval of 900
                            ' gives 900 seconds.
                            If Now.Subtract(dt.Value).TotalSeconds <= CDbl(IIf(My.Settings.メール問合間隔 > 600, My.Settings.メール問合間隔, 600)) Then
                                log.WriteLog("緊急_計画停電・節電対策", 0, 0, "遠隔操作受信" & " " & from, Nothing)
                                bwtMail.ReportProgress(10)
                            End If
                        End If
                    Next
                Next
                ' The client is closed every cycle; the next cycle's Connected check then decides
                ' whether to reconnect.
                _PopClient.Close()
                _lvMail.Items.Clear()
                System.Threading.Thread.Sleep(_Interval * 1000)
            End While
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each accepted command: it sets auto-save and then starts power-off
    ''' with the REMOTE cause.
    ''' </summary>
    Private Sub bwtMail_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwtMail.ProgressChanged
        Try
            IsAutoSave = True
            AutoPowerOffSwitch(E_POWERSWITCH.POFF, POFF_CAUSE.REMOTE)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub bwtMail_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwtMail.RunWorkerCompleted

    End Sub

#End Region

End Class
