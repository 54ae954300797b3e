Imports System.Windows.Forms
Imports GarvaNex.Common.TcUserControl

Public Class ProgramStartTests
    ' A first start on the shipped files: the disclaimer (readme.txt) comes first and はい goes on;
    ' the main window lists the prefectures of the default company 東京 from M_kentab (M_ADDRESS is
    ' still empty, so the program's own "no data" message comes too).
    <Fact>
    Public Sub FirstStartShowsTheDisclaimerThenTheMainWindowWithThePrefecturesOfTheMonitoredCompany()
        Using New ProgramEnv()
            Dim dialogs As New List(Of Form)
            ProgramEnv.Run(
                Sub(dialog)
                    dialogs.Add(dialog)
                    If TypeOf dialog Is scdpd.DL_Readme Then Assert.StartsWith("緊急_計画停電・節電対策", CType(dialog, scdpd.DL_Readme).txtReadme.Text)
                    ProgramEnv.Accept(dialog)
                End Sub,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    Assert.Equal("緊急_計画停電・節電対策 Version(1.0.0.0) 通常版", main.Text)
                    Assert.Equal("東京", main.lblCorpName.Text)
                    Assert.Equal({"茨城県", "栃木県", "群馬県", "埼玉県", "千葉県", "東京都", "神奈川県", "山梨県"},
                                 main.ecmbKen.ItemList.Cast(Of ExComboBox.ListData).Select(Function(li) li.ItemDisplay))
                    Assert.Equal("茨城県", main.ecmbKen.SelectedText)
                    Assert.True(main.bwtAudit.IsBusy)
                    ProgramEnv.Quit(main)
                End Sub)
            Assert.IsType(Of scdpd.DL_Readme)(dialogs(0))
            Assert.False(scdpd.My.MySettings.Default.IsShowReadMe)   ' box left empty: not shown next time
        End Using
    End Sub

    ' いいえ ends the start before anything is set up, and the disclaimer shows again next time
    ' although the box was left empty.
    <Fact>
    Public Sub DecliningTheDisclaimerQuitsAndAsksAgainNextStart()
        Using New ProgramEnv()
            ProgramEnv.Run(
                Sub(dialog) CType(dialog, scdpd.DL_Readme).Cancel_Button.PerformClick(),
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    Assert.Equal(0, main.ecmbKen.ItemList.Count)
                    Assert.False(main.bwtAudit.IsBusy)
                    Assert.False(main.nfiKeitei.Visible)
                    main.Dispose()
                End Sub)
            Assert.True(scdpd.My.MySettings.Default.IsShowReadMe)
        End Using
    End Sub

    ' The tray menu's 表示/非表示 hides the window and shows it again, 縮小/標準 switches it between 267
    ' and 488 pixels high, and 終了 closes it and takes the tray icon away.
    <Fact>
    Public Sub TheTrayMenuHidesAndEndsTheProgramAndTheSizeButtonShrinksTheWindow()
        Using New ProgramEnv()
            ProgramEnv.Run(AddressOf ProgramEnv.Accept,
                Sub()
                    Dim main As scdpd.Form1 = ProgramEnv.StartMain()
                    Assert.True(main.nfiKeitei.Visible)
                    main.tsmActive.PerformClick()
                    Assert.False(main.Visible)
                    main.tsmActive.PerformClick()
                    Assert.True(main.Visible)
                    main.btnSize.PerformClick()
                    Assert.Equal((267, "標準"), (main.Height, main.btnSize.Text))
                    main.btnSize.PerformClick()
                    Assert.Equal((488, "縮小"), (main.Height, main.btnSize.Text))
                    ProgramEnv.Quit(main)
                    Assert.True(main.IsDisposed)
                    Assert.False(main.nfiKeitei.Visible)
                End Sub)
        End Using
    End Sub
End Class
