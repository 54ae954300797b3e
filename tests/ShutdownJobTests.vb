Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports scdpd.C_PowerInfo
Imports GarvaNex.Common.TcUserControl

''' <summary>
''' The shutdown jobs through the program. Each ends in Form1's Shutdown: on battery it starts shutdown.exe -s -f (the
''' stand-in stubs/shutdown.exe, first on PATH here, adds the call to shutdown.log in the current folder), on mains it
''' suspends (Mono does nothing there) after logging the state in scdpd.log. Mains and battery come from a power-supply
''' folder of the test (SCDPD_POWER_SUPPLY, see stubs/PowerStatus.vb).
''' </summary>
Public Class ShutdownJobTests
    Private Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding("shift_jis")

    Shared Sub New()
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>The machine's supplies while the test runs: mains plugged in or not, and a battery with its charge (20 Wh used at 10 W).</summary>
    Friend NotInheritable Class Supplies
        Implements IDisposable

        Friend Sub New(env As ProgramEnv, online As Boolean, capacity As Integer)
            Dim root As String = Path.Combine(env.Folder, "power_supply")
            Dim write = Sub(supply As String, name As String, value As String)
                            Directory.CreateDirectory(Path.Combine(root, supply))
                            File.WriteAllText(Path.Combine(root, supply, name), value & vbLf)
                        End Sub
            write("AC", "type", "Mains") : write("AC", "online", If(online, "1", "0"))
            write("BAT0", "type", "Battery") : write("BAT0", "capacity", CStr(capacity))
            write("BAT0", "energy_now", "20000000") : write("BAT0", "power_now", "10000000")
            Environment.SetEnvironmentVariable("SCDPD_POWER_SUPPLY", root)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Environment.SetEnvironmentVariable("SCDPD_POWER_SUPPLY", Nothing)
        End Sub
    End Class

    ''' <summary>
    ''' The user's saved area 東京都 千代田区 丸の内 一丁目 (group 1-A) with AP on, and that group's outage today from the
    ''' whole minute after minutes ahead (the schedule holds HHmm) to 23:59, so more than minutes and at most one more
    ''' away whatever second it is. The program counts down to the shown day's outages only: where the outage would start
    ''' less than two minutes before its end, this waits for the new day first.
    ''' </summary>
    Private Shared Sub PlanOutage(env As ProgramEnv, minutes As Integer)
        If Now.AddMinutes(minutes + 3).Date <> Today Then WaitFor(Function() Now.Hour = 0, (minutes + 4) * 60)
        Dim start As Date = Now.AddMinutes(minutes + 1)
        Using con As New SqliteConnection("Data Source=" & Path.Combine(env.Folder, "Data", "DB_KEIKAKUTEIDEN.sdf")),
              cmd As New SqliteCommand("INSERT INTO M_ADDRESS VALUES (1, '東京都', '千代田区', '丸の内', '1', 'A', '一丁目');" &
                                       "INSERT INTO T_SCHEDULE VALUES (1, @day, @start, '2359', '1', 'A', 0, '東京')", con)
            con.Open()
            cmd.Parameters.AddWithValue("@day", start.ToString("MMdd"))
            cmd.Parameters.AddWithValue("@start", start.ToString("HHmm"))
            cmd.ExecuteNonQuery()
        End Using
        With scdpd.My.MySettings.Default
            .my都県 = "東京都" : .my市区郡 = "千代田区" : .my大字通称 = "丸の内" : .my字丁目 = "一丁目"
            .myグループ = "1" : .myサブグループ = "A" : .自動電源OFF = True
        End With
    End Sub

    ''' <summary>Lets the program run (its workers report, its timers tick) until done holds.</summary>
    Friend Shared Sub WaitFor(done As Func(Of Boolean), Optional seconds As Integer = 20)
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until done()
            Assert.True(Now < limit, "still waiting after " & seconds & " s")
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The program's start, once its first 5-minute check (リセット, SetTimer, PowerSync) has run.</summary>
    Private Shared Function StartSettled() As scdpd.Form1
        Dim main As scdpd.Form1 = ProgramEnv.StartMain()
        WaitFor(Function() main.lblPowerLimit.Text <> "")
        Return main
    End Function

    ''' <summary>The calls the shutdown stand-in recorded.</summary>
    Friend Shared Function ShutdownCalls(env As ProgramEnv) As String()
        Dim file As String = Path.Combine(env.Folder, "shutdown.log")
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), New String() {})
    End Function

    Friend Shared Function LogLines(env As ProgramEnv) As String()
        Dim file As String = Path.Combine(env.Folder, "scdpd.log")
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file, Sjis), New String() {})
    End Function

    ''' <summary>The item of the settings menu (環境設定) with that value, chosen as a user does.</summary>
    Friend Shared Sub OpenSetting(main As scdpd.Form1, value As Integer)
        Dim box As ComboBox = CType(main.ecmbSysConSelect.Controls(0), ComboBox)
        box.SelectedIndex = main.ecmbSysConSelect.ItemList.Cast(Of ExComboBox.ListData).ToList().FindIndex(Function(li) CInt(li.ItemValue) = value)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    ' AP: for the group's outage 12 minutes ahead the status bar counts down to ten minutes before it and warns at
    ' each of the last minutes; at zero DL_CancelWait counts down from 60 and then shuts down: on battery
    ' shutdown.exe -s -f, the cause logged.
    <Fact>
    Public Sub AutoPowerOffCountsDownWarnsThenShutsDown()
        Using env As New ProgramEnv(), power As New Supplies(env, False, 100)
            PlanOutage(env, 12)
            scdpd.My.MySettings.Default.ログを収集する = True
            Dim countdown As FieldInfo = GetType(scdpd.Form1).GetField("ctsec", BindingFlags.Instance Or BindingFlags.NonPublic)
            Dim waited As String = Nothing
            ProgramEnv.Run(
                Sub(dialog)
                    Dim wait As scdpd.DL_CancelWait = TryCast(dialog, scdpd.DL_CancelWait)
                    If wait Is Nothing Then
                        ProgramEnv.Accept(dialog)
                    ElseIf waited Is Nothing Then
                        waited = wait.Text & " " & wait.lblCount.Text
                        wait.lblCount.Text = "02"   ' its own count, two seconds before the timeout
                    End If
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = StartSettled()   ' its first リセット would set the count back
                    WaitFor(Function() main.tspLblCountDown.Visible)
                    Assert.Matches("^00時間0[12]分\d\d秒$", main.tspLblCountDown.Text)
                    Assert.StartsWith("自動シャットダウンまで", main.tspLblMessage.Text)
                    countdown.SetValue(main, 61L)
                    WaitFor(Function() main.lblAlarm.Text = "あと1分で電源オフです")
                    countdown.SetValue(main, 1L)
                    WaitFor(Function() ShutdownCalls(env).Length > 0)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Equal("待ち処理の実行判断(オーバータイム) 60", waited)
            Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d -s -f$", ShutdownCalls(env).Single())
            Dim log As String() = LogLines(env)
            Assert.Contains(log, Function(line) line.EndsWith("計画停電シャットダウン(0)"))
            Assert.EndsWith("シャットダウン。ログアウトモード　開始", log.Last())
        End Using
    End Sub

    ' DL_CancelWait cancelled (here PL's at the first 5-minute check, Tokyo at 96%) does nothing: no shutdown, nothing
    ' logged, and the AP countdown that the request stopped goes on.
    <Fact>
    Public Sub ACancelledShutdownDoesNothingAndTheCountdownGoesOn()
        Using env As New ProgramEnv(), power As New Supplies(env, False, 100), server As New PowerCsvServer()
            PlanOutage(env, 21)
            server.PointAt()
            server.Serve(PowerCorpID.TOKYO, PowerCsvServer.Csv(PowerCorpID.TOKYO, 5000, 4800))
            scdpd.My.MySettings.Default.IsPowerSync = True
            Dim cancelled As Boolean = False
            ProgramEnv.Run(
                Sub(dialog)
                    If TypeOf dialog Is scdpd.DL_CancelWait Then
                        CType(dialog, scdpd.DL_CancelWait).Cancel_Button.PerformClick()
                        cancelled = True
                    Else
                        ProgramEnv.Accept(dialog)
                    End If
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    WaitFor(Function() cancelled)
                    WaitFor(Function() main.tmrPowerOff.Enabled)
                    Dim shown As String = main.tspLblCountDown.Text
                    WaitFor(Function() main.tspLblCountDown.Text <> shown)
                    Assert.Matches("^00時間1\d分\d\d秒$", main.tspLblCountDown.Text)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Empty(ShutdownCalls(env))
            Assert.DoesNotContain(LogLines(env), Function(line) line.Contains("シャットダウン。"))
        End Using
    End Sub

    ' Within ten minutes of the outage DL_PowerDown asks at once: 解除 turns AP off; 電源オフ shuts down without
    ' DL_CancelWait, and on mains an outage always hibernates, whatever SH says.
    <Fact>
    Public Sub WithinTenMinutesDL_PowerDownTurnsAPOffOrShutsDownAtOnce()
        Using env As New ProgramEnv(), power As New Supplies(env, True, 100)
            PlanOutage(env, 5)
            scdpd.My.MySettings.Default.シャットダウンをスタンバイモードにする = True
            Dim button As String = "Cancel_Button", asked As String = Nothing
            ProgramEnv.Run(
                Sub(dialog)
                    Dim down As scdpd.DL_PowerDown = TryCast(dialog, scdpd.DL_PowerDown)
                    If down Is Nothing Then Assert.IsNotType(Of scdpd.DL_CancelWait)(dialog) : ProgramEnv.Accept(dialog) : Return
                    asked = down.lblBoad.Text
                    CType(down.Controls.Find(button, True).Single(), Button).PerformClick()
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    WaitFor(Function() asked IsNot Nothing AndAlso Not main.cbxAutoPowerOff.Checked)
                    Assert.StartsWith("まもなく計画停電時間になります。", asked)
                    Assert.False(main.tmrPowerOff.Enabled)
                    ProgramEnv.Quit(main)

                    button = "OK_Button"
                    main = ProgramEnv.StartMain()
                    WaitFor(Function() LogLines(env).Length > 0)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.EndsWith("シャットダウン。休止モードまたは、スタンバイモード　開始", LogLines(env).Last())
            Assert.Empty(ShutdownCalls(env))
        End Using
    End Sub

    ' SH: the switch flips standby and hibernation (setting, tooltip, notice); a shutdown for another cause than an
    ' outage, here PL switched on by its button and a company at 99%, then suspends on mains in that state.
    <Fact>
    Public Sub StandbyOrHibernateChoosesTheSuspendState()
        Using env As New ProgramEnv(), power As New Supplies(env, True, 100), server As New PowerCsvServer()
            server.PointAt()
            server.Serve(PowerCorpID.KANSAI, PowerCsvServer.Csv(PowerCorpID.KANSAI, 2500, 2475))
            Dim notices As New List(Of String)
            ProgramEnv.Run(
                Sub(dialog)
                    If TypeOf dialog Is scdpd.F_AutoCloseMessage Then notices.Add(CType(dialog, scdpd.F_AutoCloseMessage).lblMessage.Text)
                    If TypeOf dialog Is scdpd.DL_CancelWait Then CType(dialog, scdpd.DL_CancelWait).OK_Button.PerformClick() Else ProgramEnv.Accept(dialog)
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = StartSettled()
                    main.btnHyberOrStandbySW.PerformClick()
                    Assert.True(scdpd.My.MySettings.Default.シャットダウンをスタンバイモードにする)
                    Assert.EndsWith("スタンバイ　ON", main.ttpMain.GetToolTip(main.btnHyberOrStandbySW))
                    main.btnPowerLinkSW.PerformClick()
                    main.tsmCCKanden.PerformClick()
                    WaitFor(Function() LogLines(env).Length > 0)
                    main.btnHyberOrStandbySW.PerformClick()
                    Assert.False(scdpd.My.MySettings.Default.シャットダウンをスタンバイモードにする)
                    Assert.EndsWith("休止　ON", main.ttpMain.GetToolTip(main.btnHyberOrStandbySW))
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Equal({"シャットダウンモード" & vbCrLf & "スタンバイ　ON", "電力連動シャットダウン" & vbCrLf & "ON", "シャットダウンモード" & vbCrLf & "休止　ON"}, notices)
            Assert.EndsWith("シャットダウン。スタンバイモード　開始", LogLines(env).Last())
            Assert.Empty(ShutdownCalls(env))
        End Using
    End Sub

    ' PL: F_PowerSync (環境設定 電力需給連動) keeps the switch, the threshold (90-99) and the company with its URL; the
    ' company's usage at the threshold brings DL_CancelWait, then on battery shutdown.exe -s -f.
    <Fact>
    Public Sub PowerLinkShutsDownAtTheThreshold()
        Using env As New ProgramEnv(), power As New Supplies(env, False, 90), server As New PowerCsvServer()
            server.PointAt()
            server.Serve(PowerCorpID.KANSAI, PowerCsvServer.Csv(PowerCorpID.KANSAI, 2500, 2400))   ' 96.0%
            Dim url As String = scdpd.My.MySettings.Default.電力需給状況ファイルURL_関西
            scdpd.My.MySettings.Default.電力需給状況ファイルURL_関西 = ""
            Dim waited As String = Nothing
            ProgramEnv.Run(
                Sub(dialog)
                    Dim sync As scdpd.F_PowerSync = TryCast(dialog, scdpd.F_PowerSync)
                    If sync IsNot Nothing AndAlso Not sync.cbxPowerSync.Checked Then
                        sync.cbxPowerSync.Checked = True
                        Assert.Equal((90D, 99D), (sync.numLimit.Minimum, sync.numLimit.Maximum))
                        sync.numLimit.Value = 96
                        sync.rdoKansaiden.Checked = True
                        sync.txtTargetUrl.Text = url
                        sync.BeginInvoke(New Action(AddressOf sync.btnSave.PerformClick))
                    ElseIf TypeOf dialog Is scdpd.DL_CancelWait Then
                        waited = dialog.Text
                        CType(dialog, scdpd.DL_CancelWait).OK_Button.PerformClick()
                    ElseIf sync Is Nothing Then
                        ProgramEnv.Accept(dialog)
                    End If
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = StartSettled()
                    OpenSetting(main, 4)
                    With scdpd.My.MySettings.Default
                        Assert.Equal((True, 96D, 2, url), (.IsPowerSync, .需給連動電源OFF閾値, .でんき予報対象電力会社ID, .電力需給状況ファイルURL_関西))
                    End With
                    WaitFor(Function() ShutdownCalls(env).Length > 0)
                    Assert.EndsWith("連動OFFまで0%", main.lblPowerLimit.Text)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Equal("待ち処理の実行判断(電力需給率閾値オーバー)", waited)
            Assert.EndsWith(" -s -f", ShutdownCalls(env).Single())
        End Using
    End Sub

    ' PS: each minute bwtAudit1Min shows the battery (line and bar); DL_PeekShift
    ' (環境設定 ピークシフト対策) keeps the switch and the threshold (10-90%), and at the next minute, the battery at or
    ' below it brings DL_CancelWait, which says the minutes of the battery line, then on battery shutdown.exe -s -f.
    <Fact>
    Public Sub PeakShiftShutsDownOnALowBattery()
        Using env As New ProgramEnv(), power As New Supplies(env, False, 20)
            With scdpd.My.MySettings.Default
                .ST_音声出力する = True : .SofTalkを使う = True : .ST_プログラムパス = VoiceLogUpdateTests.MakeSpeaker(env.Folder)
            End With
            Dim waited As String = Nothing
            ProgramEnv.Run(
                Sub(dialog)
                    Dim peak As scdpd.DL_PeekShift = TryCast(dialog, scdpd.DL_PeekShift)
                    If peak IsNot Nothing AndAlso Not peak.cbxPowerOFF.Checked Then
                        Assert.Equal((10D, 90D), (peak.nudLimit.Minimum, peak.nudLimit.Maximum))
                        peak.nudLimit.Value = 20
                        peak.cbxPowerOFF.Checked = True
                        peak.BeginInvoke(New Action(AddressOf peak.OK_Button.PerformClick))
                    ElseIf TypeOf dialog Is scdpd.DL_CancelWait Then
                        waited = dialog.Text
                        CType(dialog, scdpd.DL_CancelWait).OK_Button.PerformClick()
                    ElseIf peak Is Nothing Then
                        ProgramEnv.Accept(dialog)
                    End If
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = StartSettled()
                    WaitFor(Function() main.tspLblBattery.Visible)
                    Assert.Equal(("残20% 約20分", 20), (main.tspLblBattery.Text, main.tspProgress.Value))
                    OpenSetting(main, 6)
                    Assert.Equal((True, 20), (scdpd.My.MySettings.Default.電源で動作中でもバッテリチェックする, scdpd.My.MySettings.Default.バッテリ容量閾値))
                    main.bwtAudit1Min.ReportProgress(10)   ' the next minute's reading, not waited for
                    WaitFor(Function() ShutdownCalls(env).Length > 0)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Equal("待ち処理の実行判断(バッテリー残存量閾値オーバー)", waited)
            Assert.EndsWith(" -s -f", ShutdownCalls(env).Single())
            Assert.Contains(File.ReadAllLines(Path.Combine(env.Folder, "said.txt")), Function(line) line.EndsWith("稼働時間限界まで、約20分"))
        End Using
    End Sub

    ' With PT on (and no peak hours to wait for), the minute's report of bwtAudit1Min still shows the battery.
    <Fact>
    Public Sub WithThePeakTimePlanOnTheBatteryStillShows()
        Using env As New ProgramEnv(), power As New Supplies(env, False, 80)
            scdpd.My.MySettings.Default.ピークタイム用電源プランで動作する = True
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    WaitFor(Function() main.tspLblBattery.Visible)
                    Assert.StartsWith("残80%", main.tspLblBattery.Text)
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub
End Class
