<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_PowerVisual
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_PowerVisual))
        Me.tmrIdle = New System.Windows.Forms.Timer(Me.components)
        Me.picMap = New System.Windows.Forms.PictureBox()
        Me.lblHokuden = New System.Windows.Forms.Label()
        Me.lblTohoku = New System.Windows.Forms.Label()
        Me.lblToden = New System.Windows.Forms.Label()
        Me.lblChuden = New System.Windows.Forms.Label()
        Me.lblKanden = New System.Windows.Forms.Label()
        Me.lblQden = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.cbxAutoRef = New System.Windows.Forms.CheckBox()
        Me.nudInterval = New System.Windows.Forms.NumericUpDown()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.btnTomorrow = New System.Windows.Forms.Button()
        Me.btnToday = New System.Windows.Forms.Button()
        Me.lblYoho = New System.Windows.Forms.Label()
        Me.lblYohoTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblTodenR = New System.Windows.Forms.Label()
        Me.lblQdenR = New System.Windows.Forms.Label()
        Me.lblKandenR = New System.Windows.Forms.Label()
        Me.lblChudenR = New System.Windows.Forms.Label()
        Me.lblTohokuR = New System.Windows.Forms.Label()
        Me.lblHokudenR = New System.Windows.Forms.Label()
        Me.lblInfoR = New System.Windows.Forms.Label()
        Me.ttpAllPower = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbxBackTrance = New System.Windows.Forms.CheckBox()
        Me.btnZoom = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnMovePoint = New System.Windows.Forms.Button()
        Me.lblMapURL = New System.Windows.Forms.Label()
        Me.lbl0H = New System.Windows.Forms.Label()
        Me.lbl1H = New System.Windows.Forms.Label()
        Me.lbl2H = New System.Windows.Forms.Label()
        Me.lbl3H = New System.Windows.Forms.Label()
        Me.lbl4H = New System.Windows.Forms.Label()
        Me.lbl5H = New System.Windows.Forms.Label()
        Me.lbl6H = New System.Windows.Forms.Label()
        Me.lbl7H = New System.Windows.Forms.Label()
        Me.lbl8H = New System.Windows.Forms.Label()
        Me.lbl9H = New System.Windows.Forms.Label()
        Me.lbl10H = New System.Windows.Forms.Label()
        Me.lbl11H = New System.Windows.Forms.Label()
        Me.lbl12H = New System.Windows.Forms.Label()
        Me.lbl13H = New System.Windows.Forms.Label()
        Me.lbl14H = New System.Windows.Forms.Label()
        Me.lbl15H = New System.Windows.Forms.Label()
        Me.lbl16H = New System.Windows.Forms.Label()
        Me.lbl17H = New System.Windows.Forms.Label()
        Me.lbl18H = New System.Windows.Forms.Label()
        Me.lbl19H = New System.Windows.Forms.Label()
        Me.lbl20H = New System.Windows.Forms.Label()
        Me.lbl21H = New System.Windows.Forms.Label()
        Me.lbl22H = New System.Windows.Forms.Label()
        Me.lbl23H = New System.Windows.Forms.Label()
        Me.pnlTime = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblPC = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.bwtHour = New System.ComponentModel.BackgroundWorker()
        Me.lblRikudenR = New System.Windows.Forms.Label()
        Me.lblRikuden = New System.Windows.Forms.Label()
        Me.lblEnergia = New System.Windows.Forms.Label()
        Me.lblYonden = New System.Windows.Forms.Label()
        Me.lblEnergiaR = New System.Windows.Forms.Label()
        Me.lblYondenR = New System.Windows.Forms.Label()
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfo.SuspendLayout()
        Me.pnlTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'picMap
        '
        Me.picMap.BackColor = System.Drawing.Color.Transparent
        Me.picMap.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picMap.Image = Global.scdpd.My.Resources.Resources._20120322_144167415
        Me.picMap.InitialImage = Global.scdpd.My.Resources.Resources._20120322_144167415
        Me.picMap.Location = New System.Drawing.Point(2, 2)
        Me.picMap.Name = "picMap"
        Me.picMap.Size = New System.Drawing.Size(428, 420)
        Me.picMap.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picMap.TabIndex = 0
        Me.picMap.TabStop = False
        '
        'lblHokuden
        '
        Me.lblHokuden.BackColor = System.Drawing.SystemColors.Control
        Me.lblHokuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHokuden.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHokuden.ForeColor = System.Drawing.Color.Navy
        Me.lblHokuden.Location = New System.Drawing.Point(205, 46)
        Me.lblHokuden.Name = "lblHokuden"
        Me.lblHokuden.Size = New System.Drawing.Size(123, 23)
        Me.lblHokuden.TabIndex = 1
        Me.lblHokuden.Text = "北電"
        Me.lblHokuden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTohoku
        '
        Me.lblTohoku.BackColor = System.Drawing.SystemColors.Control
        Me.lblTohoku.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTohoku.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTohoku.ForeColor = System.Drawing.Color.Navy
        Me.lblTohoku.Location = New System.Drawing.Point(289, 173)
        Me.lblTohoku.Name = "lblTohoku"
        Me.lblTohoku.Size = New System.Drawing.Size(123, 23)
        Me.lblTohoku.TabIndex = 2
        Me.lblTohoku.Text = "東北電"
        Me.lblTohoku.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblToden
        '
        Me.lblToden.BackColor = System.Drawing.SystemColors.Control
        Me.lblToden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblToden.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblToden.ForeColor = System.Drawing.Color.Navy
        Me.lblToden.Location = New System.Drawing.Point(289, 253)
        Me.lblToden.Name = "lblToden"
        Me.lblToden.Size = New System.Drawing.Size(123, 23)
        Me.lblToden.TabIndex = 3
        Me.lblToden.Text = "東電 99% ±12.0%▲"
        Me.lblToden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblChuden
        '
        Me.lblChuden.BackColor = System.Drawing.SystemColors.Control
        Me.lblChuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblChuden.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblChuden.ForeColor = System.Drawing.Color.Navy
        Me.lblChuden.Location = New System.Drawing.Point(220, 288)
        Me.lblChuden.Name = "lblChuden"
        Me.lblChuden.Size = New System.Drawing.Size(123, 23)
        Me.lblChuden.TabIndex = 4
        Me.lblChuden.Text = "中電"
        Me.lblChuden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblKanden
        '
        Me.lblKanden.BackColor = System.Drawing.SystemColors.Control
        Me.lblKanden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblKanden.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKanden.ForeColor = System.Drawing.Color.Navy
        Me.lblKanden.Location = New System.Drawing.Point(68, 260)
        Me.lblKanden.Name = "lblKanden"
        Me.lblKanden.Size = New System.Drawing.Size(123, 23)
        Me.lblKanden.TabIndex = 5
        Me.lblKanden.Text = "関電"
        Me.lblKanden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblQden
        '
        Me.lblQden.BackColor = System.Drawing.SystemColors.Control
        Me.lblQden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblQden.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblQden.ForeColor = System.Drawing.Color.Navy
        Me.lblQden.Location = New System.Drawing.Point(7, 373)
        Me.lblQden.Name = "lblQden"
        Me.lblQden.Size = New System.Drawing.Size(123, 23)
        Me.lblQden.TabIndex = 6
        Me.lblQden.Text = "九電"
        Me.lblQden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(3, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 24)
        Me.btnRefresh.TabIndex = 7
        Me.btnRefresh.Text = "手動更新"
        Me.ttpAllPower.SetToolTip(Me.btnRefresh, "クリックすると、その時点での最新情報を取得します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "自動更新中は、使用できません。")
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'cbxAutoRef
        '
        Me.cbxAutoRef.AutoSize = True
        Me.cbxAutoRef.Location = New System.Drawing.Point(6, 32)
        Me.cbxAutoRef.Name = "cbxAutoRef"
        Me.cbxAutoRef.Size = New System.Drawing.Size(168, 16)
        Me.cbxAutoRef.TabIndex = 8
        Me.cbxAutoRef.Text = "自動更新(チェックで開始)"
        Me.ttpAllPower.SetToolTip(Me.cbxAutoRef, "チェックすると、インターバル値の周期で自動更新を開始します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "チェックを外すと、自動更新を停止します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "手動更新ボタンは、自動更新中は" & _
        "操作できません。")
        Me.cbxAutoRef.UseVisualStyleBackColor = True
        '
        'nudInterval
        '
        Me.nudInterval.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.nudInterval.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudInterval.Location = New System.Drawing.Point(6, 54)
        Me.nudInterval.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudInterval.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(40, 20)
        Me.nudInterval.TabIndex = 9
        Me.nudInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ttpAllPower.SetToolTip(Me.nudInterval, "5分刻みで、5・10・15～６０分のインターバルを設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "自動更新中の変更は、次周期から反映します。")
        Me.nudInterval.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.Color.LightSteelBlue
        Me.pnlInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlInfo.Controls.Add(Me.btnTomorrow)
        Me.pnlInfo.Controls.Add(Me.btnToday)
        Me.pnlInfo.Controls.Add(Me.lblYoho)
        Me.pnlInfo.Controls.Add(Me.lblYohoTitle)
        Me.pnlInfo.Controls.Add(Me.Label1)
        Me.pnlInfo.Controls.Add(Me.btnRefresh)
        Me.pnlInfo.Controls.Add(Me.nudInterval)
        Me.pnlInfo.Controls.Add(Me.cbxAutoRef)
        Me.pnlInfo.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlInfo.Location = New System.Drawing.Point(2, 2)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(187, 241)
        Me.pnlInfo.TabIndex = 10
        '
        'btnTomorrow
        '
        Me.btnTomorrow.Location = New System.Drawing.Point(144, 74)
        Me.btnTomorrow.Name = "btnTomorrow"
        Me.btnTomorrow.Size = New System.Drawing.Size(37, 23)
        Me.btnTomorrow.TabIndex = 14
        Me.btnTomorrow.Text = "明日"
        Me.btnTomorrow.UseVisualStyleBackColor = True
        '
        'btnToday
        '
        Me.btnToday.Location = New System.Drawing.Point(104, 74)
        Me.btnToday.Name = "btnToday"
        Me.btnToday.Size = New System.Drawing.Size(37, 23)
        Me.btnToday.TabIndex = 13
        Me.btnToday.Text = "今日"
        Me.btnToday.UseVisualStyleBackColor = True
        '
        'lblYoho
        '
        Me.lblYoho.Location = New System.Drawing.Point(6, 131)
        Me.lblYoho.Name = "lblYoho"
        Me.lblYoho.Size = New System.Drawing.Size(170, 100)
        Me.lblYoho.TabIndex = 12
        Me.lblYoho.Text = "厳しい" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "北海道　東北　東京　中部　関西　九州"
        Me.ttpAllPower.SetToolTip(Me.lblYoho, "[安定]以外の地域のでんき予報を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "詳細は、各地域のラベルにマウスを移動しポップア" & _
        "ップで" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ご確認ください。")
        '
        'lblYohoTitle
        '
        Me.lblYohoTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblYohoTitle.Image = Global.scdpd.My.Resources.Resources.ecalic023_036
        Me.lblYohoTitle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblYohoTitle.Location = New System.Drawing.Point(3, 93)
        Me.lblYohoTitle.Name = "lblYohoTitle"
        Me.lblYohoTitle.Size = New System.Drawing.Size(147, 35)
        Me.lblYohoTitle.TabIndex = 11
        Me.lblYohoTitle.Text = "本日のでんき予報"
        Me.lblYohoTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(52, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "分間隔(5-60:5分刻み)"
        '
        'lblTodenR
        '
        Me.lblTodenR.BackColor = System.Drawing.Color.FromArgb(CType(CType(58, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(186, Byte), Integer))
        Me.lblTodenR.Location = New System.Drawing.Point(291, 255)
        Me.lblTodenR.Name = "lblTodenR"
        Me.lblTodenR.Size = New System.Drawing.Size(123, 23)
        Me.lblTodenR.TabIndex = 11
        '
        'lblQdenR
        '
        Me.lblQdenR.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblQdenR.Location = New System.Drawing.Point(9, 375)
        Me.lblQdenR.Name = "lblQdenR"
        Me.lblQdenR.Size = New System.Drawing.Size(123, 23)
        Me.lblQdenR.TabIndex = 12
        '
        'lblKandenR
        '
        Me.lblKandenR.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblKandenR.Location = New System.Drawing.Point(70, 263)
        Me.lblKandenR.Name = "lblKandenR"
        Me.lblKandenR.Size = New System.Drawing.Size(123, 23)
        Me.lblKandenR.TabIndex = 13
        '
        'lblChudenR
        '
        Me.lblChudenR.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblChudenR.Location = New System.Drawing.Point(222, 290)
        Me.lblChudenR.Name = "lblChudenR"
        Me.lblChudenR.Size = New System.Drawing.Size(123, 23)
        Me.lblChudenR.TabIndex = 14
        '
        'lblTohokuR
        '
        Me.lblTohokuR.BackColor = System.Drawing.Color.FromArgb(CType(CType(126, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTohokuR.Location = New System.Drawing.Point(291, 175)
        Me.lblTohokuR.Name = "lblTohokuR"
        Me.lblTohokuR.Size = New System.Drawing.Size(123, 23)
        Me.lblTohokuR.TabIndex = 15
        '
        'lblHokudenR
        '
        Me.lblHokudenR.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblHokudenR.Location = New System.Drawing.Point(208, 48)
        Me.lblHokudenR.Name = "lblHokudenR"
        Me.lblHokudenR.Size = New System.Drawing.Size(123, 23)
        Me.lblHokudenR.TabIndex = 16
        '
        'lblInfoR
        '
        Me.lblInfoR.BackColor = System.Drawing.Color.Gray
        Me.lblInfoR.Location = New System.Drawing.Point(6, 4)
        Me.lblInfoR.Name = "lblInfoR"
        Me.lblInfoR.Size = New System.Drawing.Size(187, 245)
        Me.lblInfoR.TabIndex = 17
        '
        'cbxBackTrance
        '
        Me.cbxBackTrance.AutoSize = True
        Me.cbxBackTrance.Location = New System.Drawing.Point(205, 28)
        Me.cbxBackTrance.Name = "cbxBackTrance"
        Me.cbxBackTrance.Size = New System.Drawing.Size(80, 16)
        Me.cbxBackTrance.TabIndex = 46
        Me.cbxBackTrance.Text = "フレームなし"
        Me.ttpAllPower.SetToolTip(Me.cbxBackTrance, "背景を透過します。")
        Me.cbxBackTrance.UseVisualStyleBackColor = True
        '
        'btnZoom
        '
        Me.btnZoom.FlatAppearance.BorderSize = 0
        Me.btnZoom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZoom.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnZoom.Location = New System.Drawing.Point(205, 3)
        Me.btnZoom.Name = "btnZoom"
        Me.btnZoom.Size = New System.Drawing.Size(37, 20)
        Me.btnZoom.TabIndex = 44
        Me.btnZoom.Text = "_□"
        Me.ttpAllPower.SetToolTip(Me.btnZoom, "マップサイズを切り替えます。(縮小⇔標準)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "縮小時は地図表示のみになります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "前回縮小した場所と同じところに縮小します。")
        Me.btnZoom.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.LightPink
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnClose.Location = New System.Drawing.Point(243, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(22, 19)
        Me.btnClose.TabIndex = 45
        Me.btnClose.Text = "Ｘ"
        Me.ttpAllPower.SetToolTip(Me.btnClose, "この画面を閉じます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ロケーション情報・設定値は自動で保存します。")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnMovePoint
        '
        Me.btnMovePoint.BackColor = System.Drawing.Color.Transparent
        Me.btnMovePoint.FlatAppearance.BorderSize = 0
        Me.btnMovePoint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMovePoint.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMovePoint.Location = New System.Drawing.Point(205, 78)
        Me.btnMovePoint.Name = "btnMovePoint"
        Me.btnMovePoint.Size = New System.Drawing.Size(58, 48)
        Me.btnMovePoint.TabIndex = 47
        Me.btnMovePoint.TabStop = False
        Me.btnMovePoint.Text = "↑" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "←＋→" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "↓"
        Me.ttpAllPower.SetToolTip(Me.btnMovePoint, "ここをクリックしてドラッグすると、画面を移動できます。")
        Me.btnMovePoint.UseVisualStyleBackColor = False
        '
        'lblMapURL
        '
        Me.lblMapURL.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblMapURL.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMapURL.Location = New System.Drawing.Point(229, 403)
        Me.lblMapURL.Name = "lblMapURL"
        Me.lblMapURL.Size = New System.Drawing.Size(196, 12)
        Me.lblMapURL.TabIndex = 18
        Me.lblMapURL.Text = "http://www.freemap.jp/"
        Me.lblMapURL.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl0H
        '
        Me.lbl0H.BackColor = System.Drawing.Color.White
        Me.lbl0H.Location = New System.Drawing.Point(2, 2)
        Me.lbl0H.Name = "lbl0H"
        Me.lbl0H.Size = New System.Drawing.Size(8, 24)
        Me.lbl0H.TabIndex = 19
        '
        'lbl1H
        '
        Me.lbl1H.BackColor = System.Drawing.Color.White
        Me.lbl1H.Location = New System.Drawing.Point(10, 2)
        Me.lbl1H.Name = "lbl1H"
        Me.lbl1H.Size = New System.Drawing.Size(8, 24)
        Me.lbl1H.TabIndex = 20
        '
        'lbl2H
        '
        Me.lbl2H.BackColor = System.Drawing.Color.White
        Me.lbl2H.Location = New System.Drawing.Point(18, 2)
        Me.lbl2H.Name = "lbl2H"
        Me.lbl2H.Size = New System.Drawing.Size(8, 24)
        Me.lbl2H.TabIndex = 21
        '
        'lbl3H
        '
        Me.lbl3H.BackColor = System.Drawing.Color.White
        Me.lbl3H.Location = New System.Drawing.Point(26, 2)
        Me.lbl3H.Name = "lbl3H"
        Me.lbl3H.Size = New System.Drawing.Size(8, 24)
        Me.lbl3H.TabIndex = 22
        '
        'lbl4H
        '
        Me.lbl4H.BackColor = System.Drawing.Color.White
        Me.lbl4H.Location = New System.Drawing.Point(34, 2)
        Me.lbl4H.Name = "lbl4H"
        Me.lbl4H.Size = New System.Drawing.Size(8, 24)
        Me.lbl4H.TabIndex = 23
        '
        'lbl5H
        '
        Me.lbl5H.BackColor = System.Drawing.Color.White
        Me.lbl5H.Location = New System.Drawing.Point(42, 2)
        Me.lbl5H.Name = "lbl5H"
        Me.lbl5H.Size = New System.Drawing.Size(8, 24)
        Me.lbl5H.TabIndex = 24
        '
        'lbl6H
        '
        Me.lbl6H.BackColor = System.Drawing.Color.White
        Me.lbl6H.Location = New System.Drawing.Point(50, 2)
        Me.lbl6H.Name = "lbl6H"
        Me.lbl6H.Size = New System.Drawing.Size(8, 24)
        Me.lbl6H.TabIndex = 25
        '
        'lbl7H
        '
        Me.lbl7H.BackColor = System.Drawing.Color.White
        Me.lbl7H.Location = New System.Drawing.Point(58, 2)
        Me.lbl7H.Name = "lbl7H"
        Me.lbl7H.Size = New System.Drawing.Size(8, 24)
        Me.lbl7H.TabIndex = 26
        '
        'lbl8H
        '
        Me.lbl8H.BackColor = System.Drawing.Color.White
        Me.lbl8H.Location = New System.Drawing.Point(66, 2)
        Me.lbl8H.Name = "lbl8H"
        Me.lbl8H.Size = New System.Drawing.Size(8, 24)
        Me.lbl8H.TabIndex = 27
        '
        'lbl9H
        '
        Me.lbl9H.BackColor = System.Drawing.Color.White
        Me.lbl9H.Location = New System.Drawing.Point(74, 2)
        Me.lbl9H.Name = "lbl9H"
        Me.lbl9H.Size = New System.Drawing.Size(8, 24)
        Me.lbl9H.TabIndex = 28
        '
        'lbl10H
        '
        Me.lbl10H.BackColor = System.Drawing.Color.White
        Me.lbl10H.Location = New System.Drawing.Point(82, 2)
        Me.lbl10H.Name = "lbl10H"
        Me.lbl10H.Size = New System.Drawing.Size(8, 24)
        Me.lbl10H.TabIndex = 29
        '
        'lbl11H
        '
        Me.lbl11H.BackColor = System.Drawing.Color.White
        Me.lbl11H.Location = New System.Drawing.Point(90, 2)
        Me.lbl11H.Name = "lbl11H"
        Me.lbl11H.Size = New System.Drawing.Size(8, 24)
        Me.lbl11H.TabIndex = 30
        '
        'lbl12H
        '
        Me.lbl12H.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl12H.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl12H.Location = New System.Drawing.Point(98, 2)
        Me.lbl12H.Name = "lbl12H"
        Me.lbl12H.Size = New System.Drawing.Size(8, 24)
        Me.lbl12H.TabIndex = 31
        Me.lbl12H.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl13H
        '
        Me.lbl13H.BackColor = System.Drawing.Color.White
        Me.lbl13H.Location = New System.Drawing.Point(106, 2)
        Me.lbl13H.Name = "lbl13H"
        Me.lbl13H.Size = New System.Drawing.Size(8, 24)
        Me.lbl13H.TabIndex = 32
        '
        'lbl14H
        '
        Me.lbl14H.BackColor = System.Drawing.Color.White
        Me.lbl14H.Location = New System.Drawing.Point(114, 2)
        Me.lbl14H.Name = "lbl14H"
        Me.lbl14H.Size = New System.Drawing.Size(8, 24)
        Me.lbl14H.TabIndex = 33
        '
        'lbl15H
        '
        Me.lbl15H.BackColor = System.Drawing.Color.White
        Me.lbl15H.ForeColor = System.Drawing.Color.White
        Me.lbl15H.Location = New System.Drawing.Point(122, 2)
        Me.lbl15H.Name = "lbl15H"
        Me.lbl15H.Size = New System.Drawing.Size(8, 24)
        Me.lbl15H.TabIndex = 34
        '
        'lbl16H
        '
        Me.lbl16H.BackColor = System.Drawing.Color.White
        Me.lbl16H.Location = New System.Drawing.Point(130, 2)
        Me.lbl16H.Name = "lbl16H"
        Me.lbl16H.Size = New System.Drawing.Size(8, 24)
        Me.lbl16H.TabIndex = 35
        '
        'lbl17H
        '
        Me.lbl17H.BackColor = System.Drawing.Color.White
        Me.lbl17H.Location = New System.Drawing.Point(138, 2)
        Me.lbl17H.Name = "lbl17H"
        Me.lbl17H.Size = New System.Drawing.Size(8, 24)
        Me.lbl17H.TabIndex = 36
        '
        'lbl18H
        '
        Me.lbl18H.BackColor = System.Drawing.Color.White
        Me.lbl18H.Location = New System.Drawing.Point(146, 2)
        Me.lbl18H.Name = "lbl18H"
        Me.lbl18H.Size = New System.Drawing.Size(8, 24)
        Me.lbl18H.TabIndex = 37
        '
        'lbl19H
        '
        Me.lbl19H.BackColor = System.Drawing.Color.White
        Me.lbl19H.Location = New System.Drawing.Point(154, 2)
        Me.lbl19H.Name = "lbl19H"
        Me.lbl19H.Size = New System.Drawing.Size(8, 24)
        Me.lbl19H.TabIndex = 38
        '
        'lbl20H
        '
        Me.lbl20H.BackColor = System.Drawing.Color.White
        Me.lbl20H.Location = New System.Drawing.Point(162, 2)
        Me.lbl20H.Name = "lbl20H"
        Me.lbl20H.Size = New System.Drawing.Size(8, 24)
        Me.lbl20H.TabIndex = 39
        '
        'lbl21H
        '
        Me.lbl21H.BackColor = System.Drawing.Color.White
        Me.lbl21H.Location = New System.Drawing.Point(170, 2)
        Me.lbl21H.Name = "lbl21H"
        Me.lbl21H.Size = New System.Drawing.Size(8, 24)
        Me.lbl21H.TabIndex = 40
        '
        'lbl22H
        '
        Me.lbl22H.BackColor = System.Drawing.Color.White
        Me.lbl22H.Location = New System.Drawing.Point(178, 2)
        Me.lbl22H.Name = "lbl22H"
        Me.lbl22H.Size = New System.Drawing.Size(8, 24)
        Me.lbl22H.TabIndex = 41
        '
        'lbl23H
        '
        Me.lbl23H.BackColor = System.Drawing.Color.White
        Me.lbl23H.Location = New System.Drawing.Point(186, 2)
        Me.lbl23H.Name = "lbl23H"
        Me.lbl23H.Size = New System.Drawing.Size(8, 24)
        Me.lbl23H.TabIndex = 42
        '
        'pnlTime
        '
        Me.pnlTime.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlTime.Controls.Add(Me.Label17)
        Me.pnlTime.Controls.Add(Me.Label16)
        Me.pnlTime.Controls.Add(Me.Label15)
        Me.pnlTime.Controls.Add(Me.Label14)
        Me.pnlTime.Controls.Add(Me.lblPC)
        Me.pnlTime.Controls.Add(Me.Label13)
        Me.pnlTime.Controls.Add(Me.Label12)
        Me.pnlTime.Controls.Add(Me.Label11)
        Me.pnlTime.Controls.Add(Me.lbl0H)
        Me.pnlTime.Controls.Add(Me.lbl23H)
        Me.pnlTime.Controls.Add(Me.lbl1H)
        Me.pnlTime.Controls.Add(Me.lbl22H)
        Me.pnlTime.Controls.Add(Me.lbl2H)
        Me.pnlTime.Controls.Add(Me.lbl21H)
        Me.pnlTime.Controls.Add(Me.lbl3H)
        Me.pnlTime.Controls.Add(Me.lbl20H)
        Me.pnlTime.Controls.Add(Me.lbl5H)
        Me.pnlTime.Controls.Add(Me.lbl19H)
        Me.pnlTime.Controls.Add(Me.lbl4H)
        Me.pnlTime.Controls.Add(Me.lbl18H)
        Me.pnlTime.Controls.Add(Me.lbl6H)
        Me.pnlTime.Controls.Add(Me.lbl17H)
        Me.pnlTime.Controls.Add(Me.lbl7H)
        Me.pnlTime.Controls.Add(Me.lbl16H)
        Me.pnlTime.Controls.Add(Me.lbl8H)
        Me.pnlTime.Controls.Add(Me.lbl15H)
        Me.pnlTime.Controls.Add(Me.lbl9H)
        Me.pnlTime.Controls.Add(Me.lbl14H)
        Me.pnlTime.Controls.Add(Me.lbl10H)
        Me.pnlTime.Controls.Add(Me.lbl13H)
        Me.pnlTime.Controls.Add(Me.lbl11H)
        Me.pnlTime.Controls.Add(Me.lbl12H)
        Me.pnlTime.Location = New System.Drawing.Point(229, 331)
        Me.pnlTime.Name = "pnlTime"
        Me.pnlTime.Size = New System.Drawing.Size(196, 67)
        Me.pnlTime.TabIndex = 43
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(22, 30)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(14, 20)
        Me.Label17.TabIndex = 50
        Me.Label17.Text = "3"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(162, 30)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 20)
        Me.Label16.TabIndex = 49
        Me.Label16.Text = "21"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(113, 30)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 20)
        Me.Label15.TabIndex = 48
        Me.Label15.Text = "15"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(70, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(14, 20)
        Me.Label14.TabIndex = 47
        Me.Label14.Text = "9"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPC
        '
        Me.lblPC.BackColor = System.Drawing.Color.Transparent
        Me.lblPC.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPC.ForeColor = System.Drawing.Color.Blue
        Me.lblPC.Location = New System.Drawing.Point(28, 50)
        Me.lblPC.Name = "lblPC"
        Me.lblPC.Size = New System.Drawing.Size(149, 12)
        Me.lblPC.TabIndex = 46
        Me.lblPC.Text = "北海道"
        Me.lblPC.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(137, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 20)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "18"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(46, 30)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(14, 20)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "6"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(88, 30)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 20)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "12"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bwtHour
        '
        Me.bwtHour.WorkerReportsProgress = True
        Me.bwtHour.WorkerSupportsCancellation = True
        '
        'lblRikudenR
        '
        Me.lblRikudenR.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.lblRikudenR.Location = New System.Drawing.Point(207, 220)
        Me.lblRikudenR.Name = "lblRikudenR"
        Me.lblRikudenR.Size = New System.Drawing.Size(123, 23)
        Me.lblRikudenR.TabIndex = 48
        '
        'lblRikuden
        '
        Me.lblRikuden.BackColor = System.Drawing.SystemColors.Control
        Me.lblRikuden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRikuden.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRikuden.ForeColor = System.Drawing.Color.Navy
        Me.lblRikuden.Location = New System.Drawing.Point(205, 218)
        Me.lblRikuden.Name = "lblRikuden"
        Me.lblRikuden.Size = New System.Drawing.Size(123, 23)
        Me.lblRikuden.TabIndex = 49
        Me.lblRikuden.Text = "陸電"
        Me.lblRikuden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEnergia
        '
        Me.lblEnergia.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnergia.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEnergia.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblEnergia.ForeColor = System.Drawing.Color.Navy
        Me.lblEnergia.Location = New System.Drawing.Point(7, 296)
        Me.lblEnergia.Name = "lblEnergia"
        Me.lblEnergia.Size = New System.Drawing.Size(123, 23)
        Me.lblEnergia.TabIndex = 50
        Me.lblEnergia.Text = "中国電"
        Me.lblEnergia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblYonden
        '
        Me.lblYonden.BackColor = System.Drawing.SystemColors.Control
        Me.lblYonden.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblYonden.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblYonden.ForeColor = System.Drawing.Color.Navy
        Me.lblYonden.Location = New System.Drawing.Point(100, 333)
        Me.lblYonden.Name = "lblYonden"
        Me.lblYonden.Size = New System.Drawing.Size(123, 23)
        Me.lblYonden.TabIndex = 51
        Me.lblYonden.Text = "四電"
        Me.lblYonden.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEnergiaR
        '
        Me.lblEnergiaR.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblEnergiaR.Location = New System.Drawing.Point(9, 298)
        Me.lblEnergiaR.Name = "lblEnergiaR"
        Me.lblEnergiaR.Size = New System.Drawing.Size(123, 23)
        Me.lblEnergiaR.TabIndex = 52
        '
        'lblYondenR
        '
        Me.lblYondenR.BackColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblYondenR.Location = New System.Drawing.Point(102, 335)
        Me.lblYondenR.Name = "lblYondenR"
        Me.lblYondenR.Size = New System.Drawing.Size(123, 23)
        Me.lblYondenR.TabIndex = 53
        '
        'F_PowerVisual
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(432, 424)
        Me.Controls.Add(Me.lblEnergia)
        Me.Controls.Add(Me.lblYonden)
        Me.Controls.Add(Me.lblYondenR)
        Me.Controls.Add(Me.lblEnergiaR)
        Me.Controls.Add(Me.lblRikuden)
        Me.Controls.Add(Me.lblRikudenR)
        Me.Controls.Add(Me.btnMovePoint)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.btnZoom)
        Me.Controls.Add(Me.cbxBackTrance)
        Me.Controls.Add(Me.pnlTime)
        Me.Controls.Add(Me.lblMapURL)
        Me.Controls.Add(Me.lblInfoR)
        Me.Controls.Add(Me.lblQden)
        Me.Controls.Add(Me.lblKanden)
        Me.Controls.Add(Me.lblChuden)
        Me.Controls.Add(Me.lblTohoku)
        Me.Controls.Add(Me.lblHokuden)
        Me.Controls.Add(Me.lblHokudenR)
        Me.Controls.Add(Me.lblTohokuR)
        Me.Controls.Add(Me.lblChudenR)
        Me.Controls.Add(Me.lblKandenR)
        Me.Controls.Add(Me.lblQdenR)
        Me.Controls.Add(Me.lblToden)
        Me.Controls.Add(Me.lblTodenR)
        Me.Controls.Add(Me.picMap)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_PowerVisual"
        Me.Text = "Ω全国のでんき"
        CType(Me.picMap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        Me.pnlTime.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tmrIdle As System.Windows.Forms.Timer
    Friend WithEvents picMap As System.Windows.Forms.PictureBox
    Friend WithEvents lblHokuden As System.Windows.Forms.Label
    Friend WithEvents lblTohoku As System.Windows.Forms.Label
    Friend WithEvents lblToden As System.Windows.Forms.Label
    Friend WithEvents lblChuden As System.Windows.Forms.Label
    Friend WithEvents lblKanden As System.Windows.Forms.Label
    Friend WithEvents lblQden As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents cbxAutoRef As System.Windows.Forms.CheckBox
    Friend WithEvents nudInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblTodenR As System.Windows.Forms.Label
    Friend WithEvents lblInfoR As System.Windows.Forms.Label
    Friend WithEvents lblQdenR As System.Windows.Forms.Label
    Friend WithEvents lblKandenR As System.Windows.Forms.Label
    Friend WithEvents lblChudenR As System.Windows.Forms.Label
    Friend WithEvents lblTohokuR As System.Windows.Forms.Label
    Friend WithEvents lblHokudenR As System.Windows.Forms.Label
    Friend WithEvents ttpAllPower As System.Windows.Forms.ToolTip
    Friend WithEvents lblYoho As System.Windows.Forms.Label
    Friend WithEvents lblYohoTitle As System.Windows.Forms.Label
    Friend WithEvents lblMapURL As System.Windows.Forms.Label
    Friend WithEvents lbl0H As System.Windows.Forms.Label
    Friend WithEvents lbl1H As System.Windows.Forms.Label
    Friend WithEvents lbl2H As System.Windows.Forms.Label
    Friend WithEvents lbl3H As System.Windows.Forms.Label
    Friend WithEvents lbl4H As System.Windows.Forms.Label
    Friend WithEvents lbl5H As System.Windows.Forms.Label
    Friend WithEvents lbl6H As System.Windows.Forms.Label
    Friend WithEvents lbl7H As System.Windows.Forms.Label
    Friend WithEvents lbl8H As System.Windows.Forms.Label
    Friend WithEvents lbl9H As System.Windows.Forms.Label
    Friend WithEvents lbl10H As System.Windows.Forms.Label
    Friend WithEvents lbl11H As System.Windows.Forms.Label
    Friend WithEvents lbl12H As System.Windows.Forms.Label
    Friend WithEvents lbl13H As System.Windows.Forms.Label
    Friend WithEvents lbl14H As System.Windows.Forms.Label
    Friend WithEvents lbl15H As System.Windows.Forms.Label
    Friend WithEvents lbl16H As System.Windows.Forms.Label
    Friend WithEvents lbl17H As System.Windows.Forms.Label
    Friend WithEvents lbl18H As System.Windows.Forms.Label
    Friend WithEvents lbl19H As System.Windows.Forms.Label
    Friend WithEvents lbl20H As System.Windows.Forms.Label
    Friend WithEvents lbl21H As System.Windows.Forms.Label
    Friend WithEvents lbl22H As System.Windows.Forms.Label
    Friend WithEvents lbl23H As System.Windows.Forms.Label
    Friend WithEvents pnlTime As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents bwtHour As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblPC As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents btnToday As System.Windows.Forms.Button
    Friend WithEvents btnTomorrow As System.Windows.Forms.Button
    Friend WithEvents cbxBackTrance As System.Windows.Forms.CheckBox
    Friend WithEvents btnZoom As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnMovePoint As System.Windows.Forms.Button
    Friend WithEvents lblRikudenR As System.Windows.Forms.Label
    Friend WithEvents lblRikuden As System.Windows.Forms.Label
    Friend WithEvents lblEnergia As System.Windows.Forms.Label
    Friend WithEvents lblYonden As System.Windows.Forms.Label
    Friend WithEvents lblEnergiaR As System.Windows.Forms.Label
    Friend WithEvents lblYondenR As System.Windows.Forms.Label

End Class
