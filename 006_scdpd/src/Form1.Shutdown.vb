' Warns about, counts down to and carries out power-off before scheduled power cuts, and reacts to
' grid usage. SetTimer reads the schedule rows in scd_dt for this machine's group and subgroup,
' updates the alarm and status labels, starts tmrPowerOff and may open a DL_PowerDown dialog.
' AutoPowerOffSwitch acts on the choice: it saves through btnSave_Click and calls Shutdown, or it
' first shows a DL_CancelWait countdown. PowerSync turns C_PowerInfo figures into a usage
' percentage and can trigger the same power-off path or switch power plans. The methods share the
' fields ctsec, _dlpd, _dfm and tmrPowerOff.
Imports System.IO
Imports System.ComponentModel
Imports System.Net.Mail
Imports TCL = GarvaNex.common.TcLogManager.TcLogManager
Imports GarvaNex.Common

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "メソッド"

    ''' <summary>
    ''' Checks schedule rows in table order. The first row for this group and subgroup that is not
    ''' discarded (TS_DISC False) and reaches an Exit Sub decides the display. Rows whose window has
    ''' already ended are skipped or reset the main info. The "no power-off needed today" text
    ''' appears only when no row exits early.
    ''' </summary>
    Private Sub SetTimer(Optional ByVal mode As STARTMODE = STARTMODE.NORMAL)
        Dim start As DateTime = Now
        Try
            For Each rw As DataRow In scd_dt.Rows
                ' TS_SCDAY holds MMdd and TS_START/TS_END hold HHmm, combined with the current
                ' year. For example, "0315" and "1830" give 15 March 18:30:00. A value shorter
                ' than four characters or not numeric throws, and the exception is rethrown to the
                ' caller.
                Dim starttime As New DateTime(Now.Year, CInt(CStr(rw("TS_SCDAY")).Substring(0, 2)), CInt(CStr(rw("TS_SCDAY")).Substring(2, 2)), CInt(CStr(rw("TS_START")).Substring(0, 2)), CInt(CStr(rw("TS_START")).Substring(2, 2)), 0)
                Dim endtime As New DateTime(Now.Year, CInt(CStr(rw("TS_SCDAY")).Substring(0, 2)), CInt(CStr(rw("TS_SCDAY")).Substring(2, 2)), CInt(CStr(rw("TS_END")).Substring(0, 2)), CInt(CStr(rw("TS_END")).Substring(2, 2)), 0)
                If CStr(rw("TS_GRP")) = mygroup And CStr(rw("TS_SUBG")) = mysubgroup And CBool(rw("TS_DISC")) = False Then
                    ' ctsec is the number of seconds from now until the cut starts. A positive
                    ' value means the cut has not begun yet.
                    ctsec = DateDiff(DateInterval.Second, start, starttime)
                    If ctsec > 0 Then
                        '時間前
                        If start.ToString("MMddHHmmss") > endtime.ToString("MMddHHmmss") Then
                            lblAlarm.Visible = False
                            Continue For
                        End If
                        ' Shifts the count so it reaches zero ten minutes before the start. With
                        ' the start 900 s away, ctsec becomes 300. With the start 500 s away, it
                        ' becomes -100, which falls inside the warning window.
                        ctsec = ctsec - 600
                        If ctsec <= 0 Then
                            ' lblAlarm.Visible serves as a flag, so the warning dialog opens only
                            ' once per warning period. Later calls go straight to the status text.
                            If lblAlarm.Visible = False Then
                                lblAlarm.Text = "間もなく計画停電です。"
                                lblAlarm.Visible = True
                                tmrPowerOff.Interval = 1000
                                tmrPowerOff.Start()
                                ' ShowDialog blocks until DL_PowerDown closes. OK shuts down at
                                ' once. Cancel turns auto power-off off, so the countdown path
                                ' below stops the timer from then on. Clearing _dlpd afterwards
                                ' lets a later call open a new dialog.
                                If _dlpd Is Nothing Then
                                    _dlpd = New DL_PowerDown
                                    _dlpd.COUNTDOWN_POSITION = DL_PowerDown.E_COUNTDOWNPOSITION.PRETIME
                                    _dlpd.StartPosition = FormStartPosition.CenterScreen
                                    _dlpd.ShowDialog(Me)
                                    If _dlpd IsNot Nothing Then
                                        Select Case _dlpd.DialogResult
                                            Case Windows.Forms.DialogResult.OK
                                                tmrPowerOff.Stop()
                                                Call KTWriteLog(_Log, "ユーザ認可シャットダウン")
                                                Call AutoPowerOffSwitch(E_POWERSWITCH.HPOFF)
                                            Case Windows.Forms.DialogResult.Cancel
                                                tmrPowerOff.Stop()
                                                cbxAutoPowerOff.Checked = False
                                        End Select
                                        _dlpd = Nothing
                                    End If
                                End If
                                tspLblMessage.ForeColor = Color.Red
                                tspLblMessage.Text = "計画停電直前です。電源オフを実施してください。"
                                tspLblMessage.Visible = True
                                tspLblCountDown.Visible = False
                                Exit Sub
                            End If
                        Else
                            lblAlarm.Visible = False
                        End If

                        ' With auto power-off unchecked, no countdown runs. The timer is stopped
                        ' even if a warning earlier started it.
                        If cbxAutoPowerOff.Checked = False Then
                            tmrPowerOff.Stop()
                            Exit Sub
                        End If
                        ' The display is only initialised when the timer is idle, so a running
                        ' countdown is not reset on every call.
                        If tmrPowerOff.Enabled Then Exit Sub
                        tspLblMessage.ForeColor = Color.Red
                        tspLblMessage.Text = "自動シャットダウンまで"
                        ' Splits ctsec with integer division. For example, 3725 gives hh 1, mm 2,
                        ' ss 5, shown as 01時間02分05秒.
                        Dim hh As Long = ctsec \ 3600
                        Dim mm As Long = (ctsec - (hh * 3600)) \ 60
                        Dim ss As Long = ctsec - (hh * 3600) - (mm * 60)
                        tspLblCountDown.ForeColor = Color.Red
                        tspLblCountDown.Text = hh.ToString("00") + "時間" + mm.ToString("00") + "分" + ss.ToString("00") + "秒"
                        tspLblCountDown.Visible = True
                        tmrPowerOff.Interval = 1000
                        tmrPowerOff.Start()
                        Exit Sub
                    Else

                        ' The warning time has been reached (ctsec <= 0). If the cut window has
                        ' already ended, the alarm is cleared and the main info is reinitialised.
                        If CLng(start.ToString("MMddHHmmss")) > CLng(endtime.ToString("MMddHHmmss")) Then
                            lblAlarm.Visible = False
                            Call initMainInfo()
                        Else
                            '計画停電中
                            If _dlpd Is Nothing And cbxAutoPowerOff.Checked = True Then
                                _dlpd = New DL_PowerDown
                                ' This compares to the second. PRETIME is used while the clock is
                                ' still before the start, and INTIME once the start is reached,
                                ' which lets the dialog show the matching countdown.
                                If CLng(start.ToString("MMddHHmmss")) < CLng(starttime.ToString("MMddHHmmss")) Then
                                    'まだ計画停電中じゃないけど
                                    lblAlarm.Text = "計画停電直前です。"
                                    lblAlarm.Visible = True
                                    tspLblMessage.ForeColor = Color.Red
                                    tspLblMessage.Text = "電源オフを実施してください。"
                                    tspLblMessage.Visible = True
                                    tspLblCountDown.Visible = False
                                    _dlpd.COUNTDOWN_POSITION = DL_PowerDown.E_COUNTDOWNPOSITION.PRETIME
                                Else
                                    lblAlarm.Text = "計画停電中です。"
                                    lblAlarm.Visible = True
                                    tspLblMessage.ForeColor = Color.Red
                                    tspLblMessage.Text = "即時、電源オフを実施してください。"
                                    tspLblMessage.Visible = True
                                    tspLblCountDown.Visible = False
                                    _dlpd.COUNTDOWN_POSITION = DL_PowerDown.E_COUNTDOWNPOSITION.INTIME
                                End If
                                tmrPowerOff.Interval = 1000
                                tmrPowerOff.Start()
                                _dlpd.StartPosition = FormStartPosition.CenterScreen
                                _dlpd.ShowDialog(Me)
                                If _dlpd IsNot Nothing Then
                                    Select Case _dlpd.DialogResult
                                        Case Windows.Forms.DialogResult.OK
                                            tmrPowerOff.Stop()
                                            Call KTWriteLog(_Log, "ユーザ認可シャットダウン")
                                            Call AutoPowerOffSwitch(E_POWERSWITCH.HPOFF)
                                        Case Windows.Forms.DialogResult.Cancel
                                            tmrPowerOff.Stop()
                                            cbxAutoPowerOff.Checked = False
                                    End Select
                                    _dlpd = Nothing
                                End If
                            End If
                            ' Exiting here means no later schedule row can override an active or
                            ' imminent cut.
                            Exit Sub
                        End If
                    End If
                End If
            Next
            ' Reached only when no matching row caused an early exit, including the case where
            ' scd_dt has no rows.
            tspLblMessage.ForeColor = Color.Navy
            tspLblMessage.Text = "本日は自動電源オフの必要はありません。"
            tspLblMessage.Visible = True
            tspLblCountDown.Visible = False
        Catch ex As Exception
            ' The exception goes to the caller. AutoRestart calls this inside its own Try and
            ' ignores failures.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Produces the cause label that DL_CancelWait shows. An unlisted value falls back to the
    ''' planned-outage text, the same as NORMAL.
    ''' </summary>
    Private Function GetCauseString(ByVal cs As POFF_CAUSE) As String
        Select Case cs
            Case POFF_CAUSE.NORMAL
                Return "計画停電"
            Case POFF_CAUSE.OVERTIME
                Return "オーバータイム"
            Case POFF_CAUSE.POWERDOWN
                Return "電力需給率閾値オーバー"
            Case POFF_CAUSE.BATTERYDOWN
                Return "バッテリー残存量閾値オーバー"
            Case POFF_CAUSE.REMOTE
                Return "遠隔操作"
            Case Else
                Return "計画停電"
        End Select
    End Function

    ''' <summary>
    ''' PON does nothing. HPOFF powers off immediately without asking. POFF shows a cancellable
    ''' countdown first. PCANCEL only stops the timer and shows a reminder. cause is passed through
    ''' to Shutdown and to the dialog label.
    ''' </summary>
    Private Sub AutoPowerOffSwitch(ByVal sw As E_POWERSWITCH, Optional ByVal cause As POFF_CAUSE = POFF_CAUSE.NORMAL)
        Try
            Select Case sw
                Case E_POWERSWITCH.PON
                    Exit Sub
                Case E_POWERSWITCH.HPOFF
                    _dfm = Nothing
                    ' Any open power-down dialog is closed before saving, so it does not remain in
                    ' front while the save runs.
                    If _dlpd IsNot Nothing Then _dlpd.ExClose()
                    IsAutoSave = True
                    ' Saving runs before Shutdown so that data is written before the machine goes
                    ' down.
                    btnSave_Click(Me, New System.EventArgs)
                    Call Shutdown(cause)
                    Exit Sub
                Case E_POWERSWITCH.POFF
                    ' Restores the form so that the modal dialog has a visible owner.
                    WindowState = FormWindowState.Normal
                    Visible = True
                    If _dlpd IsNot Nothing Then _dlpd.ExClose()
                    _dfm = New DL_CancelWait
                    _dfm.IsWaitForExit = True
                    _dfm.Cause = GetCauseString(cause)
                    If cause = POFF_CAUSE.BATTERYDOWN Then
                        If tspLblBattery.Text.Length > 7 Then
                            ' The minutes of the battery label "残NN% 約M分": the first 6 and the
                            ' last character dropped, so 残15% 約180分 gives 180. A value that is
                            ' not numeric gives 0.
                            Dim wkstr As String = tspLblBattery.Text.Substring(6, tspLblBattery.Text.Length - 7)
                            _dfm.RemainTime = IIf(IsNumeric(wkstr), wkstr, 0)
                        End If
                    End If
                    ' TopMost keeps the countdown in front of other applications' windows.
                    _dfm.TopMost = True
                    _dfm.StartPosition = FormStartPosition.CenterScreen
                    _dfm.ShowDialog(Me)
                    ' OK follows the same save-then-shutdown order as HPOFF. Cancel stops
                    ' tmrPowerOff.
                    Select Case _dfm.DialogResult
                        Case Windows.Forms.DialogResult.OK
                            _dfm = Nothing
                            IsAutoSave = True
                            btnSave_Click(Me, New System.EventArgs)
                            Call Shutdown(cause)
                            Exit Sub
                        Case Windows.Forms.DialogResult.Cancel
                            ' Takes the seconds the dialog counted off ctsec. With CountValue 45,
                            ' ctsec drops by 60 - 45 = 15.
                            ctsec = ctsec - (60 - _dfm.CountValue)
                            _dfm = Nothing
                            tmrPowerOff.Stop()
                            Exit Sub
                        ' Any other result, such as the dialog being closed another way, resumes
                        ' tmrPowerOff so the countdown continues.
                        Case Else
                            _dfm = Nothing
                            tmrPowerOff.Start()
                            Exit Sub
                    End Select
                Case E_POWERSWITCH.PCANCEL
                    tmrPowerOff.Stop()
                    tspLblMessage.ForeColor = Color.Red
                    tspLblMessage.Text = "停電までにPCの電源を切りましょう。"
                    tspLblMessage.Visible = True
                    tspLblCountDown.Visible = False
                    Exit Sub
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' On battery (AC line offline), forces a full OS shutdown. On AC power, it hibernates, or
    ''' suspends when allowed by the setting. Errors are caught here and not rethrown.
    ''' </summary>
    Private Sub Shutdown(Optional ByVal cause As POFF_CAUSE = POFF_CAUSE.NORMAL)
        ' Failures are logged and shown in the status bar, so the user knows the machine stayed on.
        Try
            Dim PW As Windows.Forms.PowerStatus = SystemInformation.PowerStatus
            Dim TL As New TCL
            TL.IsEventUse = False
            Dim wkstr As String = "シャットダウン。"
            ' PowerLineStatus Offline means the machine is running without mains power.
            If PW.PowerLineStatus = Windows.Forms.PowerLineStatus.Offline Then
                '計画停電モードじゃないよ
                wkstr += "ログアウトモード　開始"
                TL.WriteLog(My.Application.Info.ProductName, 0, 0, wkstr, Nothing)
                Call ComSubVoice(wkstr, True)
                Dim pi = New ProcessStartInfo
                pi.FileName = "shutdown.exe"
                ' -s shuts down and -f forces running applications to close without prompting.
                ' Process.Start returns at once, and the method does not wait for the shutdown.
                pi.Arguments = "-s -f"
                pi.CreateNoWindow = True
                Dim pc = Process.Start(pi)
                Exit Sub
            Else
                'これが計画停電モード
                Dim SSUS As Windows.Forms.PowerState = Windows.Forms.PowerState.Hibernate
                ' NORMAL and OVERTIME always hibernate. Only the other causes honour the standby
                ' setting. The two non-standby branches log the same text even though the state is
                ' Hibernate.
                If cause = POFF_CAUSE.NORMAL Or cause = POFF_CAUSE.OVERTIME Then
                    wkstr += "休止モードまたは、スタンバイモード　開始"
                Else
                    If My.Settings.シャットダウンをスタンバイモードにする Then
                        wkstr += "スタンバイモード　開始"
                        SSUS = Windows.Forms.PowerState.Suspend
                    Else
                        wkstr += "休止モードまたは、スタンバイモード　開始"
                    End If
                End If
                TL.WriteLog(My.Application.Info.ProductName, 0, 0, wkstr, Nothing)
                Call ComSubVoice(wkstr, True)
                '重要
                If Not System.Windows.Forms.Application.SetSuspendState(SSUS, True, False) Then Throw New Win32Exception()
            End If
        Catch ex As Exception
            ' Reached when the OS refuses the suspend, since SetSuspendState returning False is
            ' turned into a Win32Exception, or when any earlier step fails.
            Call KTWriteLog(_Log, "シャットダウン失敗:" + ex.Message)
            tspLblMessage.ForeColor = Color.Red
            tspLblMessage.Text = "電源オフに失敗しました。手動で電源オフを実施してください。"
            tspLblMessage.Visible = True
            tspLblCountDown.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes grid data for the configured company and shows usage and spare capacity. At high
    ''' usage it re-enables today's discarded schedule rows. Depending on settings, it then triggers
    ''' POFF or switches power plans. All errors are swallowed.
    ''' </summary>
    Private Sub PowerSync()
        Dim sr As System.IO.StreamReader = Nothing
        Dim wstr As String
        Try
            ' _pi is created on first use and reused on later calls.
            If _pi Is Nothing Then
                _pi = New C_PowerInfo
            End If
            Dim pc As C_PowerInfo.PowerCorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
            _pi.InitPowerCorpData(pc)
            If _InfomationForm IsNot Nothing Then
                If _InfomationForm.IsHandleCreated Then
                    Call SetInfomationMessage()
                End If
            End If
            ' A current value of 0 is treated as "no data", and the method exits before dividing
            ' or applying any threshold logic.
            If _pi.PowerInfo(pc).NowValue = 0 Then
                lblPowerLimit.Text = "電力使用率(データ無)"
                lblPowerLimit.ForeColor = Color.Yellow
                Exit Sub
            End If
            ' Usage in percent. For example, NowValue 4200 and MaxValue 5000 give 84.
            Dim PUr As Double = (_pi.PowerInfo(pc).NowValue / _pi.PowerInfo(pc).MaxValue) * 100
            ' Rounded to one decimal through the string. For example, 96.96 becomes "97.0", which
            ' becomes 97.0D and is then used for every band and threshold test.
            Dim UsablePower As Decimal = PUr.ToString("#0.0")
            wstr = "余力 約"
            Dim wstr2 As String = "【" + C_PowerInfo.GetCorpName(pc, C_PowerInfo.NameType.NAMEONLY2) + "】"
            ' Spare capacity is divided by the constant for the selected company, and the matching
            ' menu item is checked. An ID outside 0–8 leaves wstr as "余力 約" with nothing appended.
            Select Case My.Settings.でんき予報対象電力会社ID
                Case 0
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO).ToString("0.00") + "Kw@人"
                    tsmCCToden.Checked = True
                Case 1
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_THK).ToString("0.00") + "Kw@人"
                    tsmCCTohoku.Checked = True
                Case 2
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_KEPCO).ToString("0.00") + "Kw@人"
                    tsmCCKanden.Checked = True
                Case 3
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_QDEN).ToString("0.00") + "Kw@人"
                    tsmCCQden.Checked = True
                Case 4
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_CDEN).ToString("0.00") + "Kw@人"
                    tsmCCChuden.Checked = True
                Case 5
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_HEPCO).ToString("0.00") + "Kw@人"
                    tsmCCHokuden.Checked = True
                Case 6
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_YDEN).ToString("0.00") + "Kw@人"
                    tsmCCYonden.Checked = True
                Case 7
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_RDEN).ToString("0.00") + "Kw@人"
                    tsmCCHokuriku.Checked = True
                Case 8
                    wstr = wstr + ((_pi.PowerInfo(pc).MaxValue - _pi.PowerInfo(pc).NowValue) / JINKO_ENERG).ToString("0.00") + "Kw@人"
                    tsmCCEnergia.Checked = True
            End Select

            lblPowerLimit.Text = wstr2 + "使用率(" + CStr(UsablePower) + "% " + _pi.GetUpDown(pc) + ") " + wstr
            ' Bands: below 90 is A, 90 to under 95 is B, 95 to 97 inclusive is C, and above 97 is
            ' D. For example, 96.5 gives C and 97.1 gives D.
            Select Case UsablePower
                Case Is < 90
                    lblPowerLimit.ForeColor = Color.FromArgb(MESSAGE_C1(0), MESSAGE_C1(1), MESSAGE_C1(2))
                    ChangeIconStatus(POWRANK.A, UsablePower)
                Case Is < 95
                    lblPowerLimit.ForeColor = Color.FromArgb(MESSAGE_C2(0), MESSAGE_C2(1), MESSAGE_C2(2))
                    ChangeIconStatus(POWRANK.B, UsablePower)
                Case Is <= 97
                    lblPowerLimit.ForeColor = Color.FromArgb(MESSAGE_C3(0), MESSAGE_C3(1), MESSAGE_C3(2))
                    ChangeIconStatus(POWRANK.C, UsablePower)
                Case Else
                    ChangeIconStatus(POWRANK.D, UsablePower)
                    lblPowerLimit.ForeColor = Color.FromArgb(MESSAGE_C4(0), MESSAGE_C4(1), MESSAGE_C4(2))
                    'DBから当日の計画停電を見ます
                    Dim tdc As New TcDbClassLite
                    tdc.Password = "YOUR_DB_PASSWORD"
                    tdc.FileFullPath = DBFILEPATH
                    tdc.NewConnection("", "T_SCHEDULE", TcDbClassLite.FILETYPE.SDF)
                    ' In band D, today's schedule rows marked discarded are set back to TS_DISC
                    ' False, so SetTimer considers them again. LIKE with no wildcard matches the
                    ' MMdd value exactly.
                    Dim wsql As String = "SELECT * FROM T_SCHEDULE WHERE TS_SCDAY LIKE '" & Now.ToString("MMdd") & "' AND TS_DISC = 'True'"
                    Dim ds = tdc.SelectData(wsql, TcDbClassLite.FILETYPE.SDF, TcDbClassLite.TRN_TYPE.NONE)
                    If ds IsNot Nothing Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            'とりあえずキャンセル
                            wsql = "UPDATE T_SCHEDULE SET TS_DISC = 'False' WHERE TS_DISC='True' AND TS_SCDAY LIKE '" & Now.ToString("MMdd") & "'"
                            tdc.UpdateData(wsql, TcDbClassLite.FILETYPE.SDF)
                        End If
                    End If
                    ' Reloads the controls and the display after the schedule may have changed.
                    Call initCtrl()
                    DispInitial(Nothing, Nothing, E_BOXNAME.字丁目)
            End Select
            If My.Settings.IsPowerSync = True Or My.Settings.ピークタイム用電源プランで動作する = True Then
                ' Shows the margin to the power-off threshold. For example, a threshold of 98 and
                ' usage of 95.3 give 2.7, and "#0" prints it as 3%.
                lblPowerLimit.Text += "　連動OFFまで" + (My.Settings.需給連動電源OFF閾値 - UsablePower).ToString("#0") + "%"
                ' At or above the threshold, IsPowerSync takes priority: tmrPowerOff stops and the
                ' POFF countdown starts. The power plan switches only when sync power-off is
                ' disabled.
                If UsablePower >= My.Settings.需給連動電源OFF閾値 Then
                    Me.Visible = True
                    If My.Settings.IsPowerSync Then
                        tmrPowerOff.Stop()
                        Call KTWriteLog(_Log, "需給連動シャットダウン")
                        AutoPowerOffSwitch(E_POWERSWITCH.POFF, POFF_CAUSE.POWERDOWN)
                    ElseIf My.Settings.ピークタイム用電源プランで動作する = True Then
                        ChangePowerPlan(My.Settings.電源プランGUID, "需給率低下。電源プランをピークタイム用に切り替えました。")
                        Call KTWriteLog(_Log, "需給連動電源プラン切替")
                    End If
                ElseIf My.Settings.ピークタイム用電源プランで動作する = True Then
                    ' Below the threshold, the plan reverts only when the active plan is the peak
                    ' plan, the peak GUID is not empty, and it differs from the default.
                    Dim wstr3 As String = C_PowerConfig.GetNowGUID()
                    'すでにピークタイム用プランに切り替わっている場合
                    If wstr3 = My.Settings.電源プランGUID And My.Settings.デフォルト電源プランGUID <> My.Settings.電源プランGUID And My.Settings.電源プランGUID <> "" Then
                        ' Whole hours are compared. With a peak zone of 13 to 16, the peak plan is
                        ' kept at 15:40 and reverted from 16:00.
                        If Now.Hour >= CDbl(_pi.GetMaxTimeZoneStartTime(IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID))) And Now.Hour < CDbl(_pi.GetMaxTimeZoneEndTime(IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID))) Then
                            'でんき予報の表示中ならば切り戻さない
                        Else
                            ChangePowerPlan(My.Settings.デフォルト電源プランGUID, "需給率回復。電源プランをデフォルト用に切り替えました。")
                            Call KTWriteLog(_Log, "需給連動電源プラン切戻")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
        End Try
    End Sub

    ''' <summary>
    ''' When network deployed, starts an asynchronous update check whose result arrives through the
    ''' deployment object's completion event. Otherwise it resets the day picker to today and
    ''' reschedules the peak-time plan if its timer is running.
    ''' </summary>
    Private Sub AutoRestart()
        Try
            '自動アップデートがあるか確認
            If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                ' The retry counter restarts at zero for each new check.
                updateRetryCount = 0
                tspLblMessage.Text = "自動アップデート確認"
                ADLaunchAppUpdate = System.Deployment.Application.ApplicationDeployment.CurrentDeployment
                ADLaunchAppUpdate.CheckForUpdateAsync()
            Else
                dtpDay.Value = Now
                If tmrPeekTime.Enabled Then Call StartPeekTimePlan()
            End If
        Catch ex As Exception
            ' On failure, any pending check is cancelled, the day is reset, and the schedule
            ' display is rebuilt. An error from SetTimer is ignored so that this method never
            ' throws.
            If ADLaunchAppUpdate IsNot Nothing Then ADLaunchAppUpdate.CheckForUpdateAsyncCancel()
            dtpDay.Value = Now
            Try
                Call SetTimer(STARTMODE.NORMAL)
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Starts background mail polling only when remote control is on and the server, password,
    ''' account and first allowed sender are all filled in, with a numeric port.
    ''' </summary>
    Private Sub StartMailCheck()
        Try
            If My.Settings.IsRemoteControl _
                AndAlso (My.Settings.受信メールサーバ <> "" _
                And My.Settings.受信メールサーバパスワード <> "" _
                And IsNumeric(My.Settings.受信ポート番号) _
                And My.Settings.受信アカウント <> "" _
                And My.Settings.送信元許可メールアドレス1 <> "") _
            Then
                ' RunWorkerAsync throws if the worker is already running, so a busy worker is left
                ' alone.
                If bwtMail.IsBusy = False Then
                    bwtMail.WorkerSupportsCancellation = True
                    bwtMail.WorkerReportsProgress = True
                    bwtMail.RunWorkerAsync()
                End If
            End If
        Catch ex As Exception
            ' On an error, the worker is cancelled and replaced with a fresh BackgroundWorker. If
            ' that fails too, it is still replaced.
            If bwtMail IsNot Nothing Then
                Try
                    bwtMail.CancelAsync()
                    bwtMail.Dispose()
                    bwtMail = New BackgroundWorker
                Catch ex2 As Exception

                    bwtMail = Nothing
                    bwtMail = New BackgroundWorker
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Arms tmrPeekTime to wait for the start of today's peak zone. It does nothing when the peak
    ''' plan setting is off, and it swallows all errors.
    ''' </summary>
    Private Sub StartPeekTimePlan()
        Try
            tmrPeekTime.Stop()
            If My.Settings.ピークタイム用電源プランで動作する Then
                Dim wdt As DateTime = Now
                Dim pc As C_PowerInfo.PowerCorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
                Dim MaxS As Integer = C_ValueConverter.Null2Int0(_pi.GetMaxTimeZoneStartTime(pc))
                Dim MaxE As Integer = C_ValueConverter.Null2Int0(_pi.GetMaxTimeZoneEndTime(pc))
                ' 0 is reset before the branches choose a value. 1 marks "already inside the peak
                ' zone".
                _PeekTimerInterval = 0
                'まずは開始ピーク時間開始までの時間を求める
                If wdt.Hour < MaxS Then
                    'ただしピーク時間開始前で
                    Dim wd As DateTime = New DateTime(Now.Year, Now.Month, Now.Day, MaxS, 0, 0)    'ピーク開始
                    ' Milliseconds until the peak start. For example, at 10:20:00 with MaxS 13,
                    ' the wait is 9600 s, giving 9,600,000.
                    _PeekTimerInterval = DateDiff(DateInterval.Second, wdt, wd) * 1000
                ElseIf wdt.Hour < MaxE Then
                    '最大開始時間以降なのにインターバルタイムが手にはいってない場合
                    _PeekTimerInterval = 1
                Else
                    '最大開始時間終了間もなくインターバルが取れなかったとき
                    tmrPeekTime.Stop()
                    ' At or past the peak end hour, the timer stays stopped until the next call.
                    Exit Sub
                End If
                ' WAIT_BEGIN records that the timer is waiting for the peak to begin.
                _PeekTimerMode = TIMER_MODE.WAIT_BEGIN
                ' A one-second tick is used when already inside the zone, so the plan change
                ' follows almost at once. Otherwise the timer ticks every minute.
                tmrPeekTime.Interval = IIf(_PeekTimerInterval = 1, 1000, 60000)
                tmrPeekTime.Start()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region


End Class
