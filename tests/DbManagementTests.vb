Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports GarvaNex.Common.TcUserControl
Imports Mono.Data.Sqlite

''' <summary>The DB管理 jobs through the program's forms, on a copy of the shipped database.</summary>
Public Class DbManagementTests
    ''' <summary>Runs statements on the test's database; the rows of the last one, each as "a|b|c".</summary>
    Friend Shared Function Sql(env As ProgramEnv, ParamArray statements As String()) As List(Of String)
        Dim rows As New List(Of String)
        Using con As New SqliteConnection("Data Source=" & Path.Combine(env.Folder, "Data", "DB_KEIKAKUTEIDEN.sdf"))
            con.Open()
            For Each statement As String In statements
                rows.Clear()
                Using reader As SqliteDataReader = New SqliteCommand(statement, con).ExecuteReader()
                    While reader.Read()
                        rows.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) Convert.ToString(reader(i)))))
                    End While
                End Using
            Next
        End Using
        Return rows
    End Function

    ''' <summary>An answer for ProgramEnv.Run: notes what each dialog says (a message box's text is Mono's
    ''' MessageBoxForm.msgbox_text), answers はい to a question and closes the rest.</summary>
    Private Shared Function Answer(said As List(Of String)) As Action(Of Form)
        Return Sub(dialog)
                   Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                   said.Add(If(TypeOf dialog Is scdpd.F_AutoCloseMessage, CType(dialog, scdpd.F_AutoCloseMessage).lblMessage.Text, CStr(text?.GetValue(dialog))))
                   If text IsNot Nothing Then dialog.DialogResult = DialogResult.Yes Else dialog.Close()
               End Sub
    End Function

    ''' <summary>Lets the form's workers report back until the program has said so many messages.</summary>
    Private Shared Sub WaitFor(said As List(Of String), count As Integer)
        Do Until said.Count >= count
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
    End Sub

    ' 環境マスタ, 時間割マスタ and URL管理 (the shipped all-area row): an edit still open in the grid's current
    ' row (Mono's grid leaves it so when the button takes the focus) and added rows are saved, new rows
    ' numbered from GetNewId, the grid's untouched new row not.
    <Fact>
    Public Sub MasterEditorsSaveGridEditsAndNumberNewRows()
        Using env As New ProgramEnv()
            Dim said As New List(Of String)
            ProgramEnv.Run(Answer(said),
                Sub()
                    Using kentab As New scdpd.F_Kentab()
                        kentab.Show()
                        kentab.BindingContext(kentab.dgvList.DataSource).Position = 5
                        Dim tokyo As DataRowView = CType(kentab.BindingContext(kentab.dgvList.DataSource).Current, DataRowView)
                        tokyo.BeginEdit()
                        tokyo("MK_FILENAME") = "tokyo_group"
                        CType(kentab.dgvList.DataSource, DataTable).Rows.Add(Nothing, "伊豆諸島", "伊豆諸島", Nothing, Nothing, Nothing, "0東京")
                        kentab.btnUpdate.PerformClick()
                    End Using
                    Using slots As New scdpd.F_scmaster()
                        slots.Show()
                        Dim table As DataTable = CType(slots.dgvList.DataSource, DataTable)
                        table.Rows.Add(Nothing, "0620", "1000", "東京")
                        table.Rows.Add(Nothing, "0930", "1310", "東京")
                        slots.btnUpdate.PerformClick()
                    End Using
                    Using urls As New scdpd.DL_Location()
                        urls.Show()
                        urls.dgvList.Rows(0).Cells(1).Value = "http://127.0.0.1/tokyo_group.xls"
                        urls.dgvList.Rows(0).Cells(3).Value = True
                        urls.OK_Button.PerformClick()
                    End Using
                End Sub)
            Assert.Equal({"更新しました", "更新しました", "更新しました"}, said)
            Assert.Equal({"0|伊豆諸島|", "6|東京都|tokyo_group"}, Sql(env, "SELECT MK_ID, MK_KEN, MK_FILENAME FROM M_kentab WHERE MK_ID IN (0, 6) ORDER BY MK_ID"))
            Assert.Equal({"0|0620|1000|東京", "1|0930|1310|東京"}, Sql(env, "SELECT * FROM M_SCMASTER ORDER BY MS_ID"))
            Assert.Equal({"1|http://127.0.0.1/tokyo_group.xls|True"}, Sql(env, "SELECT MR_ID, MR_URL, MR_UPDATE FROM M_LOCATION"))
        End Using
    End Sub

    ' 計画停電スケジュール: the time slots come from the "+" SQL; a click and a Ctrl+click on the calendar
    ' pick two dates, 追加 adds a row for each, the 中止 tick is saved by 更新 and 全件削除 empties the table.
    <Fact>
    Public Sub ScheduleAddedForTwoDatesSuspendedAndDeleted()
        Using env As New ProgramEnv()
            Sql(env, "INSERT INTO M_SCMASTER VALUES (0, '0620', '1000', '東京'), (1, '0930', '1310', '東京')")
            Dim said As New List(Of String)
            ProgramEnv.Run(Answer(said),
                Sub()
                    Using f As New scdpd.F_scheduler()
                        f.Show()
                        Assert.Equal({"06:20～10:00", "09:30～13:10"}, f.lbxInsTime.Items.Cast(Of Object).Select(Function(i) f.lbxInsTime.GetItemText(i)))
                        Dim press As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
                        Dim key As MethodInfo = GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance)
                        f.mcSchedule.SetDate(#8/1/2012#)
                        press.Invoke(f.mcSchedule, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                        key.Invoke(f.mcSchedule, {New KeyEventArgs(Keys.ControlKey Or Keys.Control)})
                        f.mcSchedule.SetDate(#8/2/2012#)
                        press.Invoke(f.mcSchedule, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                        f.lbxInsGroup.ClearSelected()
                        f.lbxInsGroup.SelectedIndex = 1
                        f.lbxInsSubGroup.SelectedIndex = 1
                        f.btnIns.PerformClick()
                        Assert.Equal({"0|0801|0620|1000|1|A|False|東京", "1|0802|0620|1000|1|A|False|東京"}, Sql(env, "SELECT * FROM T_SCHEDULE ORDER BY TS_ID"))

                        Dim shown As DataRowView = CType(f.BindingContext(f.dgvList.DataSource).Current, DataRowView)
                        shown.BeginEdit()
                        shown("TS_DISC") = True
                        f.btnUpd.PerformClick()
                        Assert.Equal({"0801|False", "0802|True"}, Sql(env, "SELECT TS_SCDAY, TS_DISC FROM T_SCHEDULE ORDER BY TS_ID"))

                        f.btlDel.PerformClick()
                        Assert.Empty(Sql(env, "SELECT * FROM T_SCHEDULE"))
                    End Using
                End Sub)
            Assert.Equal({"更新しました", "全件削除します。(戻せません)" & vbCrLf & "よろしいですか？", "削除しました"}, said)
        End Using
    End Sub

    ' グループ分けマスタ: a Shift_JIS group file whose name no M_kentab row has is refused with the
    ' program's own message; once 宮城県's row names it, 取込 replaces the prefecture's rows (a blank
    ' row skipped, a full-width group number narrowed) and 確認 shows them.
    <Fact>
    Public Sub CsvGroupFileIsRefusedWithoutItsMasterRowThenImported()
        Using env As New ProgramEnv()
            Dim file As String = Path.Combine(env.Folder, "HP_miyagi.csv")
            IO.File.WriteAllText(file, String.Join(vbCrLf, "計画停電グループ一覧（宮城県）,,,,", "更新日(2012/05/01),,,,", "都道府県名,市区町村名,大字通称名,字丁目名,グループ",
                                                   "宮城県,仙台市青葉区,一番町,一丁目,1", ",,,,", "宮城県,仙台市青葉区,一番町,二丁目,１", "宮城県,石巻市,中央,一丁目,3"), Encoding.GetEncoding("Shift_JIS"))
            Sql(env, "INSERT INTO M_ADDRESS VALUES (9, '宮城県', '古い市', '', '9', '', '')")
            Dim said As New List(Of String)
            ProgramEnv.Run(Answer(said),
                Sub()
                    Using f As New scdpd.F_Address()
                        f.Show()
                        f.txtFile.Text = file
                        f.btnInport.PerformClick()
                        Assert.Equal("システムエラー" & vbCrLf & "環境マスタに取込データの情報がありません。", Assert.Single(said))

                        Sql(env, "UPDATE M_kentab SET MK_FILENAME = 'HP_miyagi' WHERE MK_KEN = '宮城県'")
                        f.btnInport.PerformClick()
                        WaitFor(said, 2)
                        Assert.Equal("取込完了しました", said(1))
                        Assert.Equal("3 件", f.tspCnt.Text)
                    End Using
                End Sub)
            Assert.Equal({"宮城県|仙台市青葉区|一番町|1|一丁目", "宮城県|仙台市青葉区|一番町|1|二丁目", "宮城県|石巻市|中央|3|一丁目"},
                         Sql(env, "SELECT MA_NAME, MA_CITY, MA_COM, MA_GRP, MA_STRT FROM M_ADDRESS ORDER BY MA_CITY, MA_STRT"))
        End Using
    End Sub

    ' 全更新: each flagged M_LOCATION URL is downloaded from a server on 127.0.0.1 (a Shift_JIS CSV and a
    ' workbook in the Excel stand-in's form), both being newer than their stored dates (the shipped row is
    ' not ticked); M_kentab gets the workbook's last row, each file is imported and its date is stored.
    <Fact>
    Public Sub BulkUpdateDownloadsNewerFilesImportsThemAndStoresTheirDates()
        Dim files As New Dictionary(Of String, Byte()) From {
            {"/HP_miyagi.csv", Encoding.GetEncoding("Shift_JIS").GetBytes(String.Join(vbCrLf, "計画停電グループ一覧（宮城県）,,,,", "更新日(2012/06/01),,,,",
                                                                                       "都道府県名,市区町村名,大字通称名,字丁目名,グループ", "宮城県,名取市,増田,一丁目,4"))},
            {"/tokyo_group.xls", Encoding.UTF8.GetBytes(String.Join(vbLf, "計画停電グループ一覧（東京都）" & vbTab & vbTab & vbTab & vbTab & "2012/06/01",
                                                                    "都道府県名" & vbTab & "市区町村名" & vbTab & "大字通称名" & vbTab & "字丁目名" & vbTab & "グループ" & vbTab & "サブグループ",
                                                                    "東京都" & vbTab & "千代田区" & vbTab & "丸の内" & vbTab & "一丁目" & vbTab & "１" & vbTab & "Ａ", "",
                                                                    "東京都" & vbTab & "八王子市" & vbTab & "元本郷町" & vbTab & "一丁目" & vbTab & "5" & vbTab & "E"))}}
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Using env As New ProgramEnv(), server As New HttpListener()
            server.Prefixes.Add("http://127.0.0.1:" & port & "/")
            server.Start()
            Dim serve As New Thread(
                Sub()
                    Try
                        Do
                            Dim context As HttpListenerContext = server.GetContext()
                            Dim body As Byte() = files(context.Request.Url.AbsolutePath)
                            context.Response.OutputStream.Write(body, 0, body.Length)
                            context.Response.Close()
                        Loop
                    Catch ex As Exception   ' the listener is closed
                    End Try
                End Sub) With {.IsBackground = True}
            serve.Start()
            Sql(env, "UPDATE M_kentab SET MK_CT = 'A2', MK_CE = 'F100', MK_FILENAME = 'tokyo_group' WHERE MK_KEN = '東京都'",
                     "UPDATE M_kentab SET MK_FILENAME = 'HP_miyagi' WHERE MK_KEN = '宮城県'",
                     "INSERT INTO M_LOCATION VALUES (7, 'http://127.0.0.1:" & port & "/HP_miyagi.csv', '2012-05-01 00:00:00', 1), " &
                                                   "(8, 'http://127.0.0.1:" & port & "/tokyo_group.xls', '2012-05-01 00:00:00', 1)")
            Dim said As New List(Of String)
            ProgramEnv.Run(Answer(said),
                Sub()
                    Using f As New scdpd.F_Address()
                        f.Show()
                        f.btnAllUpdate.PerformClick()
                        WaitFor(said, 5)
                    End Using
                End Sub)
            Assert.Equal({"ダウンロード完了", "環境マスタ更新完了", "取込完了しました", "取込完了しました", "全て更新完了"}, said)
            Assert.Equal({"F5"}, Sql(env, "SELECT MK_CE FROM M_kentab WHERE MK_KEN = '東京都'"))
            Assert.Equal({"宮城県|名取市|4|", "東京都|八王子市|5|E", "東京都|千代田区|1|A"}, Sql(env, "SELECT MA_NAME, MA_CITY, MA_GRP, MA_SUBG FROM M_ADDRESS ORDER BY MA_NAME, MA_CITY"))
            Assert.Equal({"2011-03-11 00:00:00", "2012-06-01 00:00:00", "2012-06-01 00:00:00"}, Sql(env, "SELECT CAST(MR_DATE AS TEXT) FROM M_LOCATION ORDER BY MR_ID"))
        End Using
    End Sub

    ' After DB管理 the main window reloads the streets of the chosen town, and the workers that the
    ' dialog stopped run again, also when it is closed before bwtAudit has seen its cancellation: the
    ' battery is read again (bwtAudit1Min, once its cancelled minute has run out).
    <Fact>
    Public Sub MainWindowReloadsItsListsAndRestartsItsWorkersAfterDbManagement()
        Using env As New ProgramEnv(), power As New ShutdownJobTests.Supplies(env, False, 80)
            scdpd.My.MySettings.Default.マウス無操作時間 = 1   ' so that bwtSilent1sec keeps running
            Sql(env, "INSERT INTO M_ADDRESS VALUES (1, '茨城県', '水戸市', '三の丸', '2', '', '一丁目')")
            Dim opened As New Dictionary(Of Form, DateTime)
            ProgramEnv.Run(
                Sub(dialog)
                    If Not TypeOf dialog Is scdpd.F_DBManagement Then
                        ProgramEnv.Accept(dialog)
                    ElseIf opened.Count = 0 Then
                        opened(dialog) = Now
                        Sql(env, "INSERT INTO M_ADDRESS VALUES (2, '茨城県', '水戸市', '三の丸', '2', '', '二丁目')")
                        dialog.Close()
                    ElseIf Not opened.ContainsKey(dialog) Then
                        opened(dialog) = Now
                    ElseIf Now - opened(dialog) > TimeSpan.FromSeconds(2) Then
                        dialog.Close()   ' the second time once bwtSilent1sec has ended with bwtAudit
                    End If
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    Dim menu As ComboBox = CType(main.ecmbSysConSelect.Controls(0), ComboBox)
                    Dim commit As MethodInfo = GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance)
                    main.ecmbSysConSelect.SelectedValue = 2
                    commit.Invoke(menu, {EventArgs.Empty})
                    Assert.Equal({"一丁目", "二丁目"}, main.ecmbStreet.ItemList.Cast(Of ExComboBox.ListData).Select(Function(li) li.ItemDisplay.Split(" "c)(0)))
                    Assert.True(main.bwtAudit.IsBusy)

                    main.ecmbSysConSelect.SelectedValue = 2
                    commit.Invoke(menu, {EventArgs.Empty})
                    Assert.True(main.bwtAudit.IsBusy AndAlso main.bwtSilent1sec.IsBusy)
                    File.WriteAllText(Path.Combine(env.Folder, "power_supply", "BAT0", "capacity"), "50" & vbLf)
                    ShutdownJobTests.WaitFor(Function() main.tspLblBattery.Text.StartsWith("残50%"), 70)
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub
End Class
