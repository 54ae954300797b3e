' Shows a window with a map whose regions are recoloured by current usage, one label per
' PowerCorpID with its percentage and trend, an hourly 0–23 strip that marks forecast peak hours,
' and a summary of the day's or the next day's forecast ranks. Everything is read from one
' C_PowerInfo instance held in _pi: GetData refills it, ChangeColor paints the labels, and
' ChangeMapColor redraws the map. A refresh runs on demand, on the tmrIdle timer, or once at Load.
' A BackgroundWorker wakes each minute so that the UI thread repaints the hour strip. Window size
' mode, transparency, refresh interval and position are read from My.Settings at Load and written
' back when the form closes.
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports System.Threading

Public Class F_PowerVisual

    ''' <summary>
    ''' Only used inside ChangeMapColor, where it wraps picMap.Image for a single draw and is
    ''' disposed at once; it holds no live Graphics between calls.
    ''' </summary>
    Private _g As Graphics '描画処理
    '//カラーマップの配列を宣言 
    Private _cms() As ColorMap = {New ColorMap, New ColorMap, New ColorMap, New ColorMap, New ColorMap, New ColorMap, New ColorMap, New ColorMap, New ColorMap}
    ''' <summary>
    ''' Created the first time GetData runs and reused afterwards. Every painting method reads it,
    ''' so any of them called before the first refresh fails inside its own Try.
    ''' </summary>
    Private _pi As C_PowerInfo
    ''' <summary>
    ''' Set once at Load. Because ChangeMapColor assigns it to picMap.Image and then draws onto that
    ''' image, each redraw writes its pixels into this same bitmap.
    ''' </summary>
    Private _Img As Bitmap
    ''' <summary>
    ''' Tracks whether the window is in its full layout or its compact one. btnZoom_Click flips it,
    ''' FormClosing saves it as 0 or 1, and Load reads that value back inverted.
    ''' </summary>
    Private _MapWindowMode As MapWindowSize

    ''' <summary>
    ''' The numeric values match what is stored in My.Settings.PowerVisual_SizeMode: 0 means Normal
    ''' and 1 means Small.
    ''' </summary>
    Public Enum MapWindowSize
        Normal = 0
        Small = 1
    End Enum

    Public Sub New()
        InitializeComponent()
        ' Wired by hand instead of with Handles. The press offset it records is what
        ' btnMovePoint_MouseMove uses to drag the borderless window.
        AddHandler btnMovePoint.MouseDown, AddressOf btnMovePoint_MouseDown
    End Sub

    ''' <summary>
    ''' For each of the nine region labels, sets the background to the current usage colour and the
    ''' text to "name:percent% trend", then redraws the map. Any exception from _pi is shown in a
    ''' message box rather than rethrown.
    ''' </summary>
    Private Sub ChangeColor()
        Try
            lblToden.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.TOKYO)
            lblHokuden.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.HOKKAIDO)
            lblChuden.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.CHUBU)
            lblKanden.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.KANSAI)
            lblQden.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.QSHUU)
            lblTohoku.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.TOHOKU)
            lblRikuden.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.HOKURIKU)
            lblYonden.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.SHIKOKU)
            lblEnergia.BackColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.CHUGOKU)

            ' _pi(id) uses the default indexer of C_PowerInfo to get the percentage. GetUpDown
            ' adds the trend text after it.
            lblToden.Text = "東京:" & _pi(C_PowerInfo.PowerCorpID.TOKYO) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.TOKYO)
            lblHokuden.Text = "北海道:" & _pi(C_PowerInfo.PowerCorpID.HOKKAIDO) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.HOKKAIDO)
            lblTohoku.Text = "東北:" & _pi(C_PowerInfo.PowerCorpID.TOHOKU) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.TOHOKU)
            lblChuden.Text = "中部:" & _pi(C_PowerInfo.PowerCorpID.CHUBU) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.CHUBU)
            lblKanden.Text = "関西:" & _pi(C_PowerInfo.PowerCorpID.KANSAI) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.KANSAI)
            lblQden.Text = "九州:" & _pi(C_PowerInfo.PowerCorpID.QSHUU) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.QSHUU)
            lblRikuden.Text = "北陸:" & _pi(C_PowerInfo.PowerCorpID.HOKURIKU) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.HOKURIKU)
            lblYonden.Text = "四国:" & _pi(C_PowerInfo.PowerCorpID.SHIKOKU) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.SHIKOKU)
            lblEnergia.Text = "中国:" & _pi(C_PowerInfo.PowerCorpID.CHUGOKU) & "% " & _pi.GetUpDown(C_PowerInfo.PowerCorpID.CHUGOKU)
            ' Runs last so the map colours are read from the same _pi state that was just written
            ' into the labels.
            ChangeMapColor()
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                        "処理確認", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub


    ''' <summary>
    ''' Fills _pi again for every company on each refresh. A region added here also needs a label in
    ''' ChangeColor, an entry in _cms, a case in lblCorp_Click, and a block in both forecast
    ''' summaries.
    ''' </summary>
    Private Sub GetData()
        Try
            ' Lazy creation lets btnRefresh_Click, which runs from Load, the timer and the
            ' checkbox, be the only place that needs to call this.
            If _pi Is Nothing Then
                _pi = New C_PowerInfo
            End If
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.TOKYO)
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.TOHOKU)
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.KANSAI)
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.QSHUU)
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.CHUBU)
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.HOKKAIDO)
            'Ver4.2.0 四国と北陸を追加
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.SHIKOKU)
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.HOKURIKU)

            'Ver5.0.0 中国を追加
            _pi.InitPowerCorpData(C_PowerInfo.PowerCorpID.CHUGOKU)
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                        "処理確認", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Stores window state and options so that Load can restore them. The empty Catch keeps a
    ''' failed save from stopping the form from closing.
    ''' </summary>
    Private Sub F_PowerVisual_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Normal is stored as 0 and Small as 1. Load reads this value and presets the opposite
            ' mode, because btnZoom_Click toggles it.
            If _MapWindowMode = MapWindowSize.Normal Then
                My.Settings.PowerVisual_SizeMode = 0
            Else
                My.Settings.PowerVisual_SizeMode = 1
            End If
            My.Settings.PowerVisual_IsTrans = cbxBackTrance.Checked
            My.Settings.PowerVisual_Interval = CInt(nudInterval.Value)
            My.Settings.PowerVisual_IsAuto = cbxAutoRef.Checked
            My.Settings.PowerVisualLocation_X = Me.Location.X
            My.Settings.PowerVisualLocation_Y = Me.Location.Y
            My.Settings.Save()
            ' Only asks the worker to stop. DoWork checks the request after each 60-second sleep,
            ' so the loop can run up to a minute after closing starts.
            bwtHour.CancelAsync()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The order of steps here matters: the bitmap and the key colours must exist before the first
    ''' refresh draws the map, and the forecast summary needs _pi to be filled.
    ''' </summary>
    Private Sub F_PowerVisual_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Keeps the unmodified map so ChangeMapColor can assign it to picMap and read its
            ' size. The key colours below are matched against pixels in this same resource.
            _Img = My.Resources._20120322_144167415

            'カラーマップを作成
            _cms(0).OldColor = ColorTranslator.FromHtml("#4000c0")
            ' The nine OldColor values are the key colours searched for in the map. Index n here
            ' must line up with the same index in ChangeMapColor, where indexes 6 and 7 take
            ' SHIKOKU and HOKURIKU.
            _cms(1).OldColor = ColorTranslator.FromHtml("#8000c0")
            _cms(2).OldColor = ColorTranslator.FromHtml("#4080c0")
            _cms(3).OldColor = ColorTranslator.FromHtml("#40f0c0")
            _cms(4).OldColor = ColorTranslator.FromHtml("#4040c0")
            _cms(5).OldColor = ColorTranslator.FromHtml("#c000c0")
            'Ver4.2.0 北陸と四国を追加
            _cms(7).OldColor = ColorTranslator.FromHtml("#1e32e6")
            _cms(6).OldColor = ColorTranslator.FromHtml("#8282ff")
            _cms(8).OldColor = ColorTranslator.FromHtml("#0080ff")

            ' This first refresh creates _pi. btnToday_Click below depends on it, and so do the
            ' worker's progress updates.
            btnRefresh_Click(sender, e)
            btnToday_Click(sender, e)


            ' A saved X of 0 is read as "no saved position", so a window that was actually closed
            ' at X = 0 opens centred instead.
            If My.Settings.PowerVisualLocation_X = 0 Then
                Me.StartPosition = FormStartPosition.CenterScreen
            Else
                Me.StartPosition = FormStartPosition.Manual   ' Mono applies the start position after Load
                Me.Location = New Point(My.Settings.PowerVisualLocation_X, My.Settings.PowerVisualLocation_Y)
            End If

            ' Inverted on purpose, because btnZoom_Click below flips the mode. For example, a
            ' saved 0 (Normal) presets Small, and the toggle then lays out the Normal window.
            If My.Settings.PowerVisual_SizeMode = 0 Then
                _MapWindowMode = MapWindowSize.Small
            Else
                _MapWindowMode = MapWindowSize.Normal
            End If
            ' The interval has to be restored before the checkbox. Setting Checked to True raises
            ' cbxAutoRef_CheckedChanged, which refreshes again and starts tmrIdle using
            ' nudInterval.
            Me.nudInterval.Value = My.Settings.PowerVisual_Interval
            Me.cbxAutoRef.Checked = My.Settings.PowerVisual_IsAuto
            ' Builds the layout for the restored mode. In Small mode it may also move the window
            ' to the saved position.
            btnZoom_Click(sender, e)
            ' Set after the layout, because cbxBackTrance_CheckedChanged reads _MapWindowMode to
            ' decide whether to hide the info panel.
            Me.cbxBackTrance.Checked = My.Settings.PowerVisual_IsTrans

            'マルチスレッドでの処理
            bwtHour.WorkerSupportsCancellation = True
            ' Progress reporting is how the worker gets the hour strip repainted on the UI thread
            ' instead of touching controls from its own thread.
            bwtHour.WorkerReportsProgress = True
            bwtHour.RunWorkerAsync()
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                        "処理確認", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    '自動更新完了
    Private Sub tmrIdle_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrIdle.Tick
        Try
            ' Refreshes first and then re-arms the timer from the current spin value, so a changed
            ' interval takes effect from the next period. For example, 5 gives 5 × 60 × 1000 =
            ' 300000 ms.
            btnRefresh_Click(sender, e)
            If cbxAutoRef.Checked = True Then
                tmrIdle.Interval = CInt(nudInterval.Value) * 60 * 1000
                tmrIdle.Start()
            Else
                tmrIdle.Stop()
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                        "処理確認", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the wait cursor around a full reload and repaint. Neither call throws out of here,
    ''' because both catch and report their own errors.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.Cursor = Cursors.WaitCursor
        GetData()
        ChangeColor()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cbxAutoRef_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxAutoRef.CheckedChanged
        Try
            '自動更新を継続する
            If cbxAutoRef.Checked = True Then
                ' Refreshes immediately when auto mode is turned on, and disables the manual
                ' button while the timer owns refreshing.
                btnRefresh_Click(sender, e)
                btnRefresh.Enabled = False
                tmrIdle.Interval = CInt(nudInterval.Value) * 60 * 1000
                tmrIdle.Start()
            Else
                'クリックされた場合
                btnRefresh.Enabled = True
                tmrIdle.Stop()
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                        "処理確認", MessageBoxButtons.OK, _
                        MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    'ロケーション移動指示
    Private mpoint As Point
    ''' <summary>
    ''' Hover highlight for the drag handle; MouseLeave restores the transparent background.
    ''' </summary>
    Private Sub btnMovePoint_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMovePoint.MouseHover
        Me.btnMovePoint.BackColor = System.Drawing.Color.White
    End Sub
    Private Sub btnMovePoint_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMovePoint.MouseLeave
        Me.btnMovePoint.BackColor = System.Drawing.Color.Transparent
    End Sub

    ''' <summary>
    ''' Moves the form by the distance the cursor has travelled from the press point. The handle
    ''' moves with the form, so e.X − mpoint.X falls back to 0 once the window catches up.
    ''' </summary>
    Private Sub btnMovePoint_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMovePoint.MouseMove
        ' Uses a bitwise test, so the drag continues while other buttons are also held down.
        If (e.Button And MouseButtons.Left) = MouseButtons.Left Then
            Me.Left += (e.X - mpoint.X)
            Me.Top += (e.Y - mpoint.Y)
        End If
    End Sub

    Private Sub btnMovePoint_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The press point in button coordinates, the offset that MouseMove keeps.
        mpoint = New Point(e.X, e.Y)
    End Sub

#Region "const1時間イベント"

    '//処理を開始するときに発生する
    Private Sub bwtHour_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwtHour.DoWork
        Try
            ' The 1000 is overwritten at once; the real period is 60000 ms, one report per minute.
            Dim wkSleep As Integer = 1000
            wkSleep = 60000
            Do While True
                ' Reported before sleeping, so the hour strip is painted as soon as the worker
                ' starts and then once after each sleep. The value 10 is not read by
                ' ProgressChanged.
                bwtHour.ReportProgress(10)
                System.Threading.Thread.Sleep(wkSleep)
                ' Cancellation is seen only here, after a full sleep.
                If bwtHour.CancellationPending Then
                    '//キャンセルされたとき
                    e.Cancel = True
                    Exit Do
                End If
            Loop
        Catch ex As Exception
        End Try
    End Sub
    '//ReportProgressメソッドが呼ばれたとき発生する
    Private Sub bwtHour_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bwtHour.ProgressChanged
        Try
            'Ver3.0.3のため事故完了
            Call SetTimeZone(Color.LightSalmon)
            Dim pid As C_PowerInfo.PowerCorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
            ' Header text is the company name followed by the forecast's day and time in
            ' parentheses. An exception here also skips SetNowZone.
            Me.lblPC.Text = C_PowerInfo.GetCorpName(pid, C_PowerInfo.NameType.NAMEONLY2) & " (" & _pi.PowerInfo(pid).YohoDay & " " & _pi.PowerInfo(pid).YohoTime & ")"
            ' Must follow SetTimeZone. SetNowZone tells a peak hour apart by the LightSalmon
            ' colour that SetTimeZone has just painted.
            Call SetNowZone(pid)

        Catch ex As Exception

        End Try
    End Sub
    '//バックグラウンド処理が終わったときに発生する
    Private Sub bwtHour_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwtHour.RunWorkerCompleted
    End Sub

    ''' <summary>
    ''' Marks the label for the current hour. For example, at 09:40 "HH" gives "09", and CInt drops
    ''' the zero to find "lbl9H", which matches the names used by SetPeekTimeTableColor.
    ''' </summary>
    Private Sub SetNowZone(ByVal id As C_PowerInfo.PowerCorpID)
        Dim dtNow As Date = Now()
        Dim wklbl As Label = GarvaNex.Common.C_ControlsUtil.FindControlByFieldName(Me, "lbl" & CStr(CInt(dtNow.ToString("HH"))) & "H")
        If wklbl IsNot Nothing Then
            ' A current hour inside the forecast peak band turns red. Otherwise it gets the usage
            ' colour, which replaces any MistyRose band colour on that label.
            If wklbl.BackColor = Color.LightSalmon Then
                wklbl.BackColor = Color.Red
            Else
                wklbl.BackColor = _pi.GetNowPercentColor(id)
            End If
        End If
    End Sub
#End Region

#Region "過渡予想時間の影かけ"
    ''' <summary>
    ''' Shades the hour strip for the company chosen in My.Settings. Errors in resolving the setting
    ''' are ignored.
    ''' </summary>
    Private Sub SetTimeZone(ByVal col As Color)
        Try
            Dim id As C_PowerInfo.PowerCorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
            Call SetTimeZone(id, col)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Parses two hour ranges from _pi, the peak forecast band and the max-keep band, into start
    ''' and end-exclusive hours, then repaints the strip. Any parse failure is swallowed and leaves
    ''' the strip as it was.
    ''' </summary>
    Private Sub SetTimeZone(ByVal id As C_PowerInfo.PowerCorpID, ByVal col As Color)
        Try
            Dim ft As Integer
            Dim lt As Integer
            Dim mkft As Integer
            Dim mklt As Integer

            Dim ZoneTimeS As String = ""
            Dim ZoneTime As String = ""

            ZoneTimeS = ""
            ' An empty peak string means there is nothing to draw, so the strip keeps its previous
            ' colours.
            ZoneTimeS = _pi.GetMaxTimeZone(id)
            If ZoneTimeS = "" Then
                Exit Sub
            End If
            ' The separator is the full-width "～". For example, "13:00～16:00" gives ft = 13 and lt
            ' = 16, and a single "13:00" gives 13 and 14.
            Dim ZoneTimeList As String() = ZoneTimeS.Split("～")
            Select Case id
                Case C_PowerInfo.PowerCorpID.HOKKAIDO
                    ' For HOKKAIDO the whole string is read as an hour number and values of 24 or
                    ' more wrap around. For example, "25" gives ft = 1 and lt = 2.
                    ft = IIf(CInt(ZoneTimeS) >= 24, CInt(ZoneTimeS) - 24, CInt(ZoneTimeS))
                    lt = ft + 1
                Case Else
                    If ZoneTimeList.Length > 1 Then
                        ft = CInt(ZoneTimeList(0).Split(":")(0))
                        lt = CInt(ZoneTimeList(1).Split(":")(0))
                    Else
                        ft = CInt(ZoneTimeList(0).Split(":")(0))
                        lt = ft + 1
                    End If
            End Select


            ZoneTime = ""
            ' The max-keep band is parsed the same way but is read from the PowerInfo record, not
            ' from GetMaxTimeZone.
            ZoneTime = _pi.PowerInfo(id).MaxKeepTimeZone

            Dim ZoneTimesMK As String() = ZoneTime.Split("～")
            Select Case id
                Case C_PowerInfo.PowerCorpID.HOKKAIDO
                    mkft = IIf(CInt(ZoneTime) >= 24, CInt(ZoneTime) - 24, CInt(ZoneTime))
                    mklt = mkft + 1
                Case Else
                    If ZoneTimesMK.Length > 1 Then
                        mkft = CInt(ZoneTimesMK(0).Split(":")(0))
                        mklt = CInt(ZoneTimesMK(1).Split(":")(0))
                    Else
                        mkft = CInt(ZoneTimesMK(0).Split(":")(0))
                        mklt = mkft + 1
                    End If
            End Select

            ' ft..lt is painted over mkft..mklt, so where the two bands overlap, col wins.
            Call SetPeekTimeTableColor(ft, lt, mkft, mklt, col)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Resets the 24 labels to white with no border, tints the max-keep band MistyRose, then paints
    ''' the peak band in col. End hours are exclusive.
    ''' </summary>
    Private Sub SetPeekTimeTableColor(ByVal ft As Integer, ByVal lt As Integer, ByVal mkft As Integer, ByVal mklt As Integer, ByVal col As Color)
        Dim isSame As Boolean
        Dim wklbl As Label

        ' Labels that are not found are skipped, so hours with no matching "lblNH" control are
        ' ignored.
        For i As Integer = 0 To 23
            wklbl = GarvaNex.Common.C_ControlsUtil.FindControlByFieldName(Me, "lbl" & CStr(i) & "H")
            If wklbl IsNot Nothing Then
                wklbl.BackColor = Color.White
                wklbl.BorderStyle = System.Windows.Forms.BorderStyle.None
            End If
        Next

        ' When the two bands cover exactly the same hours, the MistyRose cells get a border. The
        ' next loop then recolours them, so only the border shows the match.
        isSame = IIf(mkft = ft And mklt = lt, True, False)

        ' For example, mkft = 14 and mklt = 17 tints 14, 15 and 16. A range whose end is not above
        ' its start tints nothing.
        For i As Integer = mkft To mklt - 1
            wklbl = GarvaNex.Common.C_ControlsUtil.FindControlByFieldName(Me, "lbl" & CStr(i) & "H")
            If wklbl IsNot Nothing Then
                wklbl.BackColor = Color.MistyRose
                If isSame Then
                    wklbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                End If
            End If
        Next

        ' With ft = 13 and lt = 16 over the band above, 13–15 become col and 16 stays MistyRose.
        For i As Integer = ft To lt - 1
            wklbl = GarvaNex.Common.C_ControlsUtil.FindControlByFieldName(Me, "lbl" & CStr(i) & "H")
            If wklbl IsNot Nothing Then
                wklbl.BackColor = col
            End If
        Next
    End Sub
#End Region

#Region "各エリアをクリックされた時の処理"
    Private Sub lblCorp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        lblHokuden.Click, lblToden.Click, lblKanden.Click, _
         lblQden.Click, lblChuden.Click, lblTohoku.Click, lblEnergia.Click, lblRikuden.Click, lblYonden.Click
        Try
            Dim wklbl As Label = CType(sender, Label)
            ' Starts from the configured company, so a label whose Name is not matched below shows
            ' that company instead. The mapping depends on the designer names exactly as written.
            Dim id As C_PowerInfo.PowerCorpID = M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)

            Select Case wklbl.Name
                Case "lblToden"
                    id = C_PowerInfo.PowerCorpID.TOKYO
                Case "lblTohoku"
                    id = C_PowerInfo.PowerCorpID.TOHOKU
                Case "lblKanden"
                    id = C_PowerInfo.PowerCorpID.KANSAI
                Case "lblQden"
                    id = C_PowerInfo.PowerCorpID.QSHUU
                Case "lblChuden"
                    id = C_PowerInfo.PowerCorpID.CHUBU
                Case "lblHokuden"
                    id = C_PowerInfo.PowerCorpID.HOKKAIDO
                Case "lblRikuden"
                    id = C_PowerInfo.PowerCorpID.HOKURIKU
                Case "lblYonden"
                    id = C_PowerInfo.PowerCorpID.SHIKOKU
                Case "lblEnergia"
                    id = C_PowerInfo.PowerCorpID.CHUGOKU
            End Select

            ' Does the same work as the worker's progress handler, but for the clicked region. It
            ' lasts until the next minute's tick.
            Me.lblPC.Text = C_PowerInfo.GetCorpName(id, C_PowerInfo.NameType.NAMEONLY2) & " (" & _pi.PowerInfo(id).YohoDay & " " & _pi.PowerInfo(id).YohoTime & ")"
            Call SetTimeZone(id, Color.LightSalmon)
            Call SetNowZone(id)
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "本日予想"
    ''' <summary>
    ''' Fills the tooltips with the maxima for the current day, then groups regions by
    ''' GetYohoRank(id, True) into per-rank lists to build the summary text and background.
    ''' </summary>
    Private Sub btnToday_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToday.Click
        Try
            '本日予想へ以降
            Me.lblYohoTitle.Text = "本日のでんき予報"
            Me.ttpAllPower.ToolTipTitle = "本日の最大需給予測"
            Me.ttpAllPower.SetToolTip(Me.lblHokuden, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.HOKKAIDO))
            Me.ttpAllPower.SetToolTip(Me.lblTohoku, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.TOHOKU))
            Me.ttpAllPower.SetToolTip(Me.lblToden, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.TOKYO))
            Me.ttpAllPower.SetToolTip(Me.lblChuden, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.CHUBU))
            Me.ttpAllPower.SetToolTip(Me.lblKanden, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.KANSAI))
            Me.ttpAllPower.SetToolTip(Me.lblQden, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.QSHUU))
            Me.ttpAllPower.SetToolTip(Me.lblRikuden, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.HOKURIKU))
            Me.ttpAllPower.SetToolTip(Me.lblYonden, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.SHIKOKU))
            Me.ttpAllPower.SetToolTip(Me.lblEnergia, _pi.GetTodayMax(C_PowerInfo.PowerCorpID.CHUGOKU))
            Me.lblYoho.Text = ""

            ' Each list collects region names followed by a space. Rank A adds nothing, and a rank
            ' outside A–D is dropped without a message.
            Dim RankAB As String = ""
            Dim RankC As String = ""
            Dim RankD As String = ""

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.HOKKAIDO, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "北海道 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "北海道 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "北海道 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.TOHOKU, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "東北 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "東北 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "東北 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.TOKYO, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "東京 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "東京 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "東京 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.CHUBU, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "中部 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "中部 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "中部 "
            End Select
            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.KANSAI, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "関西 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "関西 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "関西 "
            End Select
            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.QSHUU, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "九州 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "九州 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "九州 "
            End Select

            'Ver4.2.0 北陸と四国を追加
            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.HOKURIKU, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "北陸 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "北陸 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "北陸 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.SHIKOKU, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "四国 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "四国 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "四国 "
            End Select
            'Ver5.0.0 中国を追加
            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.CHUGOKU, True))
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "中国 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "中国 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "中国 "
            End Select
            ' The sections are added from least to most severe, separated by a blank line. Each
            ' one overwrites BackColor, so the most severe section present sets the colour.
            ' MESSAGE_C* hold red, green and blue components.
            If RankAB.Length > 0 Then
                Me.lblYoho.Text = "【やや厳しい】" & vbCrLf & RankAB & vbCrLf
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C2(0), MESSAGE_C2(1), MESSAGE_C2(2))
            End If
            If RankC.Length > 0 Then
                If RankAB.Length > 0 Then
                    Me.lblYoho.Text &= vbCrLf
                End If
                Me.lblYoho.Text &= "【厳しい】" & vbCrLf & RankC & vbCrLf
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C3(0), MESSAGE_C3(1), MESSAGE_C3(2))
            End If
            ' For example, B for TOKYO and D for KANSAI gives "【やや厳しい】", "東京 ", a blank line,
            ' "【非常に厳しい】", "関西 ", with the MESSAGE_C4 colour.
            If RankD.Length > 0 Then
                If RankAB.Length > 0 Or RankC.Length > 0 Then
                    Me.lblYoho.Text &= vbCrLf
                End If
                Me.lblYoho.Text &= "【非常に厳しい】" & vbCrLf & RankD
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C4(0), MESSAGE_C4(1), MESSAGE_C4(2))
            End If
            ' Reached only when every region is rank A or outside A–D, so the label always ends
            ' with text and a colour.
            If RankAB.Length = 0 And RankC.Length = 0 And RankD.Length = 0 Then
                Me.lblYoho.Text = "【全国的に安定】"
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C1(0), MESSAGE_C1(1), MESSAGE_C1(2))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same grouping as btnToday_Click, but for the next day (GetYohoRank(id, False)). It also
    ''' collects regions whose rank is N, with no forecast data.
    ''' </summary>
    Private Sub btnTomorrow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTomorrow.Click
        Try
            Me.lblYohoTitle.Text = "明日のでんき予報"
            Me.ttpAllPower.ToolTipTitle = "明日の最大需給予測"
            Me.ttpAllPower.SetToolTip(Me.lblHokuden, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.HOKKAIDO))
            Me.ttpAllPower.SetToolTip(Me.lblTohoku, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.TOHOKU))
            Me.ttpAllPower.SetToolTip(Me.lblToden, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.TOKYO))
            Me.ttpAllPower.SetToolTip(Me.lblChuden, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.CHUBU))
            Me.ttpAllPower.SetToolTip(Me.lblKanden, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.KANSAI))
            Me.ttpAllPower.SetToolTip(Me.lblQden, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.QSHUU))
            Me.ttpAllPower.SetToolTip(Me.lblRikuden, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.HOKURIKU))
            Me.ttpAllPower.SetToolTip(Me.lblYonden, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.SHIKOKU))
            Me.ttpAllPower.SetToolTip(Me.lblEnergia, _pi.GetTomorrowMax(C_PowerInfo.PowerCorpID.CHUGOKU))
            Me.lblYoho.Text = ""
            Dim RankAB As String = ""
            Dim RankC As String = ""
            Dim RankD As String = ""
            ' Only used when no region is rank B, C or D. In that case it decides between "stable"
            ' and "no forecast data".
            Dim RankNothing As String = ""

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.HOKKAIDO, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "北海道 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "北海道 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "北海道 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "北海道 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.TOHOKU, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "東北 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "東北 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "東北 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "東北 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.TOKYO, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "東京 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "東京 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "東京 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "東京 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.CHUBU, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "中部 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "中部 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "中部 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "中部 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.KANSAI, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "関西 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "関西 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "関西 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "関西 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.QSHUU, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "九州 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "九州 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "九州 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "九州 "
            End Select
            'Ver4.2.0 北陸と四国を追加
            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.HOKURIKU, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "北陸 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "北陸 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "北陸 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "北陸 "
            End Select

            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.SHIKOKU, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "四国 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "四国 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "四国 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "四国 "
            End Select

            'Ver5.0.0 中国を追加
            Select Case (_pi.GetYohoRank(C_PowerInfo.PowerCorpID.CHUGOKU, False))
                Case C_PowerInfo.YohoRank.N '"予想データなし"
                    RankNothing = RankNothing & "中国 "
                Case C_PowerInfo.YohoRank.A
                Case C_PowerInfo.YohoRank.B
                    RankAB = RankAB & "中国 "
                Case C_PowerInfo.YohoRank.C
                    RankC = RankC & "中国 "
                Case C_PowerInfo.YohoRank.D
                    RankD = RankD & "中国 "
            End Select
            If RankAB.Length > 0 Then
                Me.lblYoho.Text = "【やや厳しい】" & vbCrLf & RankAB & vbCrLf
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C2(0), MESSAGE_C2(1), MESSAGE_C2(2))
            End If
            If RankC.Length > 0 Then
                If RankAB.Length > 0 Then
                    Me.lblYoho.Text &= vbCrLf
                End If
                Me.lblYoho.Text &= "【厳しい】" & vbCrLf & RankC & vbCrLf
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C3(0), MESSAGE_C3(1), MESSAGE_C3(2))
            End If
            If RankD.Length > 0 Then
                If RankAB.Length > 0 Or RankC.Length > 0 Then
                    Me.lblYoho.Text &= vbCrLf
                End If
                Me.lblYoho.Text &= "【非常に厳しい】" & vbCrLf & RankD
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C4(0), MESSAGE_C4(1), MESSAGE_C4(2))
            End If
            ' Both of these checks are needed because missing data must not be shown as stable. If
            ' any B/C/D section exists, N regions are left out of the text.
            If RankAB.Length = 0 And RankC.Length = 0 And RankD.Length = 0 And RankNothing.Length = 0 Then
                Me.lblYoho.Text = "【全国的に安定】"
                Me.lblYoho.BackColor = Color.FromArgb(MESSAGE_C1(0), MESSAGE_C1(1), MESSAGE_C1(2))
            End If
            ' For example, if every region returns N, the label reads "【予報データなし】" on a transparent
            ' background.
            If RankAB.Length = 0 And RankC.Length = 0 And RankD.Length = 0 And RankNothing.Length > 0 Then
                Me.lblYoho.Text = "【予報データなし】"
                Me.lblYoho.BackColor = Color.Transparent
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Remaps each region's key color in the original map resource to its current usage color and
    ''' draws the result over the bitmap that picMap shows.
    ''' </summary>
    Private Sub ChangeMapColor()
        ' The bitmap from Load is what picMap displays and what gets drawn into. Errors are
        ' ignored, so the map keeps its last colours.
        Try
            Me.picMap.Image = _Img

            '//カラーマップを作成 
            _cms(0).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.TOKYO)
            ' NewColor at each index replaces the OldColor set at Load for that same index.
            ' _cms(0) pairs with TOKYO and _cms(6) with SHIKOKU.
            _cms(1).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.TOHOKU)
            _cms(2).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.KANSAI)
            _cms(3).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.QSHUU)
            _cms(4).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.CHUBU)
            _cms(5).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.HOKKAIDO)
            'Ver4.2.0　北陸と四国を追加
            _cms(7).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.HOKURIKU)
            _cms(6).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.SHIKOKU)

            'Ver5.0.0中国を追加
            _cms(8).NewColor = _pi.GetNowPercentColor(C_PowerInfo.PowerCorpID.CHUGOKU)

            ' src is read from the resource again and disposed by Using. The remap is applied to
            ' it while it is drawn over the whole picMap image, using _Img's width and height as
            ' both source and destination rectangle.
            Using src As Bitmap = My.Resources._20120322_144167415, ia As New System.Drawing.Imaging.ImageAttributes
                _g = Graphics.FromImage(Me.picMap.Image)
                Try
                    ' The remap table swaps exact colour matches only. Pixels whose colour is not
                    ' one of the nine keys are drawn unchanged.
                    ia.SetRemapTable(_cms)
                    'カラーマップを使用して描画する
                    _g.DrawImage(src, _
                        New Rectangle(0, 0, _Img.Width, _Img.Height), _
                        0, 0, _Img.Width, _Img.Height, GraphicsUnit.Pixel, ia)
                Finally
                    _g.Dispose()
                End Try
            End Using
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' These hover handlers only highlight while the window is transparent. In the bordered style,
    ''' cbxBackTrance_CheckedChanged sets fixed colours, and these handlers leave them alone.
    ''' </summary>
    Private Sub btnClose_MouseHover(sender As Object, e As System.EventArgs) Handles btnClose.MouseHover
        If cbxBackTrance.Checked Then
            btnClose.BackColor = Color.LightPink
        End If

    End Sub
    Private Sub btnClose_MouseLeave(sender As Object, e As System.EventArgs) Handles btnClose.MouseLeave
        If cbxBackTrance.Checked Then
            btnClose.BackColor = Color.Transparent
        End If
    End Sub
    Private Sub btnZoom_MouseHover(sender As Object, e As System.EventArgs) Handles btnZoom.MouseHover
        If cbxBackTrance.Checked Then
            btnZoom.BackColor = Color.White
        End If
    End Sub
    Private Sub btnZoom_MouseLeave(sender As Object, e As System.EventArgs) Handles btnZoom.MouseLeave
        If cbxBackTrance.Checked Then
            btnZoom.BackColor = Color.Transparent
        End If
    End Sub
    Private Sub cbxBackTrance_MouseHover(sender As Object, e As System.EventArgs) Handles cbxBackTrance.MouseHover
        If cbxBackTrance.Checked Then
            cbxBackTrance.BackColor = Color.White
        End If
    End Sub
    Private Sub cbxBackTrance_MouseLeave(sender As Object, e As System.EventArgs) Handles cbxBackTrance.MouseLeave
        If cbxBackTrance.Checked Then
            cbxBackTrance.BackColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides everything except the map and its four small controls: each region label with
    ''' its "R" partner, the info and time panels, and the map link label. Used when switching
    ''' between the Normal and Small layouts.
    ''' </summary>
    Private Sub ChangeViewCtrl(ByVal isv As Boolean)
        Me.lblHokuden.Visible = isv
        Me.lblHokudenR.Visible = isv
        Me.lblTohoku.Visible = isv
        Me.lblTohokuR.Visible = isv
        Me.lblToden.Visible = isv
        Me.lblTodenR.Visible = isv
        Me.lblChuden.Visible = isv
        Me.lblChudenR.Visible = isv
        Me.lblKanden.Visible = isv
        Me.lblKandenR.Visible = isv
        Me.lblQden.Visible = isv
        Me.lblQdenR.Visible = isv
        Me.lblRikuden.Visible = isv
        Me.lblRikudenR.Visible = isv
        Me.lblYonden.Visible = isv
        Me.lblYondenR.Visible = isv
        Me.lblEnergia.Visible = isv
        Me.lblEnergiaR.Visible = isv
        Me.pnlInfo.Visible = isv
        Me.lblInfoR.Visible = isv
        Me.pnlTime.Visible = isv
        Me.lblMapURL.Visible = isv
    End Sub

    ''' <summary>
    ''' Transparent mode makes every pixel of the form's BackColor see-through and removes the
    ''' border. Opaque mode uses Cyan as the key and a tool-window border.
    ''' </summary>
    Private Sub cbxBackTrance_CheckedChanged(sender As Object, e As System.EventArgs) Handles cbxBackTrance.CheckedChanged
        If cbxBackTrance.Checked Then
            ' Because the key is the form's own BackColor, any control painted in exactly that
            ' colour also becomes transparent.
            Me.TransparencyKey = Me.BackColor
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            btnZoom.BackColor = Color.Transparent
            btnClose.BackColor = Color.Transparent
            cbxBackTrance.BackColor = Color.Transparent
        Else
            Me.TransparencyKey = Color.Cyan
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            btnClose.BackColor = Color.LightPink
            btnZoom.BackColor = Color.LightSteelBlue
            cbxBackTrance.BackColor = Color.LightSteelBlue
        End If
        ' In Small mode the info panel is already hidden by ChangeViewCtrl(False), so it is only
        ' toggled while Normal.
        If _MapWindowMode = MapWindowSize.Normal Then
            Me.pnlInfo.Visible = Not cbxBackTrance.Checked
            Me.lblInfoR.Visible = Not cbxBackTrance.Checked
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Switches between the Normal and Small layouts. Size limits are cleared first so that Width
    ''' and Height can be changed, and then pinned to the new size so the user cannot resize the
    ''' window.
    ''' </summary>
    Private Sub btnZoom_Click(sender As Object, e As System.EventArgs) Handles btnZoom.Click
        Try
            Dim emptySize As Size
            ' An empty Size means no limit. Without this, setting a size outside the previous
            ' pinned size would be clamped.
            Me.MaximumSize = emptySize
            Me.MinimumSize = emptySize
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None

            '縮小プレビュー指示のボタンがクリックされた場合
            If _MapWindowMode = MapWindowSize.Normal Then
                Me.Width = MAPWINDOW_W_MIN
                Me.Height = MAPWINDOW_H_MIN
                Me.picMap.Width = MAPPIC_W_MIN
                Me.picMap.Height = MAPPIC_H_MIN
                Me.btnZoom.Location = New System.Drawing.Point(3, 3)
                Me.btnClose.Location = New System.Drawing.Point(btnZoom.Location.X + btnZoom.Width + 2, 2)
                Me.cbxBackTrance.Location = New System.Drawing.Point(btnZoom.Location.X, btnZoom.Location.Y + btnZoom.Height + 2)
                Me.btnMovePoint.Location = New System.Drawing.Point(cbxBackTrance.Location.X, cbxBackTrance.Location.Y + cbxBackTrance.Height + 2)
                Call ChangeViewCtrl(False)
                _MapWindowMode = MapWindowSize.Small
                ' In Small mode the saved position is used only when it was recorded for the small
                ' window, which the other branch marks by writing SizeMode = 1.
                If My.Settings.PowerVisualLocation_X = 0 Then
                    '初期場所を使用
                ElseIf My.Settings.PowerVisual_SizeMode = MapWindowSize.Small Then
                    Me.Location = New Point(My.Settings.PowerVisualLocation_X, My.Settings.PowerVisualLocation_Y)
                End If
            Else
                ' Saves the small window's position and marks it with SizeMode 1 before growing,
                ' so that a later switch back to Small returns to the same place.
                My.Settings.PowerVisualLocation_X = Me.Location.X
                My.Settings.PowerVisualLocation_Y = Me.Location.Y
                My.Settings.PowerVisual_SizeMode = 1
                My.Settings.Save()
                Me.Width = MAPWINDOW_W_NML '438w 451H   146w150h
                Me.Height = MAPWINDOW_H_NML
                Me.picMap.Width = MAPPIC_W_NML
                Me.picMap.Height = MAPPIC_H_NML
                ' Centres the zoom button. "/" divides as floating point here, and the result is
                ' converted when the Point is built.
                Me.btnZoom.Location = New System.Drawing.Point(Me.Width / 2 - btnZoom.Width / 2, 2)
                Me.btnClose.Location = New System.Drawing.Point(btnZoom.Location.X + btnZoom.Width + 2, 2)
                Me.cbxBackTrance.Location = New System.Drawing.Point(btnZoom.Location.X, btnZoom.Location.Y + btnZoom.Height + 2)
                Me.btnMovePoint.Location = New System.Drawing.Point(cbxBackTrance.Location.X, cbxBackTrance.Location.Y + 50)
                Dim x As Integer = Me.Location.X
                Dim y As Integer = Me.Location.Y

                ' Moves left by the width difference so the right edge stays where the small
                ' window's right edge was, then clamps. For example, if the small width were 150
                ' and the normal 440, x = 1000 becomes 710. Below 1 the value becomes 1.
                If (x + MAPWINDOW_W_MIN - MAPWINDOW_W_NML) < 1 Then
                    x = 1
                ElseIf (x + MAPWINDOW_W_MIN - MAPWINDOW_W_NML + MAPWINDOW_W_NML) > My.Computer.Screen.WorkingArea.Width Then
                    x = My.Computer.Screen.WorkingArea.Width - MAPWINDOW_W_NML
                Else
                    x = x + MAPWINDOW_W_MIN - MAPWINDOW_W_NML
                End If
                ' The same anchoring is applied vertically, keeping the bottom edge in place. A
                ' result off the top becomes 1, and one past the working area's height is pulled
                ' up to fit.
                If (y + MAPWINDOW_H_MIN - MAPWINDOW_H_NML) < 1 Then
                    y = 1
                ElseIf (y + MAPWINDOW_H_MIN - MAPWINDOW_H_NML + MAPWINDOW_H_NML) > My.Computer.Screen.WorkingArea.Height Then
                    y = My.Computer.Screen.WorkingArea.Height - MAPWINDOW_H_NML
                Else
                    y = y + MAPWINDOW_H_MIN - MAPWINDOW_H_NML
                End If

                Me.Location = New Point(x, y)
                Call ChangeViewCtrl(True)
                _MapWindowMode = MapWindowSize.Normal
            End If

            ' The border is restored only after resizing, since it was removed while the
            ' dimensions changed.
            If cbxBackTrance.Checked Then
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Else
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            End If
            Me.MaximumSize = New Size(Me.Width, Me.Height)
            Me.MinimumSize = New Size(Me.Width, Me.Height)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Repaints the map and the form after the resize that btnZoom_Click makes.
    ''' </summary>
    Private Sub F_PowerVisual_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.picMap.Refresh()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Closing raises FormClosing, which saves the settings and stops the worker.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
