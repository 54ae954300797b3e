' Handles the tray icon and menu of the main form, and also logs and screens mail, switches power
' plans on a schedule and when the mouse is idle, and updates the tray for the power-supply rank.
' Mail items go to writeLog, which stores their sender, subject and Received headers, and to
' IsSpam, which checks the Received header against the server list table. tmrPeekTime switches the
' power plan at peak start and again at peak end. The bwtSilent1sec worker watches the mouse and
' signals the UI thread, which swaps between the default plan and the idle plan. The nine
' power-company menu items act as a radio group that is saved to My.Settings.
Imports GarvaNex.Common
Imports System.Text.RegularExpressions
Imports System.Threading
Imports DRADETEC.Writer
Imports DRADETEC.Reader
Imports DRADETEC.Reader.Header
Imports DRADETEC.Validation
Imports System.Net.Sockets

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "private member valuable"
#End Region

#Region "メールデータ操作系"
    ''' <summary>
    ''' Log番号（ID)取得→DBへの登録情報を集計（TKMPの得られるメール情報を吸う）
    ''' </summary>
    ''' <param name="wmi">Workingメールアイテム</param>
    ''' <remarks></remarks>
    Private Sub writeLog(ByVal wmi As C_MailItem)
        ' Uses its own connection, built from _dbcl's password and file path, so it needs nothing
        ' but those two values. It reserves a new TM_ID, reads the header stream and writes one
        ' T_MAILLOG row with the receive time.
        Try
            ' The mail worker's own connection: Form1's _dbcl is the UI thread's, and sharing it lost the row (and
            ' showed ＤＢエラー) when a poll met the start's reads.
            Dim dbcl As New TcDbClassLite With {.Password = _dbcl.Password, .FileFullPath = _dbcl.FileFullPath}
            dbcl.NewConnection("", "", TcDbClassLite.FILETYPE.SQLCE)
            ' Log番号の取得
            Dim tmID As String = dbcl.GetNewId("T_MAILLOG", "TM_ID", TcDbClassLite.FILETYPE.SQLCE, TcDbClassLite.TRN_TYPE.NONE)
            ' TKMPリーダー作成
            Dim reader As New DRADETEC.Reader.MailReader(wmi.MailData.HeaderStream, False)
            ' From取得
            Dim tm_from As String = reader.HeaderCollection.Item("From")
            ' Subject取得
            Dim tm_subject As String = reader.HeaderCollection.Item("Subject")
            ' Header取り出し
            Dim tm_header As String = ""
            Dim hs As HeaderString
            ' Keeps only headers named "Received", each written as "Received <data>" and separated
            ' by a blank line. For two hops a and b the result is "Received a" CRLF CRLF "Received
            ' b".
            For Each hs In reader.HeaderCollection
                If hs.Name = "Received" Then
                    If tm_header.Length <> 0 Then
                        tm_header += ControlChars.CrLf + ControlChars.CrLf
                    End If
                    tm_header += hs.Name + " " + hs.Data
                End If
            Next
            ' Text longer than 1000 characters is cut to its first 999, so 1500 characters become
            ' 999. Text of exactly 1000 characters is kept whole.
            If tm_header.Length > 1000 Then
                tm_header = tm_header.Substring(0, 999)
            End If
            ' The logging time is stored, not the message's own date. It is formatted yyyy-MM-dd
            ' HH:mm:ss because the SQL is built as text.
            Dim tm_DateTime As Date = Now
            ' SQLの作成
            Dim strSQL As String = _
                "INSERT INTO T_MAILLOG (TM_ID,TM_FROM,TM_SUBJECT,TM_HEADER,TM_RCV_DATETIME) VALUES(" & _
                tmID & ", '" & _
                Replace(tm_from, "'", "''") & "', '" & _
                Replace(tm_subject, "'", "''") & "', '" & _
                Replace(tm_header, "'", "''") & "', '" & _
                tm_DateTime.ToString("yyyy-MM-dd HH:mm:ss") & "')"

            ' 実行
            dbcl.UpdateData(strSQL, TcDbClassLite.FILETYPE.SQLCE)
        Catch ex As Exception
            ' Every failure goes back to the caller, so a reserved ID may stay without a row.
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' 迷惑メール判定（TKMPから得られる各発信元情報をチェック）
    ''' </summary>
    ''' <param name="wmi">Workingメールアイテム</param>
    ''' <returns>迷惑メールならTrue</returns>
    ''' <remarks></remarks>
    Private Function IsSpam(ByVal wmi As C_MailItem) As Boolean
        ' Returns True on the first match between any of four Received patterns and any listed
        ' server. An empty table gives False, and any exception, such as a database or header read
        ' failure, gives True.
        Try
            ' M_SERVERLIST（迷惑メール発信元DB・・・phishing Websiteism参照：http://www.phishtank.com/stats/)から全レコード取得
            Dim ds As New DataSet
            Dim dbcl As New TcDbClassLite With {.Password = _dbcl.Password, .FileFullPath = _dbcl.FileFullPath}   ' the worker's own, as in writeLog
            ' The table name goes to NewConnection, and DataAdapterCe fills the whole table into
            ' ds.Tables(0).
            dbcl.NewConnection("", "M_SERVERLIST", TcDbClassLite.FILETYPE.SQLCE)
            dbcl.DataAdapterCe.Fill(ds)

            ' With no rows the headers are never read and the result is False.
            If ds.Tables(0).Rows.Count > 0 Then
                ' Only the string returned by Item("Received") is tested, not a loop over all
                ' entries as in writeLog.
                Dim reader As New DRADETEC.Reader.MailReader(wmi.MailData.HeaderStream, False)

                ' Received取得
                Dim rcv_ As String = reader.HeaderCollection.Item("Received")

                ' M_SERVERLISTを正規表現用に成型
                Dim servers As New List(Of String)
                Dim dr As DataRow
                For Each dr In ds.Tables(0).Rows
                    ' Column 1 of each row is used as the server text, with only its dots escaped
                    ' so they match literally. A DBNull value makes CStr throw, which ends in the
                    ' True of the Catch.
                    servers.Add(CStr(dr(1)).Replace(".", "\."))
                Next

                'Receivedの正規表現チェック
                Dim regs() As String = { _
              "from [\w]* \(.*\[(\d{1,3}\.){3}\d{1,3}\].*\)by ", _
              "from [^\(]*\(\[(\d{1,3}\.){3}\d{1,3}\].*\)by ", _
              "from [^\(]*\(.*(\d{1,3}\-){3}\d{1,3}.*\[(\d{1,3}\.){3}\d{1,3}\].*\)by ", _
              "from [^\(]*\(\d.*\[(\d{1,3}\.){3}\d{1,3}\].*\)by " _
             }

                ' Each pattern is followed directly by a server, so the server must follow the
                ' literal "by ". For server "a.b" the first test ends "\)by a\.b". The match is
                ' not anchored, so it can occur anywhere in the header.
                Dim s As String
                For Each s In regs
                    Dim sv As String
                    For Each sv In servers
                        ' This makes 4 × N regex tests at most, and the first hit returns at once.
                        If Regex.IsMatch(rcv_, s & sv) Then
                            Return True
                        End If
                    Next
                Next
                Return False
            End If
            ' 迷惑メール発信元判定
            Return False

        Catch ex As Exception
            ' Errors count as spam, so a broken table or an unreadable header marks the mail as
            ' spam.
            Return True

        End Try
    End Function

#End Region

#Region "コントロールイベント"
    ''' <summary>
    ''' [Enter]終了ボタンクリック時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsmClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmClose.Click
        ' Closes the form, which ends the application if this is the main form.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Toggles the window. A visible, normal window is minimized and hidden, and any other state is
    ''' shown and restored.
    ''' </summary>
    Private Sub tsmActive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmActive.Click
        If Me.Visible AndAlso Me.WindowState = FormWindowState.Normal Then   ' Mono reads a hidden form back as Normal
            ' The form is minimized before it is hidden, and shown again before it is set back to
            ' Normal.
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
        Else
            Me.Visible = True
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Shows the current plan name in the label and in a balloon, and rebuilds the tray tooltip as
    ''' product name, limit prefix and plan name on three lines. Exceptions are swallowed, so a
    ''' failure here only skips the tray update.
    ''' </summary>
    Private Sub ChangeIconText()
        Try
            lblNowPowerPlan.Text = C_PowerConfig.GetPowerPlanNameByID(C_PowerConfig.GetNowGUID)
            Me.nfiKeitei.BalloonTipText = lblNowPowerPlan.Text
            Me.nfiKeitei.BalloonTipIcon = ToolTipIcon.Info
            Me.nfiKeitei.BalloonTipTitle = "電源プラン変更"
            ' The length works out to IndexOf(")")+1, so the prefix runs through the first ")".
            ' "ABC(x)DEF" has ")" at 5 and gives "ABC(x)". With no ")" the index is -1 and the
            ' prefix is empty.
            Dim prefix As String = lblPowerLimit.Text.Substring(0, lblPowerLimit.Text.Length _
                - (lblPowerLimit.Text.Length - lblPowerLimit.Text.IndexOf(")"c) - 1))
            Me.nfiKeitei.Text = My.Application.Info.ProductName & ControlChars.CrLf & prefix & ControlChars.CrLf _
                & "【" & lblNowPowerPlan.Text & "】"
            ' The balloon timeout is 1000 ms.
            Me.nfiKeitei.ShowBalloonTip(1000)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The tooltip is always refreshed. The icons, balloon and speech change only when the rank
    ''' differs from _PowerRank, so repeated calls with the same rank are quiet.
    ''' </summary>
    Private Sub ChangeIconStatus(ByVal rank As POWRANK, ByVal per As Integer)
        Try
            Dim prefix As String = lblPowerLimit.Text.Substring(0, lblPowerLimit.Text.Length _
                - (lblPowerLimit.Text.Length - lblPowerLimit.Text.IndexOf(")"c) - 1))
            Me.nfiKeitei.Text = My.Application.Info.ProductName & ControlChars.CrLf & prefix & ControlChars.CrLf _
                & "【" & lblNowPowerPlan.Text & "】"
            ' The tooltip has already been updated when this exit is taken.
            If _PowerRank = rank Then Exit Sub
            Me.nfiKeitei.BalloonTipText = "電力需給率【" & per.ToString() & "】%"
            ' A is green with a 10 s balloon, B and C share yellow with 20 s, and D is red with 30
            ' s. Any other value changes no icon, but it is still spoken and recorded.
            Select Case rank
                Case POWRANK.A
                    Me.Icon = My.Resources.IconG
                    Me.nfiKeitei.BalloonTipIcon = ToolTipIcon.Info
                    Me.nfiKeitei.BalloonTipTitle = "需給状況　安定"
                    Me.nfiKeitei.Icon = My.Resources.IconG
                    Me.nfiKeitei.ShowBalloonTip(10000)
                Case POWRANK.B, POWRANK.C
                    Me.Icon = My.Resources.IconY
                    Me.nfiKeitei.BalloonTipIcon = ToolTipIcon.Warning
                    Me.nfiKeitei.BalloonTipTitle = "需給状況　注意"
                    Me.nfiKeitei.Icon = My.Resources.IconY
                    Me.nfiKeitei.ShowBalloonTip(20000)
                Case POWRANK.D
                    Me.Icon = My.Resources.IconR
                    Me.nfiKeitei.BalloonTipIcon = ToolTipIcon.Error
                    Me.nfiKeitei.BalloonTipTitle = "需給状況　限界"
                    Me.nfiKeitei.Icon = My.Resources.IconR
                    Me.nfiKeitei.ShowBalloonTip(30000)
            End Select

            ' The balloon text is reworked into speech. For per 85 and rank B it becomes
            ' "電力需給率。85パーセント。供給力。注意".
            M_Comon.ComSubVoice(nfiKeitei.BalloonTipText.Replace("【", "。").Replace("】%", "パーセント") & "。" & _
                                nfiKeitei.BalloonTipTitle.Replace("　", "。").Replace("需給状況", "供給力"), False)
            ' The rank is stored last, so if anything above throws, the next call with the same
            ' rank tries again.
            _PowerRank = rank
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the speech settings dialog as a modal child, and nothing is read back from it here.
    ''' </summary>
    Private Sub tsmSoftalkConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSoftalkConfig.Click
        Dim dlgstconfig As New DL_STConfig
        dlgstconfig.StartPosition = FormStartPosition.CenterScreen
        dlgstconfig.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' After the log settings dialog closes, _Log is replaced with a new TcLogManager, so later
    ''' KTWriteLog calls use a fresh instance. Errors are ignored.
    ''' </summary>
    Private Sub tsmLogConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmLogConfig.Click
        Try
            Dim dlgLogConfig As New DL_LogConfig
            dlgLogConfig.StartPosition = FormStartPosition.CenterScreen
            dlgLogConfig.ShowDialog(Me)
            _Log = New GarvaNex.common.TcLogManager.TcLogManager

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Acts as an open/close toggle for the power visual window. Any error is reported in a message
    ''' box instead of being swallowed.
    ''' </summary>
    Private Sub tsmPowerVisual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmPowerVisual.Click
        Try
            ' The field decides whether a click opens or closes the window; one closed by its own button is closed.
            If Me._PowerVisualForm IsNot Nothing AndAlso Not Me._PowerVisualForm.IsDisposed Then
                ' Close, Dispose and clearing the field go together, so the next click takes the
                ' Else branch.
                Me._PowerVisualForm.Close()
                Me._PowerVisualForm.Dispose()
                Me._PowerVisualForm = Nothing
            Else
                ' A new window is created on each open and shown modeless, so the tray menu stays
                ' usable.
                Me._PowerVisualForm = New F_PowerVisual
                Me._PowerVisualForm.StartPosition = FormStartPosition.CenterScreen
                Me._PowerVisualForm.Show()
            End If

        Catch ex As Exception
            MessageBox.Show("システムエラー" & ControlChars.CrLf & ex.Message, "処理確認", _
                MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' This and the eight handlers below share one pattern. Each checks its own item, clears the
    ''' other eight, saves the company ID to My.Settings and reinitializes only when the choice
    ''' actually changed.
    ''' </summary>
    Private Sub tsmCCHokuden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCHokuden.Click
        Try
            ' The checked state is captured before any item is changed, so clicking the company
            ' already chosen saves again but skips the reload.
            Dim cc As Boolean = Me.tsmCCHokuden.Checked
            tsmCCHokuden.Checked = True
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = False
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = False
            ' The company enum is converted to the stored setting form, which tmrPeekTime_Tick
            ' turns back with IDConvertMy2Class.
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKKAIDO)
            My.Settings.Save()
            ' The reload runs in this order: reset the controls, refill the first address box
            ' (都県), rebuild the peak-time plan, then sync the power data.
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same as the handler above, for TOHOKU.
    ''' </summary>
    Private Sub tsmCCTohoku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCTohoku.Click
        Try
            Dim cc As Boolean = Me.tsmCCTohoku.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = True
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = False
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = False
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.TOHOKU)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for TOKYO.
    ''' </summary>
    Private Sub tsmCCToden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCToden.Click
        Try
            Dim cc As Boolean = Me.tsmCCToden.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = True
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = False
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = False
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.TOKYO)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for CHUBU.
    ''' </summary>
    Private Sub tsmCCChuden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCChuden.Click
        Try
            Dim cc As Boolean = Me.tsmCCChuden.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = True
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = False
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = False
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUBU)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for HOKURIKU. Its own item is set after the others are cleared, which gives
    ''' the same end state.
    ''' </summary>
    Private Sub tsmCCHokuriku_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCHokuriku.Click
        Try
            Dim cc As Boolean = Me.tsmCCHokuriku.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = False
            tsmCCEnergia.Checked = False
            tsmCCHokuriku.Checked = True
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.HOKURIKU)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for KANSAI.
    ''' </summary>
    Private Sub tsmCCKanden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCKanden.Click
        Try
            Dim cc As Boolean = Me.tsmCCKanden.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = True
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = False
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = False
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.KANSAI)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for CHUGOKU.
    ''' </summary>
    Private Sub tsmCCEnergia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCEnergia.Click
        Try
            Dim cc As Boolean = Me.tsmCCEnergia.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = False
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = True
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.CHUGOKU)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for SHIKOKU.
    ''' </summary>
    Private Sub tsmCCYonden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCYonden.Click
        Try
            Dim cc As Boolean = Me.tsmCCYonden.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = False
            tsmCCYonden.Checked = True
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = False
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.SHIKOKU)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same pattern, for QSHUU.
    ''' </summary>
    Private Sub tsmCCQden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles tsmCCQden.Click
        Try
            Dim cc As Boolean = Me.tsmCCQden.Checked
            tsmCCHokuden.Checked = False
            tsmCCTohoku.Checked = False
            tsmCCToden.Checked = False
            tsmCCChuden.Checked = False
            tsmCCKanden.Checked = False
            tsmCCQden.Checked = True
            tsmCCYonden.Checked = False
            tsmCCHokuriku.Checked = False
            tsmCCEnergia.Checked = False
            My.Settings.でんき予報対象電力会社ID = M_Comon.IDConvertClass2My(C_PowerInfo.PowerCorpID.QSHUU)
            My.Settings.Save()
            If cc = False Then
                initCtrl()
                DispInitial(sender, e, E_BOXNAME.都県)
                StartPeekTimePlan()
                PowerSync()
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Counts _PeekTimerInterval down in 60 s ticks, then switches the plan for the current mode.
    ''' From 150000 ms the ticks leave 90000, then 30000, then -30000, and the switch happens on
    ''' that third tick.
    ''' </summary>
    Private Sub tmrPeekTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPeekTime.Tick
        Try
            ' Stopping first keeps the timer from ticking again during the handler. Every path
            ' that wants another tick restarts the timer itself.
            Me.tmrPeekTime.Stop()

            ' をもっかいセットする
            If Me._PeekTimerInterval > 1 Then
                Me._PeekTimerInterval = Me._PeekTimerInterval - 60000
                If Me._PeekTimerInterval > 0 Then
                    Me.tmrPeekTime.Interval = 60000
                    Me.tmrPeekTime.Start()
                    Exit Sub
                End If
            End If

            ' 起動しちゃったのでタイマー処理実行
            Dim ToPlanID As String = ""
            Dim msg As String = ""
            ' WAIT_BEGIN targets the peak plan and WAIT_END the default plan, each with the
            ' message to speak.
            Select Case Me._PeekTimerMode
                Case TIMER_MODE.WAIT_BEGIN
                    ToPlanID = My.Settings.電源プランGUID
                    msg = "　ピークタイム開始。電源プランをピークタイム用に切り替えました。"
                Case TIMER_MODE.WAIT_END
                    ToPlanID = My.Settings.デフォルト電源プランGUID
                    msg = "　ピークタイム終了。電源プランをデフォルト用に戻しました。"
            End Select
            ' The switch is skipped only when the current plan already is the target and also is
            ' the peak plan. At WAIT_END on the default plan, the change is still called.
            Dim NowID As String = C_PowerConfig.GetNowGUID
            ' 切替前後が同じ場合は何もしない。
            If NowID = ToPlanID AndAlso NowID = My.Settings.電源プランGUID Then
            Else
                Call ChangePowerPlan(ToPlanID, msg)

                M_Comon.KTWriteLog(_Log, "ピークタイム連動電源プラン切替")
            End If
            ' After the peak begins, the end time is worked out and the timer is armed for
            ' WAIT_END. After WAIT_END fires, nothing here restarts the timer.
            If Me._PeekTimerMode = TIMER_MODE.WAIT_BEGIN Then
                Dim pcid As C_PowerInfo.PowerCorpID = _
                M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
                Dim thistime As Date = Now()
                Dim PeekStartTime As Integer = C_ValueConverter.Null2Int0(_pi.GetMaxTimeZoneStartTime(pcid))
                ' A missing end hour becomes 0, which is midnight today, so the interval goes
                ' negative and the next tick ends the peak.
                Dim PeekFinishTime As Integer = C_ValueConverter.Null2Int0(_pi.GetMaxTimeZoneEndTime(pcid))
                ' The end hour must be 0 to 23. Otherwise this constructor throws, the exception
                ' is swallowed, and the stopped timer stays stopped.
                Dim PeekFinishTimeDetail As New Date( _
                    Now().Year, Now().Month, Now.Day, _
                    PeekFinishTime, _
                    0, _
                    0)
                ' The difference is taken in seconds and then turned into ms. At 13:20 with end
                ' hour 16 it is 9600 s, or 9,600,000 ms, which is 160 ticks.
                Me._PeekTimerInterval = DateDiff(DateInterval.Second, thistime, PeekFinishTimeDetail) * 1000
                ' 60秒後再チェック
                Me.tmrPeekTime.Interval = 60000
                Me._PeekTimerMode = TIMER_MODE.WAIT_END
                Me.tmrPeekTime.Start()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 電源プランを変更する
    ''' </summary>
    ''' <param name="guid"></param>
    ''' <param name="msg"></param>
    ''' <remarks></remarks>
    Private Sub ChangePowerPlan(ByVal guid As String, ByVal msg As String)
        ' The label is updated only after the change and the speech succeed. Any failure is
        ' swallowed and leaves the label as it was. The idle switching passes an empty message.
        Try
            GarvaNex.Common.C_PowerConfig.ChangePowerPlan(guid)
            M_Comon.ComSubVoice(msg, True)
            Me.lblNowPowerPlan.Text = GarvaNex.Common.C_PowerConfig.GetPowerPlanNameByID(guid)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It samples the mouse every second and counts idle seconds from
    ''' the マウス無操作時間 minutes, so 5 gives 300. A setting of 0 ends the worker at once, so idle
    ''' switching is off.
    ''' </summary>
    Private Sub bwtSilent1sec_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
    Handles bwtSilent1sec.DoWork
        Try
            Me._MouseX = Control.MousePosition.X
            Me._MouseY = Control.MousePosition.Y
            Dim initvalue As Long = My.Settings.マウス無操作時間 * 60
            Dim AgingCount As Long = initvalue
            If AgingCount = 0 Then Exit Sub

            Do
                Thread.Sleep(1000)
                ' Cancellation is noticed within about one second, at the next wake-up.
                If Me.bwtSilent1sec.CancellationPending Then
                    e.Cancel = True
                    Exit Sub
                End If

                ' Each second with movement sets MOVE, reports progress and restarts the
                ' countdown. Any change in X or Y counts.
                If Control.MousePosition.X <> Me._MouseX Or Control.MousePosition.Y <> Me._MouseY Then
                    Me._MouseX = Control.MousePosition.X
                    Me._MouseY = Control.MousePosition.Y
                    Me._mouseStatus = MOUSE_STATUS.MOVE
                    Me.bwtSilent1sec.ReportProgress(10)
                    AgingCount = initvalue
                Else
                    AgingCount = AgingCount - 1
                    ' After initvalue still seconds, NOTMOVE is reported and the countdown
                    ' restarts, so a long idle reports again every period.
                    If AgingCount <= 0 Then
                        Me._mouseStatus = MOUSE_STATUS.NOTMOVE
                        Me.bwtSilent1sec.ReportProgress(10)
                        AgingCount = initvalue
                    End If
                End If
            Loop

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each report and reads the shared _mouseStatus as it stands then.
    ''' It swaps only between the default and idle plans, so a current plan that is neither is left
    ''' alone.
    ''' </summary>
    Private Sub bwtSilent1sec_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
        Handles bwtSilent1sec.ProgressChanged
        Try
            Dim OnNowPlanGUID As String = C_PowerConfig.GetNowGUID
            Select Case Me._mouseStatus
                Case MOUSE_STATUS.MOVE
                    If OnNowPlanGUID = My.Settings.無操作電源プランGUID Then
                        Call ChangePowerPlan(My.Settings.デフォルト電源プランGUID, "")
                        M_Comon.KTWriteLog(_Log, "無操作用電源プラン切戻")
                    End If
                Case MOUSE_STATUS.NOTMOVE
                    If OnNowPlanGUID = My.Settings.デフォルト電源プランGUID Then
                        Call ChangePowerPlan(My.Settings.無操作電源プランGUID, "")
                        M_Comon.KTWriteLog(_Log, "無操作用電源プラン切替")
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' No work is done when the worker ends.
    ''' </summary>
    Private Sub bwtSilent1sec_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
        Handles bwtSilent1sec.RunWorkerCompleted
    End Sub

    ''' <summary>
    ''' Hovering over any of the five switch buttons moves focus to it.
    ''' </summary>
    Private Sub btnSW_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnPowerLinkSW.MouseHover, _
        btnPeekShiftSW.MouseHover, _
        btnAutoPowerSW.MouseHover, _
        btnHyberOrStandbySW.MouseHover, _
        btnPeekTimeLinkageSW.MouseHover
        Try
            Dim b As Button = CType(sender, Button)
            b.Focus()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Action codes held in E_ACTIONMODE.
    ''' </summary>
    Private Enum E_ACTIONMODE As Integer
        ONLINE_INFO = 0
        BATTERY_INFO = 1
        SCREEN_REFRESH = 2
        APL_UPDATE = 3
        MAILTHREAD_START = 4
        POWERSYNC = 5
        SCHDULECOUNTDOWN = 6
        PEEKTIME_POWERPLANTHREAD_START = 7
        POWERPLAN_CHANGE = 8
    End Enum

    ''' <summary>
    ''' Address box levels. DispInitial is called with 都県 after a company change.
    ''' </summary>
    Private Enum E_BOXNAME As Integer
        都県 = 0
        市区郡 = 1
        大字通称 = 2
        字丁目 = 3
    End Enum

    Private Enum E_POWERSWITCH As Integer
        PON = 0
        POFF = 1
        PCANCEL = 2
        HPOFF = 3
    End Enum

    ''' <summary>
    ''' Written by bwtSilent1sec_DoWork and read by bwtSilent1sec_ProgressChanged.
    ''' </summary>
    Private Enum MOUSE_STATUS As Integer
        MOVE = 0
        NOTMOVE = 1
    End Enum

    Private Enum POFF_CAUSE As Integer
        NORMAL = 0
        OVERTIME = 1
        POWERDOWN = 2
        BATTERYDOWN = 3
        REMOTE = 4
    End Enum

    ''' <summary>
    ''' Ranks used by ChangeIconStatus: A is green, B and C are yellow, and D is red.
    ''' </summary>
    Private Enum POWRANK As Integer
        A = 0
        B = 1
        C = 2
        D = 3
    End Enum

    Private Enum STARTMODE As Integer
        NORMAL = 0
        RESUM = 1
    End Enum

    ''' <summary>
    ''' The phase of tmrPeekTime: WAIT_BEGIN waits for peak start and WAIT_END waits for peak end.
    ''' </summary>
    Private Enum TIMER_MODE As Integer
        WAIT_BEGIN = 0
        WAIT_END = 1
    End Enum

End Class
