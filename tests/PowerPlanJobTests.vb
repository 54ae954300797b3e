Imports System.Drawing
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports GarvaNex.Common.TcUserControl
Imports scdpd.C_PowerInfo

''' <summary>
''' The power-plan jobs up to C_PowerConfig, whose powercfg this host lacks: it lists no plans and reads no
''' current plan (GetNowGUID is ""). A plan switch that the program asks for shows in its voice (a speech
''' program of the test's own) and its log (scdpd.log in the current folder).
''' </summary>
Public Class PowerPlanJobTests
    ''' <summary>An answer for ProgramEnv.Run: notes the first line of each message (Mono's MessageBoxForm.msgbox_text)
    ''' and answers it No when it starts with one of noTo, else Yes; closes F_AutoCloseMessage after noting it; hands
    ''' each other dialog that no message covers to other.</summary>
    Private Shared Function Answer(said As List(Of String), other As Action(Of Form), ParamArray noTo As String()) As Action(Of Form)
        Return Sub(dialog)
                   Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                   If text IsNot Nothing Then
                       said.Add(CStr(text.GetValue(dialog)).Split({vbCrLf, vbLf}, StringSplitOptions.None)(0))
                       dialog.DialogResult = If(noTo.Any(Function(no) said.Last().StartsWith(no)), DialogResult.No, DialogResult.Yes)
                   ElseIf TypeOf dialog Is scdpd.F_AutoCloseMessage Then
                       said.Add(CType(dialog, scdpd.F_AutoCloseMessage).lblMessage.Text)
                       dialog.Close()
                   ElseIf dialog.Visible AndAlso dialog.Enabled Then   ' loaded, and no message of the program on it
                       other(dialog)
                   End If
               End Sub
    End Function

    ''' <summary>The program started, once its first 5-minute check has run; what it said until then is forgotten
    ''' (the shipped database has no addresses for the prefecture shown).</summary>
    Private Shared Function Start(said As List(Of String)) As scdpd.Form1
        Dim main As scdpd.Form1 = ProgramEnv.StartMain()
        PumpUntil(Function() main.lblPowerLimit.Text <> "")
        said.Clear()
        Return main
    End Function

    ''' <summary>Settings menu item 7, ﾋﾟｰｸﾀｲﾑ連動(PT): DL_PowerManage, until it closes.</summary>
    Private Shared Sub OpenManager(main As scdpd.Form1)
        main.ecmbSysConSelect.SelectedValue = 7
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.ecmbSysConSelect.Controls(0), {EventArgs.Empty})
    End Sub

    ''' <summary>The messages of the program's log so far (its lines without their time).</summary>
    Private Shared Function Logged(env As ProgramEnv) As String()
        Dim log As String = Path.Combine(env.Folder, "scdpd.log")
        Return If(File.Exists(log), File.ReadAllLines(log, Encoding.GetEncoding("shift_jis")).Select(Function(l) l.Substring(l.IndexOf(" "c) + 1)).ToArray(), {})
    End Function

    ''' <summary>Lets the program's workers report for some seconds, until done.</summary>
    Private Shared Sub PumpUntil(done As Func(Of Boolean), Optional seconds As Integer = 10)
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until done() OrElse Now > limit
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ' PT: turning it on turns PS off after asking; the peak hours in the company's CSV (an hour ahead) set the
    ' countdown, one tmrPeekTime tick a minute; at the start the peak plan is asked for, at the end the default
    ' plan, each said and logged; closing the program asks for the default plan again. From 23:00 today's peak
    ' hours are over: nothing is counted down or switched.
    <Fact>
    Public Sub PeakTimePlanSwitchesAtThePeakHoursOfTheCsv()
        Using env As New ProgramEnv(), server As New PowerCsvServer()
            Dim peak As Date = Today.AddHours(Math.Min(Now.Hour + 1, 22))   ' from 22:00 the peak runs now
            server.PointAt()
            server.Serve(PowerCorpID.TOKYO, PowerCsvServer.Csv(PowerCorpID.TOKYO, 5000, 4000, peak.Hour & ":00～" & (peak.Hour + 1) & ":00"))
            Dim said As String = Path.Combine(env.Folder, "said.txt")
            With scdpd.My.MySettings.Default
                .電源で動作中でもバッテリチェックする = True   ' PS on
                .電源プランGUID = "peak-plan"
                .デフォルト電源プランGUID = "default-plan"
                .ST_音声出力する = True
                .SofTalkを使う = True
                .ST_プログラムパス = VoiceLogUpdateTests.MakeSpeaker(env.Folder)
                .ログを収集する = True
            End With
            ' minutes left until a time, as the timer counts them from whole seconds (a peak already running: its first tick)
            Dim ticksUntil = Function(time As Date) Math.Max(1, CInt(Math.Ceiling(DateDiff(DateInterval.Second, Now, time) / 60)))
            Dim asked As New List(Of String)
            Dim switches As New List(Of Integer)
            Dim startLeast, startMost, endLeast As Integer
            Dim over As Boolean
            ProgramEnv.Run(Answer(asked, AddressOf ProgramEnv.Accept),
                Sub()
                    Dim main As scdpd.Form1 = Start(asked)
                    startMost = ticksUntil(peak)
                    main.btnPeekTimeLinkageSW.PerformClick()
                    startLeast = ticksUntil(peak)
                    Assert.Equal({"ピークシフト/バッテリ低下　シャットダウン適用中です。", "ピークタイム連動" & vbCrLf & "電源プラン適用　ON"}, asked)
                    With scdpd.My.MySettings.Default
                        Assert.Equal((False, True), (.電源で動作中でもバッテリチェックする, .ピークタイム用電源プランで動作する))
                    End With
                    over = Not main.tmrPeekTime.Enabled
                    Dim tick As MethodInfo = GetType(Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance)
                    Dim ticks As Integer = 0
                    Do While main.tmrPeekTime.Enabled AndAlso ticks < 200
                        ticks += 1
                        tick.Invoke(main.tmrPeekTime, {EventArgs.Empty})
                        If File.Exists(said) AndAlso File.ReadAllLines(said).Length > switches.Count Then
                            switches.Add(ticks)
                            If switches.Count = 1 Then endLeast = ticks + ticksUntil(peak.AddHours(1))
                        End If
                    Loop
                    ProgramEnv.Quit(main)
                End Sub)
            If over Then
                Assert.True(Now >= peak.AddHours(1))   ' today's peak hours are over
            Else
                Assert.Equal(2, switches.Count)
                Assert.InRange(switches(0), startLeast, startMost)
                Assert.InRange(switches(1), endLeast, endLeast + 1)
            End If
            Dim voiced As String() = {"/W:　ピークタイム開始。電源プランをピークタイム用に切り替えました。",
                                      "/W:　ピークタイム終了。電源プランをデフォルト用に戻しました。",
                                      "/W:電源管理解放。電源プランをデフォルト用に戻しました。"}.Skip(If(over, 2, 0)).ToArray()
            Assert.Equal(voiced, VoiceLogUpdateTests.WaitForLines(said, voiced.Length))
            Assert.Equal({"ピークタイム連動電源プラン切替", "ピークタイム連動電源プラン切替", "デフォルトプラン切戻"}.Skip(If(over, 2, 0)), Logged(env).Skip(1))   ' after ログ作成
        End Using
    End Sub

    ' The idle plan: マウス無操作時間 stored by the manager starts bwtSilent1sec; nothing happens while its
    ' minute runs, its report at the end (a step each second, so the test sends it) asks for the idle plan, a
    ' mouse movement for the default plan back, and 0 minutes stops the worker. (This host reads no current
    ' plan, so the default and idle plans the manager stores are the empty ones.)
    <Fact>
    Public Sub IdlePlanAfterTheSetMinutesAndBackOnMovement()
        Using env As New ProgramEnv()
            scdpd.My.MySettings.Default.ログを収集する = True
            Dim minutes As Integer = 1
            Dim asked As New List(Of String)
            ProgramEnv.Run(Answer(asked,
                Sub(dialog)
                    If TypeOf dialog IsNot scdpd.DL_PowerManage Then ProgramEnv.Accept(dialog) : Return
                    CType(dialog, scdpd.DL_PowerManage).nudSilentTM.Value = minutes
                    CType(dialog, scdpd.DL_PowerManage).OK_Button.PerformClick()
                End Sub),
                Sub()
                    Dim main As scdpd.Form1 = Start(asked)
                    OpenManager(main)
                    Assert.Equal((1, True), (scdpd.My.MySettings.Default.マウス無操作時間, main.bwtSilent1sec.IsBusy))
                    PumpUntil(Function() False, 3)
                    Assert.DoesNotContain("無操作用電源プラン切替", Logged(env))
                    Dim status As FieldInfo = GetType(scdpd.Form1).GetField("_mouseStatus", BindingFlags.NonPublic Or BindingFlags.Instance)
                    status.SetValue(main, [Enum].ToObject(status.FieldType, 1))   ' MOUSE_STATUS.NOTMOVE
                    main.bwtSilent1sec.ReportProgress(10)
                    PumpUntil(Function() Logged(env).Contains("無操作用電源プラン切替"))
                    Cursor.Position = Cursor.Position + New Size(5, 5)
                    PumpUntil(Function() Logged(env).Contains("無操作用電源プラン切戻"))
                    Assert.Equal({"無操作用電源プラン切替", "無操作用電源プラン切戻"}, Logged(env).Skip(1))
                    minutes = 0
                    OpenManager(main)
                    PumpUntil(Function() Not main.bwtSilent1sec.IsBusy)
                    Assert.False(main.bwtSilent1sec.IsBusy)
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub

    ' 電源プラン設定 lists what C_PowerConfig returns (nothing here, so the test lists three plans as Windows
    ' would) and on OK stores the default, peak-time and idle plans, the minutes and PT, PS off after asking;
    ' 削除 of the idle and of the peak-time plan clears their settings at once (the deletion itself is
    ' powercfg's); 電源プランの共有 opens F_PowerPlanImEx: no sample for this host, the file and folder pickers.
    <Fact>
    Public Sub ManagerStoresThePlansAndDeletingAPlanClearsItsSettings()
        Using env As New ProgramEnv()
            scdpd.My.MySettings.Default.電源で動作中でもバッテリチェックする = True   ' PS on
            Dim list =
                Sub(manager As scdpd.DL_PowerManage)
                    For Each box As ExComboBox In {manager.ecmbDefaultScheme, manager.ecmbPeekTimeScheme, manager.ecmbSilentPlan}
                        box.ItemList = New ArrayList({"default-plan", "peak-plan", "idle-plan"}.Select(Function(id) New ExComboBox.ListData With {.ItemDisplay = id.Replace("-plan", ""), .ItemValue = id}).ToArray())
                    Next
                End Sub
            Dim steps As New Queue(Of Action(Of Form))
            Dim manage = Sub(work As Action(Of scdpd.DL_PowerManage)) steps.Enqueue(Sub(f) work(CType(f, scdpd.DL_PowerManage)))
            Dim share = Sub(click As Func(Of scdpd.F_PowerPlanImEx, Button)) steps.Enqueue(Sub(f) f.BeginInvoke(New Action(AddressOf click(CType(f, scdpd.F_PowerPlanImEx)).PerformClick)))
            manage(Sub(m)
                       list(m)
                       m.ecmbDefaultScheme.SelectedValue = "default-plan"
                       m.ecmbPeekTimeScheme.SelectedValue = "peak-plan"
                       m.ecmbSilentPlan.SelectedValue = "idle-plan"
                       m.nudSilentTM.Value = 5
                       m.BeginInvoke(New Action(Sub() m.cbxPSLPM.Checked = True))
                   End Sub)
            manage(Sub(m) m.BeginInvoke(New Action(AddressOf m.OK_Button.PerformClick)))
            manage(Sub(m)
                       list(m)
                       m.ecmbDefaultScheme.SelectedValue = "idle-plan"
                       m.BeginInvoke(New Action(AddressOf m.btnDelete.PerformClick))
                   End Sub)
            manage(Sub(m)
                       m.ecmbDefaultScheme.SelectedValue = "peak-plan"
                       m.BeginInvoke(New Action(AddressOf m.btnDelete.PerformClick))
                   End Sub)
            manage(Sub(m) m.BeginInvoke(New Action(AddressOf m.btnImExPort.PerformClick)))
            share(Function(f) f.btnSampleImport)
            steps.Enqueue(Sub(f) CType(f, scdpd.F_PowerPlanImEx).TabControl1.SelectedIndex = 1)   ' インポート/エクスポート
            share(Function(f) f.btnFileSelect)
            share(Function(f) f.btnFolderSelect)
            share(Function(f) f.btnClose)
            manage(Sub(m) m.BeginInvoke(New Action(AddressOf m.Cancel_Button.PerformClick)))
            Dim asked As New List(Of String)
            ProgramEnv.Run(Answer(asked,
                Sub(dialog)
                    If TypeOf dialog Is scdpd.DL_Readme Then
                        ProgramEnv.Accept(dialog)
                    ElseIf TypeOf dialog Is scdpd.DL_PowerManage OrElse TypeOf dialog Is scdpd.F_PowerPlanImEx Then
                        If Application.OpenForms(Application.OpenForms.Count - 1) Is dialog Then steps.Dequeue()(dialog)   ' on top
                    Else
                        asked.Add(dialog.Text)   ' a file or folder picker
                        dialog.Close()
                    End If
                End Sub, "現在適用中の電源プランを"),
                Sub()
                    Dim main As scdpd.Form1 = Start(asked)
                    OpenManager(main)
                    With scdpd.My.MySettings.Default
                        Assert.Equal(("default-plan", "peak-plan", True, False, "idle-plan", 5),
                                     (.デフォルト電源プランGUID, .電源プランGUID, .ピークタイム用電源プランで動作する, .電源で動作中でもバッテリチェックする, .無操作電源プランGUID, .マウス無操作時間))
                        Assert.True(main.bwtSilent1sec.IsBusy)
                        OpenManager(main)
                        Assert.Equal(("default-plan", "", False, "", 0),
                                     (.デフォルト電源プランGUID, .電源プランGUID, .ピークタイム用電源プランで動作する, .無操作電源プランGUID, .マウス無操作時間))
                    End With
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Equal({"ピークシフトシャットダウン、適用中です。",
                          "現在適用中の電源プランを、ピークタイムからの復帰時の電源プランとしますか？",
                          "無操作時用に選択中の電源プランです。", "設定解除完了", "このプランをPCから削除しますか？",
                          "ピークタイム用に選択中の電源プランです。", "設定解除完了", "このプランをPCから削除しますか？",
                          "サンプルファイルが無いか壊れています。", "インポートする電源プランファイルの選択", "Browse For Folder",
                          "現在適用中の電源プランを、ピークタイムからの復帰時の電源プランとしますか？"}, asked)
            Assert.Empty(steps)
        End Using
    End Sub
End Class
