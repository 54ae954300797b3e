Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms

Public Class VoiceLogUpdateTests
    ''' <summary>A speech program of the test's own: it writes each argument it gets on a line of said.txt.</summary>
    Friend Shared Function MakeSpeaker(folder As String) As String
        Dim speaker As String = Path.Combine(folder, "speaker.sh")
        File.WriteAllText(speaker, "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" >> """ & Path.Combine(folder, "said.txt") & """" & vbLf)
        Process.Start("chmod", "+x " & speaker).WaitForExit()
        Return speaker
    End Function

    ''' <summary>The lines of a file once it holds count of them (the program writes it from another process).</summary>
    Friend Shared Function WaitForLines(file As String, count As Integer, Optional encoding As Encoding = Nothing) As String()
        Dim limit As Date = Now.AddSeconds(10)
        Do
            Dim lines As String() = If(IO.File.Exists(file), IO.File.ReadAllLines(file, If(encoding, Encoding.UTF8)), {})
            If lines.Length >= count OrElse Now > limit Then Return lines
            Thread.Sleep(50)
        Loop
    End Function

    ' 音声メッセージ環境設定 from the tray: the defaults load (volume 100 shown as 100), 試験 starts
    ' the chosen speech program with its options and /W:text, 起動 starts it bare, OK saves. Then
    ' the program's own messages go the same way (closing switches back to the default power plan
    ' and says so), and with the built-in voice M_Comon.ComSubVoice has the Speech stand-in render
    ' a wave.
    <Fact>
    Public Sub VoiceSettingsAreSavedAndTheProgramSpeaksThroughTheChosenVoice()
        Using env As New ProgramEnv()
            Dim speaker As String = MakeSpeaker(env.Folder)
            Dim said As String = Path.Combine(env.Folder, "said.txt")
            scdpd.My.MySettings.Default.デフォルト電源プランGUID = "default-plan"   ' not the active plan
            Dim answered As Boolean = False
            ProgramEnv.Run(
                Sub(dialog)
                    If TypeOf dialog IsNot scdpd.DL_STConfig Then
                        ProgramEnv.Accept(dialog)
                    ElseIf Not answered AndAlso dialog.Visible AndAlso dialog.Enabled Then   ' not under a message of the program
                        answered = True
                        Dim voice As scdpd.DL_STConfig = CType(dialog, scdpd.DL_STConfig)
                        Assert.Equal((False, False, 100, "100"), (voice.cbxVoiceUse.Checked, voice.cbxUseSofTalk.Checked, voice.trbVolume.Value, voice.lblVolVal.Text))
                        voice.cbxVoiceUse.Checked = True
                        voice.cbxUseSofTalk.Checked = True
                        voice.txtPath.Text = speaker
                        voice.txtOption.Text = "/X:1"
                        voice.btnTest.PerformClick()
                        Assert.Equal({"/X:1", "/W:動作テストです。"}, WaitForLines(said, 2))
                        File.Delete(said)
                        voice.tabOutSelect.SelectedIndex = 1   ' SofTalk出力
                        voice.btnExecSofTalk.PerformClick()   ' 起動: the program with no arguments
                        Assert.Equal({""}, WaitForLines(said, 1))
                        File.Delete(said)
                        voice.OK_Button.PerformClick()
                    End If
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    main.tsmSoftalkConfig.PerformClick()
                    With scdpd.My.MySettings.Default
                        Assert.Equal((True, True, speaker, "/X:1"), (.ST_音声出力する, .SofTalkを使う, .ST_プログラムパス, .ST_オプション))
                    End With
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.True(answered)
            Assert.Equal({"/X:1", "/W:電源管理解放。電源プランをデフォルト用に戻しました。"}, WaitForLines(said, 2))

            scdpd.My.MySettings.Default.SofTalkを使う = False
            scdpd.M_Comon.ComSubVoice("内蔵の声")
            Dim tool As Object = GetType(scdpd.M_Comon).GetField("_vc", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
            Dim player = CType(GetType(GarvaNex.Common.C_VoiceMessage).GetField("_spl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tool), Media.SoundPlayer)
            Dim wave As Byte() = CType(player.Stream, MemoryStream).ToArray()
            ' Without a sound device Mono plays through a stand-in device that takes no frames: the playback never
            ' ends and keeps a core busy for the tests that follow. Once it plays, it is stopped as the program does.
            Dim playing As FieldInfo = GetType(Media.SoundPlayer).GetField("adata", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim limit As Date = Now.AddSeconds(10)
            Do While playing.GetValue(player) Is Nothing AndAlso Now < limit
                Thread.Sleep(10)
            Loop
            scdpd.M_Comon.ComSubVoiceStop()
            Assert.Equal("RIFF", Encoding.ASCII.GetString(wave, 0, 4))
        End Using
    End Sub

    ' ログ管理 from the tray: the folder and file come from TcLogManagerConfig.xml, ログ確認 makes the
    ' missing file (opening it is the desktop's: Mono answers Access denied, the program's message
    ' closes), OK writes the XML; the program then logs (closing switches back to the default
    ' plan), and with logging off KTWriteLog writes nothing.
    <Fact>
    Public Sub LogSettingsWriteTheConfigAndTheProgramLogsOnlyWhileLoggingIsOn()
        Using env As New ProgramEnv()
            Dim folder As String = Directory.CreateDirectory(Path.Combine(env.Folder, "logs")).FullName
            Dim log As String = Path.Combine(folder, "kt.log")
            Dim sjis As Encoding = Encoding.GetEncoding("shift_jis")
            scdpd.My.MySettings.Default.デフォルト電源プランGUID = "default-plan"
            Dim stage As Integer = 0
            ProgramEnv.Run(
                Sub(dialog)
                    If TypeOf dialog IsNot scdpd.DL_LogConfig Then
                        ProgramEnv.Accept(dialog)
                    ElseIf dialog.Visible AndAlso dialog.Enabled Then   ' not under a message of the program
                        Dim config As scdpd.DL_LogConfig = CType(dialog, scdpd.DL_LogConfig)
                        If stage = 0 Then
                            stage = 1
                            Assert.Equal((False, ".", "scdpd.log"), (config.cbxLogGet.Checked, config.txtPath.Text, config.txtFile.Text))
                            config.cbxLogGet.Checked = True
                            config.txtPath.Text = folder
                            config.txtFile.Text = "kt.log"
                        End If
                        If stage = 1 AndAlso Not File.Exists(log) Then   ' again if a message of the program came first
                            config.BeginInvoke(New Action(AddressOf config.btnOpenFile.PerformClick))   ' its own message is answered too
                        ElseIf stage = 1 Then
                            stage = 2
                            Assert.EndsWith(" ログ作成", File.ReadAllLines(log, sjis).Single())
                            config.OK_Button.PerformClick()
                        End If
                    End If
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    main.tsmLogConfig.PerformClick()
                    Assert.True(scdpd.My.MySettings.Default.ログを収集する)
                    Dim xml As String = File.ReadAllText(Path.Combine(env.Folder, "TcLogManagerConfig.xml"))
                    Assert.Contains("<FolderPath>" & folder & "</FolderPath>", xml)
                    Assert.Contains("<FileName>kt.log</FileName>", xml)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Equal(2, stage)
            Assert.EndsWith(" デフォルトプラン切戻", WaitForLines(log, 2, sjis).Last())

            scdpd.My.MySettings.Default.ログを収集する = False
            scdpd.M_Comon.KTWriteLog(New GarvaNex.common.TcLogManager.TcLogManager(), "書かない")
            Assert.Equal(2, File.ReadAllLines(log, sjis).Length)
        End Using
    End Sub

    ' Started here the program is no ClickOnce deployment: the auto-update box stays hidden and off
    ' and no update check runs. Waking up (WM_POWERBROADCAST, PBT_APMRESUMEAUTOMATIC) runs
    ' AutoRestart's other branch: the day goes back to today and the peak-time timer is set again
    ' (stopped, as peak-time plans are off).
    <Fact>
    Public Sub NotDeployedTheUpdateBoxStaysHiddenAndWakingUpMovesTheDayToToday()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    Assert.Equal((False, False, False), (main.cbxAutoUpdate.Visible, main.cbxAutoUpdate.Checked, main.bwtAuditUpdate.IsBusy))
                    main.dtpDay.Value = Today.AddDays(-3)
                    main.tmrPeekTime.Start()
                    Dim wakeUp As Message = Message.Create(main.Handle, &H218, New IntPtr(&H12), IntPtr.Zero)
                    GetType(Form).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {wakeUp})
                    Assert.Equal(Today, main.dtpDay.Value.Date)
                    Assert.False(main.tmrPeekTime.Enabled)
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub
End Class
