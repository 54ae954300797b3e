Imports System.Globalization
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Remote shutdown by e-mail (RC) through the program, polling a POP3 responder on 127.0.0.1: the settings dialog
''' (環境設定 遠隔操作), the RC switch, the mail worker and the received-mail log.
''' </summary>
Public Class RemoteMailJobTests
    Shared Sub New()
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs"))
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>A mail sent now, relayed by way of the given Received header.</summary>
    Private Shared Function Mail(from As String, subject As String, Optional received As String = "from pc (pc [192.0.2.7])" & vbCrLf & vbTab & "by mx.example.com") As String
        Dim sent As String = Date.UtcNow.ToString("ddd, d MMM yyyy HH:mm:ss +0000", CultureInfo.InvariantCulture)
        Return "Received: " & received & "; " & sent & vbCrLf & "From: " & from & vbCrLf & "Subject: " & subject & vbCrLf &
               "Date: " & sent & vbCrLf & vbCrLf & "off" & vbCrLf
    End Function

    ''' <summary>RC on, host pc01, polling the responder for boss@example.com with the password stored plain.</summary>
    Private Shared Sub Configure(server As Pop3Responder)
        With scdpd.My.MySettings.Default
            .IsRemoteControl = True : .受信メールサーバ = "127.0.0.1" : .受信ポート番号 = server.Port : .受信アカウント = "pc"
            .受信メールサーバパスワード = server.Password : .ホスト識別名 = "pc01" : .送信元許可メールアドレス1 = "boss@example.com"
        End With
    End Sub

    ''' <summary>An answer for ProgramEnv.Run: notes each message (a message box's text, F_AutoCloseMessage's label,
    ''' DL_CancelWait's title), answers はい, lets DL_CancelWait shut down at once and hands other dialogs to other.</summary>
    Private Shared Function Answer(said As List(Of String), Optional other As Action(Of Form) = Nothing) As Action(Of Form)
        Return Sub(dialog)
                   Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                   If text IsNot Nothing Then
                       said.Add(CStr(text.GetValue(dialog)))
                       dialog.DialogResult = DialogResult.Yes
                   ElseIf TypeOf dialog Is scdpd.F_AutoCloseMessage Then
                       said.Add(CType(dialog, scdpd.F_AutoCloseMessage).lblMessage.Text)
                       dialog.Close()
                   ElseIf TypeOf dialog Is scdpd.DL_CancelWait Then
                       said.Add(dialog.Text)
                       CType(dialog, scdpd.DL_CancelWait).OK_Button.PerformClick()
                   ElseIf other IsNot Nothing Then
                       other(dialog)
                   Else
                       ProgramEnv.Accept(dialog)
                   End If
               End Sub
    End Function

    ''' <summary>The program started until its mail worker has polled the responder once.</summary>
    Private Shared Sub PollOnce(server As Pop3Responder, said As List(Of String))
        ProgramEnv.Run(Answer(said),
            Sub()
                Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                ShutdownJobTests.WaitFor(Function() server.Commands.ToArray().Contains("QUIT"))
                ProgramEnv.Quit(main)
            End Sub)
    End Sub

    ' Settings with the password stored encrypted, then a KT_POFF from an allowed address: the worker logs in with
    ' that password, logs the mail, deletes it on the server (DELE, then QUIT) and asks DL_CancelWait, which ends in
    ' shutdown.exe -s -f on battery.
    <Fact>
    Public Sub AnAllowedSendersKT_POFFIsLoggedDeletedAndShutsDown()
        Using env As New ProgramEnv(), power As New ShutdownJobTests.Supplies(env, False, 90),
              server As New Pop3Responder(Mail("Boss <boss@example.com>", "KT_POFF")) With {.Password = "pop-pass"}
            Dim said As New List(Of String)
            ProgramEnv.Run(Answer(said,
                Sub(dialog)
                    Dim edit As scdpd.DL_EditRemoteControl = TryCast(dialog, scdpd.DL_EditRemoteControl)
                    If edit Is Nothing Then ProgramEnv.Accept(dialog) : Return
                    edit.cbxIsRemoteControl.Checked = True
                    edit.txtPopServer.Text = "127.0.0.1" : edit.nudPortNo.Value = server.Port : edit.txtAcount.Text = "pc"
                    edit.txtPass.Text = "pop-pass" : edit.cbxIsEncrypt.Checked = True : edit.txtHostName.Text = "pc01"
                    edit.txtAllowMail1.Text = "boss@example.com"
                    edit.BeginInvoke(New Action(AddressOf edit.OK_Button.PerformClick))
                End Sub),
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    ShutdownJobTests.OpenSetting(main, 5)
                    Assert.NotEqual("pop-pass", scdpd.My.MySettings.Default.受信メールサーバパスワード)
                    ShutdownJobTests.WaitFor(Function() ShutdownJobTests.ShutdownCalls(env).Length > 0)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Contains("PASS pop-pass", server.Commands)
            Assert.Equal({"DELE 1", "QUIT"}, server.Commands.Skip(server.Commands.Count - 2))
            Assert.Empty(server.Messages)
            Assert.Matches("^Boss <boss@example.com>\|KT_POFF\|Received from pc \(pc \[192.0.2.7\]\)by mx.example.com; ",
                           DbManagementTests.Sql(env, "SELECT TM_FROM, TM_SUBJECT, TM_HEADER FROM T_MAILLOG").Single())
            Assert.Contains(ShutdownJobTests.LogLines(env), Function(line) line.EndsWith("遠隔操作受信 Boss <boss@example.com>"))
            Assert.Contains("保存しました", said)   ' the worker's 「データがない」 check may come between
            Assert.Equal("待ち処理の実行判断(遠隔操作)", said.Last())
            Assert.EndsWith(" -s -f", ShutdownJobTests.ShutdownCalls(env).Single())
        End Using
    End Sub

    ' A KT_POFF for another host is not read; one from an address not allowed (one that only holds the allowed
    ' address too) is logged and left on the server.
    <Fact>
    Public Sub AnotherHostsOrAStrangersMailIsLeft()
        Using env As New ProgramEnv(), server As New Pop3Responder(Mail("boss@example.com", "KT_POFF pc02"), Mail("someone@example.net", "KT_POFF pc01"),
                                                                   Mail("Big <bigboss@example.com>", "KT_POFF pc01"))
            Configure(server)
            Dim said As New List(Of String)
            PollOnce(server, said)
            Assert.Equal({"someone@example.net|KT_POFF pc01", "Big <bigboss@example.com>|KT_POFF pc01"},
                         DbManagementTests.Sql(env, "SELECT TM_FROM, TM_SUBJECT FROM T_MAILLOG"))
            Assert.DoesNotContain("RETR 1", server.Commands)
            Assert.Equal(3, server.Messages.Count)
            Assert.DoesNotContain(said, Function(s) s.StartsWith("待ち処理"))
        End Using
    End Sub

    ' The spam list (the settings dialog's 受信ログ) shows its one column, 送信サーバアドレス; a server typed into its new
    ' row is stored by 登録 as one row. Right after "by" in the Received header, it makes the allowed sender's KT_POFF
    ' logged and left.
    <Fact>
    Public Sub AMailByWayOfAListedSpamServerIsLoggedAndLeft()
        Using env As New ProgramEnv(), server As New Pop3Responder(Mail("boss@example.com", "KT_POFF", "from relay (relay [192.0.2.9])" & vbCrLf & vbTab & "by spam.example.org"))
            Configure(server)
            Dim said As New List(Of String)
            ProgramEnv.Run(Answer(said),
                Sub()
                    Using edit As New scdpd.DL_EditRemoteControl()
                        edit.Show()
                        edit.tabMain.SelectTab(2)
                        Dim list As DataGridView = edit.dgvList
                        Assert.Equal({"送信サーバアドレス"}, list.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.HeaderText))
                        Dim cell As Drawing.Rectangle = list.GetCellDisplayRectangle(1, 0, False)
                        GetType(DataGridView).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {New MouseEventArgs(MouseButtons.Left, 1, cell.X + 5, cell.Y + 5, 0)})
                        list.CurrentCell.Value = "spam.example.org"
                        edit.btnRegServer.PerformClick()
                    End Using
                End Sub)
            Assert.Equal({"登録しました"}, said)
            Assert.Equal({"0|spam.example.org"}, DbManagementTests.Sql(env, "SELECT MS_ID, MS_SERVER FROM M_SERVERLIST"))
            PollOnce(server, said)
            Assert.Single(DbManagementTests.Sql(env, "SELECT TM_ID FROM T_MAILLOG"))
            Assert.Single(server.Messages)
            Assert.DoesNotContain(said, Function(s) s.StartsWith("待ち処理"))
        End Using
    End Sub

    ' RC: the switch refuses while a mail setting is empty (here the account); with all of them set it turns RC on and
    ' the mail worker polls; OFF stops it.
    <Fact>
    Public Sub TheRCSwitchRefusesWithASettingEmptyElseStartsPolling()
        Using env As New ProgramEnv(), server As New Pop3Responder()
            Configure(server)
            scdpd.My.MySettings.Default.IsRemoteControl = False
            scdpd.My.MySettings.Default.受信アカウント = ""
            scdpd.My.MySettings.Default.メール問合間隔 = 1
            Dim said As New List(Of String)
            ProgramEnv.Run(Answer(said),
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    ShutdownJobTests.WaitFor(Function() main.lblPowerLimit.Text <> "")   ' the start's own messages said
                    main.btnRemoteSW.PerformClick()
                    Assert.Equal(("先に環境設定をしてください", False), (said.Last(), scdpd.My.MySettings.Default.IsRemoteControl))
                    scdpd.My.MySettings.Default.受信アカウント = "pc"
                    main.btnRemoteSW.PerformClick()
                    Assert.Equal(("遠隔操作シャットダウン" & vbCrLf & "ON", True), (said.Last(), scdpd.My.MySettings.Default.IsRemoteControl))
                    ShutdownJobTests.WaitFor(Function() server.Commands.ToArray().Contains("QUIT"))
                    main.btnRemoteSW.PerformClick()
                    Assert.Equal(("遠隔操作シャットダウン" & vbCrLf & "OFF", False), (said.Last(), scdpd.My.MySettings.Default.IsRemoteControl))
                    ShutdownJobTests.WaitFor(Function() Not main.bwtMail.IsBusy)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Contains("USER pc", server.Commands)
        End Using
    End Sub

    ' The mail log (the settings dialog's ログ管理画面を開く) opens on the first row's header; a row clicked shows its
    ' header; 削除 of the selected rows removes them from T_MAILLOG.
    <Fact>
    Public Sub TheMailLogShowsTheHeaderAndDeletesTheSelectedRows()
        Using env As New ProgramEnv()
            DbManagementTests.Sql(env, "INSERT INTO T_MAILLOG VALUES (0, 'a@example.com', 'KT_POFF', 'Received a', '2024-05-01 12:00:00')," &
                                       "(1, 'b@example.com', 'KT_POFF', 'Received b', '2024-05-01 12:01:00')")
            Dim said As New List(Of String), opened As String = Nothing, shown As String = Nothing
            ProgramEnv.Run(Answer(said,
                Sub(dialog)
                    Dim log As scdpd.F_MailLog = CType(dialog, scdpd.F_MailLog)
                    opened = log.txtHeaders.Text
                    log.dgvList.ClearSelection()
                    log.dgvList.Rows(1).Selected = True
                    GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(log.dgvList, {EventArgs.Empty})
                    shown = log.txtHeaders.Text
                    log.btnDelete.PerformClick()
                    log.Close()
                End Sub),
                Sub()
                    Using edit As New scdpd.DL_EditRemoteControl()
                        edit.Show()
                        edit.tabMain.SelectTab(2)
                        edit.Button1.PerformClick()
                    End Using
                End Sub)
            Assert.Equal(("Received a", "Received b"), (opened, shown))
            Assert.Equal({"ログを削除します。(戻せません)" & vbCrLf & "よろしいですか？", "削除しました"}, said)
            Assert.Equal({"0|a@example.com"}, DbManagementTests.Sql(env, "SELECT TM_ID, TM_FROM FROM T_MAILLOG"))
        End Using
    End Sub
End Class
