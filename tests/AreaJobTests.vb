Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports GarvaNex.Common
Imports GarvaNex.Common.TcUserControl

''' <summary>
''' The area jobs on a copy of the shipped database: addresses go in through DB管理's 直接グループ登録
''' (F_AddressHandInput), the main window finds their group by its lists and by typed search, shows a
''' day's outages, saves and resets the area.
''' </summary>
Public Class AreaJobTests
    Private Shared Function Connect(table As String) As TcDbClassLite
        Dim db As New TcDbClassLite()
        db.FileFullPath = "\Data\DB_KEIKAKUTEIDEN.sdf"
        db.NewConnection("", table, TcDbClassLite.FILETYPE.SDF)
        Return db
    End Function

    ''' <summary>Fills 直接グループ登録 as a user does and presses 登録 (or 削除); returns its status line.</summary>
    Private Shared Function HandInput(delete As Boolean, ken As String, city As String, com As String, street As String, grp As String, subg As String) As String
        Using form As New scdpd.F_AddressHandInput()
            form.Show()
            form.txtKen.Text = ken : form.txtCity.Text = city : form.txtCom.Text = com
            form.txtStreet.Text = street : form.txtGrp.Text = grp : form.txtSubG.Text = subg
            If delete Then form.btnDelete.PerformClick() Else form.btnInsert.PerformClick()
            Return form.tssMessage.Text
        End Using
    End Function

    ''' <summary>The user's choice in one of the main window's lists: the combo box commits the item with that text.</summary>
    Private Shared Sub Choose(ecmb As ExComboBox, display As String)
        Dim box As ComboBox = CType(ecmb.Controls(0), ComboBox)
        box.SelectedIndex = ecmb.ItemList.Cast(Of ExComboBox.ListData).ToList().FindIndex(Function(li) li.ItemDisplay = display)
        Assert.NotEqual(-1, box.SelectedIndex)
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    Private Shared Function Items(ecmb As ExComboBox) As String()
        Return ecmb.ItemList.Cast(Of ExComboBox.ListData).Select(Function(li) li.ItemDisplay).ToArray()
    End Function

    ''' <summary>The program's start, then its supervisor stopped once the reports sent at start (the first リセット) have run.</summary>
    Private Shared Function StartSettled() As scdpd.Form1
        Dim main As scdpd.Form1 = ProgramEnv.StartMain()
        main.bwtAudit.CancelAsync()
        Do While main.bwtAudit.IsBusy
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return main
    End Function

    Private Shared Sub RegisterTokyo()
        Assert.Equal("登録しました。", HandInput(False, "東京", "千代田区", "丸の内", "一丁目", "1", "A"))
        Assert.Equal("登録しました。", HandInput(False, "東京都", "千代田区", "丸の内", "二丁目", "2", "B"))
    End Sub

    ' 登録 adds the suffix to the prefecture and inserts the row by position in the schema's column
    ' order; the same address again is refused, 削除 removes it once.
    <Fact>
    Public Sub HandInputRegistersRefusesTheSameAddressAndDeletes()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    RegisterTokyo()
                    Assert.Equal("登録済みのデータです。", HandInput(False, "東京", "千代田区", "丸の内", "一丁目", "1", "A"))
                    Dim rows As DataTable = Connect("").SelectData("SELECT * FROM M_ADDRESS ORDER BY MA_ID").Tables(0)
                    Assert.Equal({"東京都", "千代田区", "丸の内", "1", "A", "一丁目"}, rows.Rows(0).ItemArray.Skip(1).Cast(Of String)())
                    Assert.Equal(2, rows.Rows.Count)
                    Assert.Equal("削除しました。", HandInput(True, "東京", "千代田区", "丸の内", "二丁目", "2", "B"))
                    Assert.Equal("未登録のデータです。", HandInput(True, "東京", "千代田区", "丸の内", "二丁目", "2", "B"))
                    Assert.Equal(1, Connect("").SelectData("SELECT * FROM M_ADDRESS").Tables(0).Rows.Count)
                End Sub)
        End Using
    End Sub

    ' A required field left empty, or a group longer than 3 bytes, is refused in red and nothing is stored.
    <Fact>
    Public Sub HandInputRefusesAnEmptyFieldAndATooLongGroup()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Assert.Equal("必須項目が入力されていません。", HandInput(False, "東京", "千代田区", "", "一丁目", "1", "A"))
                    Assert.Equal("グループが長すぎます。(半角英数 3)", HandInput(False, "東京", "千代田区", "丸の内", "", "ABCD", ""))
                    Assert.Equal(0, Connect("").SelectData("SELECT * FROM M_ADDRESS").Tables(0).Rows.Count)
                End Sub)
        End Using
    End Sub

    ' Prefecture, city, town and street lists filled from M_kentab and M_ADDRESS: each choice fills the
    ' next list and shows the group and sub-group, also for an imported city whose name holds a space.
    <Fact>
    Public Sub TheListsLeadToTheGroupOfAHandRegisteredAddress()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    RegisterTokyo()
                    Dim main As scdpd.Form1 = StartSettled()
                    Choose(main.ecmbKen, "東京都")
                    Assert.Equal({"千代田区 1", "千代田区 2"}, Items(main.ecmbCity))
                    Assert.Equal("選択した地域は 1－A です", main.lblGrpNoInfo.Text)
                    Choose(main.ecmbCity, "千代田区 2")
                    Assert.Equal({"丸の内 B"}, Items(main.ecmbCom))
                    Choose(main.ecmbCom, "丸の内 B")
                    Choose(main.ecmbStreet, "二丁目 B")
                    Assert.Equal("選択した地域は 2－B です", main.lblGrpNoInfo.Text)

                    Assert.Equal(1, Connect("").UpdateData("INSERT INTO M_ADDRESS VALUES (9, '東京都', '西多摩郡 瑞穂町', '箱根ケ崎', '3', 'C', '一丁目')"))
                    Choose(main.ecmbKen, "東京都")
                    Choose(main.ecmbCity, "西多摩郡 瑞穂町 3")
                    Choose(main.ecmbCom, "箱根ケ崎 C")
                    Assert.Equal({"一丁目 C"}, Items(main.ecmbStreet))
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub

    ' Several hits fill the list (the first is taken at once) and picking one selects it; after クリア a
    ' one-word search with one hit selects the lists, hides the list and keeps the typed word; a city and a
    ' group number find that group's address.
    <Fact>
    Public Sub TypedSearchListsSeveralHitsAndSelectsASingleOne()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    RegisterTokyo()
                    Assert.Equal("登録しました。", HandInput(False, "東京", "千代田区", "大手町", "", "1", "C"))
                    Dim main As scdpd.Form1 = StartSettled()
                    Choose(main.ecmbKen, "東京都")
                    main.rdoDirect.Checked = True
                    main.txtSrchWord.Text = "丸の内"
                    main.btnSrch.PerformClick()
                    Assert.True(main.lbxList.Visible)
                    Assert.Equal({"千代田区 丸の内 一丁目 1 A", "千代田区 丸の内 二丁目 2 B"}, main.lbxList.Items.Cast(Of String)())
                    Assert.Equal("一丁目 A", main.ecmbStreet.SelectedText)
                    main.lbxList.SelectedIndex = 1
                    Assert.Equal(("千代田区 2", "丸の内 B", "二丁目 B"), (main.ecmbCity.SelectedText, main.ecmbCom.SelectedText, main.ecmbStreet.SelectedText))
                    main.btnSrchClear.PerformClick()
                    Assert.Equal(("", False), (main.txtSrchWord.Text, main.lbxList.Visible))

                    main.txtSrchWord.Text = "大手町"
                    main.btnSrch.PerformClick()
                    Assert.Equal(("大手町", False), (main.txtSrchWord.Text, main.lbxList.Visible))
                    Assert.Equal(("千代田区 1", "大手町 C"), (main.ecmbCity.SelectedText, main.ecmbCom.SelectedText))
                    Assert.Equal("選択した地域は 1－C です", main.lblGrpNoInfo.Text)

                    main.txtSrchWord.Text = "千代田区 2"
                    main.btnSrch.PerformClick()
                    Assert.Equal(("千代田区 2", "丸の内 B"), (main.ecmbCity.SelectedText, main.ecmbCom.SelectedText))
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub

    ' T_SCHEDULE rows of the chosen day for the user's group show as time slots (a cancelled one grey);
    ' an outage running now heads the window, and a day without rows says 計画停電の予定なし.
    <Fact>
    Public Sub ADayShowsItsOutagesForTheGroup()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    RegisterTokyo()
                    Dim today As Date = Date.Today
                    Dim db As TcDbClassLite = Connect("T_SCHEDULE")
                    Dim ds As New DataSet
                    db.DataAdapterCe.Fill(ds)
                    ds.Tables(0).Rows.Add(0, today.ToString("MMdd"), "0000", "2359", "1", "A", False, "東京")
                    ds.Tables(0).Rows.Add(1, today.AddDays(1).ToString("MMdd"), "0930", "1240", "1", "A", False, "東京")
                    ds.Tables(0).Rows.Add(2, today.AddDays(1).ToString("MMdd"), "1500", "1700", "1", "A", True, "東京")
                    ds.Tables(0).Rows.Add(3, today.AddDays(1).ToString("MMdd"), "1800", "1900", "2", "B", False, "東京")
                    db.DataAdapterCe.Update(ds)

                    Dim main As scdpd.Form1 = StartSettled()
                    Choose(main.ecmbKen, "東京都")
                    main.dtpDay.Value = today
                    Assert.Equal("グループ 東京[1-A] 停電中", main.lblDownInfo.Text)
                    Assert.Equal(("00:00～23:59", True, False), (main.lblL1.Text, main.lblL1.Visible, main.lblL2.Visible))

                    main.dtpDay.Value = today.AddDays(1)
                    Assert.StartsWith("計画停電の予定なし(中止含む)", main.lblDownInfo.Text)
                    Assert.Equal(("09:30～12:40", "15:00～17:00", False), (main.lblL1.Text, main.lblL2.Text, main.lblL3.Visible))
                    Assert.Equal(Drawing.Color.LightGray, main.lblL2.BackColor)

                    main.dtpDay.Value = today.AddDays(2)
                    Assert.StartsWith("計画停電の予定なし ピークタイム[", main.lblDownInfo.Text)
                    Assert.False(main.lblL1.Visible)
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub

    ' 選択を保存 stores the area and shows the summary; the next start chooses the same area again.
    <Fact>
    Public Sub TheSavedAreaComesBackAtTheNextStart()
        Using New ProgramEnv()
            Dim summary As String = ""
            ProgramEnv.Run(
                Sub(dialog)
                    If TypeOf dialog Is scdpd.FD_Messagebox Then
                        Dim fms As scdpd.FD_Messagebox = CType(dialog, scdpd.FD_Messagebox)
                        summary = String.Join(",", {fms.lblContory.Text, fms.lblCity.Text, fms.lblComunity.Text, fms.lblStreet.Text, fms.lblGroup.Text, fms.lblSubGroup.Text})
                    End If
                    ProgramEnv.Accept(dialog)
                End Sub,
                Sub()
                    RegisterTokyo()
                    Dim main As scdpd.Form1 = StartSettled()
                    Choose(main.ecmbKen, "東京都")
                    Choose(main.ecmbCity, "千代田区 2")
                    Choose(main.ecmbStreet, "二丁目 B")
                    main.btnSave.PerformClick()
                    ProgramEnv.Quit(main)

                    scdpd.My.MySettings.Default.Reload()
                    main = StartSettled()
                    Assert.Equal(("東京都", "千代田区 2", "丸の内 B", "二丁目 B"), (main.ecmbKen.SelectedText, main.ecmbCity.SelectedText, main.ecmbCom.SelectedText, main.ecmbStreet.SelectedText))
                    Assert.Equal("選択した地域は 2－B です", main.lblGrpNoInfo.Text)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.Equal("東京都,千代田区,丸の内,二丁目,2,B", summary)
        End Using
    End Sub

    ' リセット takes the monitored company from the saved prefecture (M_kentab.MK_CORP), whatever was
    ' picked in the tray menu, and keeps showing it when it did not change.
    <Fact>
    Public Sub ResetMonitorsTheCompanyOfTheSavedPrefecture()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = StartSettled()
                    main.tsmCCQden.PerformClick()
                    Choose(main.ecmbKen, "福岡県")
                    main.btnSave.PerformClick()
                    main.tsmCCToden.PerformClick()
                    Assert.Equal("東京", main.lblCorpName.Text)

                    main.btnReset.PerformClick()
                    Assert.Equal(3, scdpd.My.MySettings.Default.でんき予報対象電力会社ID)
                    Assert.Equal(("九州", True, "福岡県"), (main.lblCorpName.Text, main.tsmCCQden.Checked, main.ecmbKen.SelectedText))
                    main.btnReset.PerformClick()
                    Assert.Equal("九州", main.lblCorpName.Text)
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub
End Class
