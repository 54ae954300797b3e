Imports System.Drawing
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports scdpd.C_PowerInfo

Public Class PowerInfoTests
    Private Shared Function Band(rgb As Integer()) As Color
        Return Color.FromArgb(rgb(0), rgb(1), rgb(2))
    End Function

    ''' <summary>Starts the program and waits for the first 5-minute check to show the usage.</summary>
    Private Shared Function StartAndWaitForUsage() As scdpd.Form1
        Dim main As scdpd.Form1 = ProgramEnv.StartMain()
        Do While main.lblPowerLimit.Text = ""
            Application.DoEvents()
        Loop
        Return main
    End Function

    ' The tray's 需給モニタ対象の切替: the item is ticked, the company kept, its prefectures listed, and its live
    ' usage shown with the colour and tray balloon of its band (<90, <95, ≤97, >97), a last hour without its
    ' figure passed over; above 97% today's cancelled outages count again.
    <Fact>
    Public Sub SwitchingTheMonitoredCompanyShowsItsUsageInItsBand()
        Using env As New ProgramEnv(), server As New PowerCsvServer()
            server.PointAt()
            server.Serve(PowerCorpID.TOKYO, PowerCsvServer.Csv(PowerCorpID.TOKYO, 5000, 4650) & Today.ToString("M/d") & ",15:00")
            server.Serve(PowerCorpID.KANSAI, PowerCsvServer.Csv(PowerCorpID.KANSAI, 2500, 2400))
            server.Serve(PowerCorpID.HOKKAIDO, PowerCsvServer.Csv(PowerCorpID.HOKKAIDO, 550, 480, "18"))
            server.Serve(PowerCorpID.SHIKOKU, PowerCsvServer.Csv(PowerCorpID.SHIKOKU, 600, 590))
            Dim db As String = "Data Source=" & Path.Combine(env.Folder, "Data", "DB_KEIKAKUTEIDEN.sdf")
            Using con As New SqliteConnection(db), cmd As New SqliteCommand("INSERT INTO T_SCHEDULE VALUES (1, @day, '0000', '0001', '1', 'A', 1, '四国')", con)
                con.Open()
                cmd.Parameters.AddWithValue("@day", Now.ToString("MMdd"))
                cmd.ExecuteNonQuery()
            End Using
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = StartAndWaitForUsage()
                    Assert.Equal("【東　京】使用率(93.0% 0.2%▲) 余力 約0.08Kw@人", main.lblPowerLimit.Text)
                    Assert.Equal((Band(scdpd.M_Define.MESSAGE_C2), "需給状況　注意", ToolTipIcon.Warning),
                                 (main.lblPowerLimit.ForeColor, main.nfiKeitei.BalloonTipTitle, main.nfiKeitei.BalloonTipIcon))
                    Dim switch =
                        Sub(item As ToolStripMenuItem, id As Integer, prefecture As String, usage As String, colour As Integer(), title As String)
                            item.PerformClick()
                            Assert.Equal({item}, main.tsmCorpChange.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(i) i.Checked))
                            Assert.Equal((id, prefecture), (scdpd.My.MySettings.Default.でんき予報対象電力会社ID, main.ecmbKen.SelectedText))
                            Assert.Equal((usage, Band(colour), title), (main.lblPowerLimit.Text, main.lblPowerLimit.ForeColor, main.nfiKeitei.BalloonTipTitle))
                        End Sub
                    switch(main.tsmCCKanden, 2, "滋賀県", "【関　西】使用率(96.0% 0.4%▲) 余力 約0.05Kw@人", scdpd.M_Define.MESSAGE_C3, "需給状況　注意")
                    switch(main.tsmCCHokuden, 5, "北海道", "【北海道】使用率(87.3% 1.8%▲) 余力 約0.13Kw@人", scdpd.M_Define.MESSAGE_C1, "需給状況　安定")
                    Using con As New SqliteConnection(db), cmd As New SqliteCommand("SELECT TS_DISC FROM T_SCHEDULE", con)
                        con.Open()
                        Assert.Equal(True, cmd.ExecuteScalar())
                        switch(main.tsmCCYonden, 6, "徳島県", "【四　国】使用率(98.3% 1.7%▲) 余力 約0.02Kw@人", scdpd.M_Define.MESSAGE_C4, "需給状況　限界")
                        Assert.Equal(False, cmd.ExecuteScalar())
                    End Using
                    Assert.Equal(ToolTipIcon.Error, main.nfiKeitei.BalloonTipIcon)
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub

    ' でんき予報 opens the company's forecast beside the main window: 本日 from a file without a message (the
    ' message then made from the forecast's band), 明日 from one with the company's message, refreshed in place.
    <Fact>
    Public Sub TheForecastWindowShowsTodayThenTomorrow()
        Using env As New ProgramEnv(), server As New PowerCsvServer()
            server.PointAt()
            server.Serve(PowerCorpID.TOKYO, PowerCsvServer.Csv(PowerCorpID.TOKYO, 5000, 4000, "13:00～14:00", 4600))
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = StartAndWaitForUsage()
                    main.btnInfomation.PerformClick()
                    Dim info As scdpd.F_Infomation = Application.OpenForms.OfType(Of scdpd.F_Infomation).Single()
                    Dim day As String = Today.ToString("M/d")
                    Assert.Equal(("本日 でんき予報【東京電力】(" & day & " 8:30)時点", "4,600", "5,000", "92%", "(13:00～14:00)"),
                                 (info.Text, info.lblExpectation.Text, info.lblMaximum.Text, info.lblUsageRate.Text, info.lblPeekTime.Text))
                    Assert.Equal(("2,本日の、最大電力需給予想です。やや厳しいです。", Band(scdpd.M_Define.MESSAGE_C2)), (info.txtJP.Text, info.txtJP.BackColor))
                    Assert.Equal(main.Right + 10, info.Left)
                    server.Serve(PowerCorpID.TOKYO, PowerCsvServer.Csv(PowerCorpID.TOKYO, 5200, 4000, "17:00～18:00", 5100, "4,明日は非常に厳しい見通しです。"))
                    main.btnInfomation.PerformClick()
                    Assert.Same(info, Application.OpenForms.OfType(Of scdpd.F_Infomation).Single())
                    Assert.Equal(("明日 でんき予報【東京電力】(" & day & " 8:30)時点", "5,100", "5,200", "98%", "(17:00～18:00)"),
                                 (info.Text, info.lblExpectation.Text, info.lblMaximum.Text, info.lblUsageRate.Text, info.lblPeekTime.Text))
                    Assert.Equal(("4,明日は非常に厳しい見通しです。", Band(scdpd.M_Define.MESSAGE_C4)), (info.txtJP.Text.Trim(), info.txtJP.BackColor))
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub

    ' 全国のでんき: the nine companies' usage on the map, the bands of today's and tomorrow's forecasts, the
    ' monitored company's peak and present hours, auto refresh, compact size, and, after its own close button,
    ' one click opens it again where it was left.
    <Fact>
    Public Sub TheMapShowsTheNineCompanies()
        Using env As New ProgramEnv(), server As New PowerCsvServer()
            server.PointAt()
            Dim peak As Integer = If(Now.Hour < 12, 20, 3)
            Dim usages As Integer() = {853, 921, 962, 884, 945, 871, 975, 902, 988}   ' in PowerCorpID order
            For Each corp As PowerCorpID In [Enum].GetValues(GetType(PowerCorpID))
                server.Serve(corp, PowerCsvServer.Csv(corp, 1000, usages(corp), If(corp = PowerCorpID.HOKKAIDO, "18", peak & ":00～" & (peak + 1) & ":00")))
            Next
            server.Serve(PowerCorpID.TOHOKU, PowerCsvServer.Csv(PowerCorpID.TOHOKU, 1000, 921, forecast:=930, message:="2,明日はやや厳しい見通しです。"))
            server.Serve(PowerCorpID.KANSAI, PowerCsvServer.Csv(PowerCorpID.KANSAI, 1000, 962, forecast:=960))
            server.Serve(PowerCorpID.CHUGOKU, PowerCsvServer.Csv(PowerCorpID.CHUGOKU, 1000, 988, forecast:=980))
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = StartAndWaitForUsage()
                    main.btnTodayElec.PerformClick()
                    Dim map As scdpd.F_PowerVisual = Application.OpenForms.OfType(Of scdpd.F_PowerVisual).Single()
                    Assert.Equal({"北海道:87.1% 1.0%▲", "東北:92.1% 1.0%▲", "東京:85.3% 1.0%▲", "中部:94.5% 1.0%▲", "北陸:90.2% 1.0%▲",
                                  "関西:96.2% 1.0%▲", "中国:98.8% 1.0%▲", "四国:97.5% 1.0%▲", "九州:88.4% 1.0%▲"},
                                 {map.lblHokuden, map.lblTohoku, map.lblToden, map.lblChuden, map.lblRikuden, map.lblKanden, map.lblEnergia,
                                  map.lblYonden, map.lblQden}.Select(Function(l) l.Text))
                    Assert.Equal((Band(scdpd.M_Define.MESSAGE_C4), Band(scdpd.M_Define.MESSAGE_C1)), (map.lblEnergia.BackColor, map.lblToden.BackColor))
                    Assert.Equal("【やや厳しい】" & vbCrLf & "東北 " & vbCrLf & vbCrLf & "【厳しい】" & vbCrLf & "関西 " & vbCrLf & vbCrLf &
                                 "【非常に厳しい】" & vbCrLf & "中国 ", map.lblYoho.Text)
                    map.btnTomorrow.PerformClick()
                    Assert.Equal(("明日のでんき予報", "【やや厳しい】" & vbCrLf & "東北 " & vbCrLf), (map.lblYohoTitle.Text, map.lblYoho.Text))
                    Do Until map.lblPC.Text.StartsWith("東　京")   ' the hourly worker's first report
                        Application.DoEvents()
                    Loop
                    Dim hour = Function(h As Integer) map.Controls.Find("lbl" & h & "H", True).Single().BackColor
                    Assert.Equal((Color.LightSalmon, Band(scdpd.M_Define.MESSAGE_C1)), (hour(peak), hour(Now.Hour)))
                    server.Serve(PowerCorpID.TOKYO, PowerCsvServer.Csv(PowerCorpID.TOKYO, 1000, 990))
                    map.cbxAutoRef.Checked = True
                    Assert.Equal(("東京:99% 1.0%▲", False), (map.lblToden.Text, map.btnRefresh.Enabled))
                    map.btnZoom.PerformClick()
                    Assert.Equal(New Size(146, 150), map.Size)
                    map.Location = New Point(300, 200)
                    map.btnClose.PerformClick()
                    main.btnTodayElec.PerformClick()
                    map = Application.OpenForms.OfType(Of scdpd.F_PowerVisual).Single()
                    Assert.Equal((New Point(300, 200), New Size(146, 150)), (map.Location, map.Size))
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub

    ' No data: no URL for the company (the default) or a server answering 404 gives 電力使用率(データ無), and
    ' でんき予報 says there is none.
    <Fact>
    Public Sub NoUrlOrA404MeansNoData()
        Using env As New ProgramEnv(), server As New PowerCsvServer()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = StartAndWaitForUsage()
                    For Each company As ToolStripMenuItem In {main.tsmCCToden, main.tsmCCKanden}
                        company.PerformClick()
                        Assert.Equal("電力使用率(データ無)", main.lblPowerLimit.Text)
                        main.btnInfomation.PerformClick()
                        Dim notice As scdpd.F_AutoCloseMessage = Application.OpenForms.OfType(Of scdpd.F_AutoCloseMessage).Single()
                        Assert.Equal("でんき予報はありません", notice.lblMessage.Text)
                        notice.Close()
                        server.PointAt()
                    Next
                    ProgramEnv.Quit(main)
                End Sub)
        End Using
    End Sub
End Class
