Partial Class Form1
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.pnlBase = New System.Windows.Forms.Panel()
        Me.cbxDefBrowser = New System.Windows.Forms.CheckBox()
        Me.btnTodayElec = New System.Windows.Forms.Button()
        Me.ecmbURL = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.cmsURLRightClick = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmURLDefaultBrowser = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnInfomation = New System.Windows.Forms.Button()
        Me.pnlInfomation = New System.Windows.Forms.Panel()
        Me.lblNowPowerPlan = New System.Windows.Forms.Label()
        Me.stsStrip = New System.Windows.Forms.StatusStrip()
        Me.tspLblMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspLblCountDown = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspLblBattery = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblL5 = New System.Windows.Forms.Label()
        Me.lblL4 = New System.Windows.Forms.Label()
        Me.lblL3 = New System.Windows.Forms.Label()
        Me.lblL2 = New System.Windows.Forms.Label()
        Me.lblL1 = New System.Windows.Forms.Label()
        Me.lblGrpNoInfo = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAlarm = New System.Windows.Forms.Label()
        Me.cbxAutoPowerOff = New System.Windows.Forms.CheckBox()
        Me.btnSize = New System.Windows.Forms.Button()
        Me.lblPowerLimit = New System.Windows.Forms.Label()
        Me.lblDownInfo = New System.Windows.Forms.Label()
        Me.pnlConfig = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblCorpName = New System.Windows.Forms.Label()
        Me.btnPeekTimeLinkageSW = New System.Windows.Forms.Button()
        Me.btnHyberOrStandbySW = New System.Windows.Forms.Button()
        Me.btnAutoPowerSW = New System.Windows.Forms.Button()
        Me.btnPeekShiftSW = New System.Windows.Forms.Button()
        Me.btnRemoteSW = New System.Windows.Forms.Button()
        Me.btnPowerLinkSW = New System.Windows.Forms.Button()
        Me.ecmbSysConSelect = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.btnPeekShift = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdoDirect = New System.Windows.Forms.RadioButton()
        Me.rdoList = New System.Windows.Forms.RadioButton()
        Me.grpList = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ecmbStreet = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ecmbCity = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.ecmbCom = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.grpDirect = New System.Windows.Forms.GroupBox()
        Me.btnSrchClear = New System.Windows.Forms.Button()
        Me.lblNoArea = New System.Windows.Forms.Label()
        Me.lbxList = New System.Windows.Forms.ListBox()
        Me.txtSrchWord = New System.Windows.Forms.TextBox()
        Me.btnSrch = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpDay = New System.Windows.Forms.DateTimePicker()
        Me.ecmbKen = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnPowerSync = New System.Windows.Forms.Button()
        Me.btnDBManage = New System.Windows.Forms.Button()
        Me.btnRemoteConfig = New System.Windows.Forms.Button()
        Me.btnReadme = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSoundConfig = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.cbxAutoUpdate = New System.Windows.Forms.CheckBox()
        Me.ttpMain = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmsIcon = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmActive = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCorpChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCHokuden = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCTohoku = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCToden = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCChuden = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCHokuriku = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCKanden = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCEnergia = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCYonden = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCCQden = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPowerVisual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSoftalkConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmLogConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrPowerOff = New System.Windows.Forms.Timer(Me.components)
        Me.bwtAudit = New System.ComponentModel.BackgroundWorker()
        Me.bwtMail = New System.ComponentModel.BackgroundWorker()
        Me.nfiKeitei = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.bwtAudit5min = New System.ComponentModel.BackgroundWorker()
        Me.bwtAudit1Min = New System.ComponentModel.BackgroundWorker()
        Me.bwtAuditUpdate = New System.ComponentModel.BackgroundWorker()
        Me.tmrPeekTime = New System.Windows.Forms.Timer(Me.components)
        Me.bwtSilent1sec = New System.ComponentModel.BackgroundWorker()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlBase.SuspendLayout()
        Me.cmsURLRightClick.SuspendLayout()
        Me.pnlInfomation.SuspendLayout()
        Me.stsStrip.SuspendLayout()
        Me.pnlConfig.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpList.SuspendLayout()
        Me.grpDirect.SuspendLayout()
        Me.cmsIcon.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlBase.Controls.Add(Me.cbxDefBrowser)
        Me.pnlBase.Controls.Add(Me.btnTodayElec)
        Me.pnlBase.Controls.Add(Me.ecmbURL)
        Me.pnlBase.Controls.Add(Me.btnInfomation)
        Me.pnlBase.Controls.Add(Me.pnlInfomation)
        Me.pnlBase.Controls.Add(Me.btnSize)
        Me.pnlBase.Controls.Add(Me.lblPowerLimit)
        Me.pnlBase.Controls.Add(Me.lblDownInfo)
        Me.pnlBase.Controls.Add(Me.pnlConfig)
        Me.pnlBase.Controls.Add(Me.cbxAutoUpdate)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(573, 457)
        Me.pnlBase.TabIndex = 0
        '
        'cbxDefBrowser
        '
        Me.cbxDefBrowser.AutoSize = True
        Me.cbxDefBrowser.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxDefBrowser.Location = New System.Drawing.Point(111, 68)
        Me.cbxDefBrowser.Name = "cbxDefBrowser"
        Me.cbxDefBrowser.Size = New System.Drawing.Size(108, 15)
        Me.cbxDefBrowser.TabIndex = 98
        Me.cbxDefBrowser.Text = "既定のブラウザ"
        Me.ttpMain.SetToolTip(Me.cbxDefBrowser, "左リストより、URLを開く場合、既定のブラウザで開きたい場合は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このチェックをONにします。")
        Me.cbxDefBrowser.UseVisualStyleBackColor = True
        '
        'btnTodayElec
        '
        Me.btnTodayElec.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnTodayElec.Location = New System.Drawing.Point(349, 66)
        Me.btnTodayElec.Name = "btnTodayElec"
        Me.btnTodayElec.Size = New System.Drawing.Size(85, 18)
        Me.btnTodayElec.TabIndex = 3
        Me.btnTodayElec.Text = "全国のでんき"
        Me.ttpMain.SetToolTip(Me.btnTodayElec, "全国のでんき　画面を表示します。")
        Me.btnTodayElec.UseVisualStyleBackColor = True
        '
        'ecmbURL
        '
        Me.ecmbURL.AutoSize = True
        Me.ecmbURL.ContextMenuStrip = Me.cmsURLRightClick
        Me.ecmbURL.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ecmbURL.ItemList = CType(resources.GetObject("ecmbURL.ItemList"), System.Collections.ArrayList)
        Me.ecmbURL.Location = New System.Drawing.Point(7, 66)
        Me.ecmbURL.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbURL.Name = "ecmbURL"
        Me.ecmbURL.SelectedIndex = -1
        Me.ecmbURL.SelectedItem = Nothing
        Me.ecmbURL.SelectedValue = Nothing
        Me.ecmbURL.Size = New System.Drawing.Size(103, 15)
        Me.ecmbURL.TabIndex = 0
        Me.ttpMain.SetToolTip(Me.ecmbURL, "選択した会社のホームページを開きます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'cmsURLRightClick
        '
        Me.cmsURLRightClick.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmsURLRightClick.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmURLDefaultBrowser})
        Me.cmsURLRightClick.Name = "cmsURLRightClick"
        Me.cmsURLRightClick.Size = New System.Drawing.Size(191, 26)
        '
        'tsmURLDefaultBrowser
        '
        Me.tsmURLDefaultBrowser.Name = "tsmURLDefaultBrowser"
        Me.tsmURLDefaultBrowser.Size = New System.Drawing.Size(190, 22)
        Me.tsmURLDefaultBrowser.Text = "既定のブラウザで開く"
        '
        'btnInfomation
        '
        Me.btnInfomation.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnInfomation.Location = New System.Drawing.Point(440, 66)
        Me.btnInfomation.Name = "btnInfomation"
        Me.btnInfomation.Size = New System.Drawing.Size(73, 18)
        Me.btnInfomation.TabIndex = 4
        Me.btnInfomation.Text = "でんき予報"
        Me.ttpMain.SetToolTip(Me.btnInfomation, "選択地域のでんき予報を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "18:00~1:00の時間帯は、翌日の予報になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "それ以外は、当日の予報になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(翌日の予報はされない場合もあります)")
        Me.btnInfomation.UseVisualStyleBackColor = True
        '
        'pnlInfomation
        '
        Me.pnlInfomation.BackColor = System.Drawing.SystemColors.Control
        Me.pnlInfomation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlInfomation.Controls.Add(Me.lblNowPowerPlan)
        Me.pnlInfomation.Controls.Add(Me.stsStrip)
        Me.pnlInfomation.Controls.Add(Me.lblL5)
        Me.pnlInfomation.Controls.Add(Me.lblL4)
        Me.pnlInfomation.Controls.Add(Me.lblL3)
        Me.pnlInfomation.Controls.Add(Me.lblL2)
        Me.pnlInfomation.Controls.Add(Me.lblL1)
        Me.pnlInfomation.Controls.Add(Me.lblGrpNoInfo)
        Me.pnlInfomation.Controls.Add(Me.Label4)
        Me.pnlInfomation.Controls.Add(Me.lblAlarm)
        Me.pnlInfomation.Controls.Add(Me.cbxAutoPowerOff)
        Me.pnlInfomation.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlInfomation.Location = New System.Drawing.Point(0, 339)
        Me.pnlInfomation.Name = "pnlInfomation"
        Me.pnlInfomation.Size = New System.Drawing.Size(569, 114)
        Me.pnlInfomation.TabIndex = 97
        '
        'lblNowPowerPlan
        '
        Me.lblNowPowerPlan.BackColor = System.Drawing.SystemColors.Control
        Me.lblNowPowerPlan.Font = New System.Drawing.Font("HGｺﾞｼｯｸM", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNowPowerPlan.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblNowPowerPlan.Location = New System.Drawing.Point(346, 27)
        Me.lblNowPowerPlan.Name = "lblNowPowerPlan"
        Me.lblNowPowerPlan.Size = New System.Drawing.Size(218, 22)
        Me.lblNowPowerPlan.TabIndex = 33
        Me.lblNowPowerPlan.Text = "今の電源プラン"
        Me.lblNowPowerPlan.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'stsStrip
        '
        Me.stsStrip.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.stsStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspLblMessage, Me.tspLblCountDown, Me.tspLblBattery, Me.tspProgress})
        Me.stsStrip.Location = New System.Drawing.Point(0, 90)
        Me.stsStrip.Name = "stsStrip"
        Me.stsStrip.Size = New System.Drawing.Size(567, 22)
        Me.stsStrip.TabIndex = 30
        Me.stsStrip.Text = "StatusStrip1"
        '
        'tspLblMessage
        '
        Me.tspLblMessage.Name = "tspLblMessage"
        Me.tspLblMessage.Size = New System.Drawing.Size(128, 17)
        Me.tspLblMessage.Text = "自動電源OFFまで"
        '
        'tspLblCountDown
        '
        Me.tspLblCountDown.Name = "tspLblCountDown"
        Me.tspLblCountDown.Size = New System.Drawing.Size(48, 17)
        Me.tspLblCountDown.Text = "XXX秒"
        '
        'tspLblBattery
        '
        Me.tspLblBattery.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedInner
        Me.tspLblBattery.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tspLblBattery.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.tspLblBattery.Name = "tspLblBattery"
        Me.tspLblBattery.Size = New System.Drawing.Size(17, 17)
        Me.tspLblBattery.Text = "残"
        '
        'tspProgress
        '
        Me.tspProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspProgress.AutoToolTip = True
        Me.tspProgress.Name = "tspProgress"
        Me.tspProgress.Size = New System.Drawing.Size(50, 16)
        '
        'lblL5
        '
        Me.lblL5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblL5.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblL5.Location = New System.Drawing.Point(453, 59)
        Me.lblL5.Name = "lblL5"
        Me.lblL5.Size = New System.Drawing.Size(106, 24)
        Me.lblL5.TabIndex = 32
        Me.lblL5.Text = "06:20～10:00"
        Me.lblL5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblL5.Visible = False
        '
        'lblL4
        '
        Me.lblL4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblL4.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblL4.Location = New System.Drawing.Point(341, 59)
        Me.lblL4.Name = "lblL4"
        Me.lblL4.Size = New System.Drawing.Size(106, 24)
        Me.lblL4.TabIndex = 31
        Me.lblL4.Text = "06:20～10:00"
        Me.lblL4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblL4.Visible = False
        '
        'lblL3
        '
        Me.lblL3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblL3.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblL3.Location = New System.Drawing.Point(229, 59)
        Me.lblL3.Name = "lblL3"
        Me.lblL3.Size = New System.Drawing.Size(106, 24)
        Me.lblL3.TabIndex = 30
        Me.lblL3.Text = "06:20～10:00"
        Me.lblL3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblL3.Visible = False
        '
        'lblL2
        '
        Me.lblL2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblL2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblL2.Location = New System.Drawing.Point(117, 59)
        Me.lblL2.Name = "lblL2"
        Me.lblL2.Size = New System.Drawing.Size(106, 24)
        Me.lblL2.TabIndex = 29
        Me.lblL2.Text = "06:20～10:00"
        Me.lblL2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblL2.Visible = False
        '
        'lblL1
        '
        Me.lblL1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblL1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblL1.Location = New System.Drawing.Point(5, 59)
        Me.lblL1.Name = "lblL1"
        Me.lblL1.Size = New System.Drawing.Size(106, 24)
        Me.lblL1.TabIndex = 28
        Me.lblL1.Text = "06:20～10:00"
        Me.lblL1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblL1.Visible = False
        '
        'lblGrpNoInfo
        '
        Me.lblGrpNoInfo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblGrpNoInfo.ForeColor = System.Drawing.Color.Blue
        Me.lblGrpNoInfo.Location = New System.Drawing.Point(7, 7)
        Me.lblGrpNoInfo.Name = "lblGrpNoInfo"
        Me.lblGrpNoInfo.Size = New System.Drawing.Size(557, 16)
        Me.lblGrpNoInfo.TabIndex = 19
        Me.lblGrpNoInfo.Text = "選択した地域のグループは X 番です"
        Me.lblGrpNoInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(2, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "停電予定時間"
        '
        'lblAlarm
        '
        Me.lblAlarm.AutoSize = True
        Me.lblAlarm.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblAlarm.ForeColor = System.Drawing.Color.Red
        Me.lblAlarm.Location = New System.Drawing.Point(114, 30)
        Me.lblAlarm.Name = "lblAlarm"
        Me.lblAlarm.Size = New System.Drawing.Size(214, 16)
        Me.lblAlarm.TabIndex = 27
        Me.lblAlarm.Text = "あとX分で電源OFFですああ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lblAlarm.Visible = False
        '
        'cbxAutoPowerOff
        '
        Me.cbxAutoPowerOff.AutoSize = True
        Me.cbxAutoPowerOff.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cbxAutoPowerOff.Location = New System.Drawing.Point(340, 29)
        Me.cbxAutoPowerOff.Name = "cbxAutoPowerOff"
        Me.cbxAutoPowerOff.Size = New System.Drawing.Size(203, 20)
        Me.cbxAutoPowerOff.TabIndex = 31
        Me.cbxAutoPowerOff.TabStop = False
        Me.cbxAutoPowerOff.Text = "自動で電源オフ(10分前)"
        Me.ttpMain.SetToolTip(Me.cbxAutoPowerOff, "休止状態・サスペンド状態が有効の場合は、その状態になります。")
        Me.cbxAutoPowerOff.UseVisualStyleBackColor = False
        Me.cbxAutoPowerOff.Visible = False
        '
        'btnSize
        '
        Me.btnSize.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSize.Location = New System.Drawing.Point(519, 66)
        Me.btnSize.Name = "btnSize"
        Me.btnSize.Size = New System.Drawing.Size(45, 18)
        Me.btnSize.TabIndex = 5
        Me.btnSize.Text = "縮小"
        Me.ttpMain.SetToolTip(Me.btnSize, "この画面の高さを変更します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "縮小：表示情報のみを表示" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "標準：入力項目も含めて表示")
        Me.btnSize.UseVisualStyleBackColor = True
        '
        'lblPowerLimit
        '
        Me.lblPowerLimit.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblPowerLimit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPowerLimit.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblPowerLimit.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPowerLimit.ForeColor = System.Drawing.Color.Yellow
        Me.lblPowerLimit.Location = New System.Drawing.Point(0, 39)
        Me.lblPowerLimit.Name = "lblPowerLimit"
        Me.lblPowerLimit.Size = New System.Drawing.Size(569, 27)
        Me.lblPowerLimit.TabIndex = 95
        Me.lblPowerLimit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttpMain.SetToolTip(Me.lblPowerLimit, "一人当たりの残電力は、管内人口(北海道550/東京4500/東北1170/北陸298/中部1600/関西2097/中国755/四国403/九州1320)万人として計算しています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(人口データはWikiペデイアを参照しています)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "なお、この値は、消費可能電力を保障するものではあり" & _
        "ません。節電の目安としてご利用ください。")
        '
        'lblDownInfo
        '
        Me.lblDownInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDownInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDownInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDownInfo.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDownInfo.ForeColor = System.Drawing.Color.Yellow
        Me.lblDownInfo.Location = New System.Drawing.Point(0, 0)
        Me.lblDownInfo.Name = "lblDownInfo"
        Me.lblDownInfo.Size = New System.Drawing.Size(569, 39)
        Me.lblDownInfo.TabIndex = 20
        Me.lblDownInfo.Text = "現在、計画停電の予定はありません"
        Me.lblDownInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlConfig
        '
        Me.pnlConfig.BackColor = System.Drawing.SystemColors.Control
        Me.pnlConfig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlConfig.Controls.Add(Me.Label6)
        Me.pnlConfig.Controls.Add(Me.lblCorpName)
        Me.pnlConfig.Controls.Add(Me.btnPeekTimeLinkageSW)
        Me.pnlConfig.Controls.Add(Me.btnHyberOrStandbySW)
        Me.pnlConfig.Controls.Add(Me.btnAutoPowerSW)
        Me.pnlConfig.Controls.Add(Me.btnPeekShiftSW)
        Me.pnlConfig.Controls.Add(Me.btnRemoteSW)
        Me.pnlConfig.Controls.Add(Me.btnPowerLinkSW)
        Me.pnlConfig.Controls.Add(Me.ecmbSysConSelect)
        Me.pnlConfig.Controls.Add(Me.btnPeekShift)
        Me.pnlConfig.Controls.Add(Me.GroupBox1)
        Me.pnlConfig.Controls.Add(Me.Label5)
        Me.pnlConfig.Controls.Add(Me.dtpDay)
        Me.pnlConfig.Controls.Add(Me.ecmbKen)
        Me.pnlConfig.Controls.Add(Me.Label1)
        Me.pnlConfig.Controls.Add(Me.btnPowerSync)
        Me.pnlConfig.Controls.Add(Me.btnDBManage)
        Me.pnlConfig.Controls.Add(Me.btnRemoteConfig)
        Me.pnlConfig.Controls.Add(Me.btnReadme)
        Me.pnlConfig.Controls.Add(Me.btnReset)
        Me.pnlConfig.Controls.Add(Me.btnSoundConfig)
        Me.pnlConfig.Controls.Add(Me.btnSave)
        Me.pnlConfig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlConfig.Location = New System.Drawing.Point(0, 84)
        Me.pnlConfig.Name = "pnlConfig"
        Me.pnlConfig.Size = New System.Drawing.Size(569, 252)
        Me.pnlConfig.TabIndex = 94
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(222, 39)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "表示会社"
        '
        'lblCorpName
        '
        Me.lblCorpName.AutoSize = True
        Me.lblCorpName.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblCorpName.ForeColor = System.Drawing.Color.Blue
        Me.lblCorpName.Location = New System.Drawing.Point(300, 39)
        Me.lblCorpName.Name = "lblCorpName"
        Me.lblCorpName.Size = New System.Drawing.Size(0, 16)
        Me.lblCorpName.TabIndex = 30
        Me.ttpMain.SetToolTip(Me.lblCorpName, "現在の、表示対象の会社を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "保存していない場合は、自動で保存していた会社に戻ります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'btnPeekTimeLinkageSW
        '
        Me.btnPeekTimeLinkageSW.BackColor = System.Drawing.SystemColors.Control
        Me.btnPeekTimeLinkageSW.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnPeekTimeLinkageSW.FlatAppearance.BorderSize = 0
        Me.btnPeekTimeLinkageSW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPeekTimeLinkageSW.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPeekTimeLinkageSW.Image = My.Resources.Resources.PeekShift_ON
        Me.btnPeekTimeLinkageSW.Location = New System.Drawing.Point(349, 3)
        Me.btnPeekTimeLinkageSW.Name = "btnPeekTimeLinkageSW"
        Me.btnPeekTimeLinkageSW.Size = New System.Drawing.Size(24, 24)
        Me.btnPeekTimeLinkageSW.TabIndex = 18
        Me.ttpMain.SetToolTip(Me.btnPeekTimeLinkageSW, "PeekTime Linkage PowerPlan（PT）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ピークタイム連動、電源プラン切替の、ON/OFFスイッチ")
        Me.btnPeekTimeLinkageSW.UseVisualStyleBackColor = False
        '
        'btnHyberOrStandbySW
        '
        Me.btnHyberOrStandbySW.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnHyberOrStandbySW.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnHyberOrStandbySW.FlatAppearance.BorderSize = 0
        Me.btnHyberOrStandbySW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHyberOrStandbySW.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHyberOrStandbySW.Image = My.Resources.Resources.sby2
        Me.btnHyberOrStandbySW.Location = New System.Drawing.Point(211, 3)
        Me.btnHyberOrStandbySW.Name = "btnHyberOrStandbySW"
        Me.btnHyberOrStandbySW.Size = New System.Drawing.Size(24, 24)
        Me.btnHyberOrStandbySW.TabIndex = 13
        Me.ttpMain.SetToolTip(Me.btnHyberOrStandbySW, "Standby Or Hibernate（SH）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "シャットダウンのモードをスタンバイまたは休止(ハイバーネート)にする、切替スイッチ")
        Me.btnHyberOrStandbySW.UseVisualStyleBackColor = True
        '
        'btnAutoPowerSW
        '
        Me.btnAutoPowerSW.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnAutoPowerSW.FlatAppearance.BorderSize = 0
        Me.btnAutoPowerSW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAutoPowerSW.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAutoPowerSW.Image = My.Resources.Resources.keitei_OFF
        Me.btnAutoPowerSW.Location = New System.Drawing.Point(242, 3)
        Me.btnAutoPowerSW.Name = "btnAutoPowerSW"
        Me.btnAutoPowerSW.Size = New System.Drawing.Size(24, 24)
        Me.btnAutoPowerSW.TabIndex = 14
        Me.ttpMain.SetToolTip(Me.btnAutoPowerSW, "Auto Power OFF（AP）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "計画停電、自動シャットダウン(10分前)の、ON/OFFスイッチ")
        Me.btnAutoPowerSW.UseVisualStyleBackColor = True
        '
        'btnPeekShiftSW
        '
        Me.btnPeekShiftSW.BackColor = System.Drawing.SystemColors.Control
        Me.btnPeekShiftSW.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnPeekShiftSW.FlatAppearance.BorderSize = 0
        Me.btnPeekShiftSW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPeekShiftSW.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPeekShiftSW.Image = My.Resources.Resources.PeekShift_OFF
        Me.btnPeekShiftSW.Location = New System.Drawing.Point(325, 3)
        Me.btnPeekShiftSW.Name = "btnPeekShiftSW"
        Me.btnPeekShiftSW.Size = New System.Drawing.Size(24, 24)
        Me.btnPeekShiftSW.TabIndex = 17
        Me.ttpMain.SetToolTip(Me.btnPeekShiftSW, "Peek Shift（PS）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ピークシフト対策・バッテリ残量連動シャットダウンの、ON/OFFスイッチ")
        Me.btnPeekShiftSW.UseVisualStyleBackColor = False
        '
        'btnRemoteSW
        '
        Me.btnRemoteSW.BackColor = System.Drawing.SystemColors.Control
        Me.btnRemoteSW.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnRemoteSW.FlatAppearance.BorderSize = 0
        Me.btnRemoteSW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRemoteSW.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoteSW.Image = My.Resources.Resources.Remote_OFF
        Me.btnRemoteSW.Location = New System.Drawing.Point(290, 3)
        Me.btnRemoteSW.Name = "btnRemoteSW"
        Me.btnRemoteSW.Size = New System.Drawing.Size(24, 24)
        Me.btnRemoteSW.TabIndex = 16
        Me.ttpMain.SetToolTip(Me.btnRemoteSW, "Remote Control（RC）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "遠隔操作シャットダウンの、ON/OFFスイッチ")
        Me.btnRemoteSW.UseVisualStyleBackColor = False
        '
        'btnPowerLinkSW
        '
        Me.btnPowerLinkSW.BackColor = System.Drawing.SystemColors.Control
        Me.btnPowerLinkSW.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnPowerLinkSW.FlatAppearance.BorderSize = 0
        Me.btnPowerLinkSW.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPowerLinkSW.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPowerLinkSW.Image = My.Resources.Resources.PowerLink_OFF
        Me.btnPowerLinkSW.Location = New System.Drawing.Point(266, 3)
        Me.btnPowerLinkSW.Name = "btnPowerLinkSW"
        Me.btnPowerLinkSW.Size = New System.Drawing.Size(24, 24)
        Me.btnPowerLinkSW.TabIndex = 15
        Me.ttpMain.SetToolTip(Me.btnPowerLinkSW, "Power Linkage（PL）" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "電力需給連動シャットダウンの、ON/OFFスイッチ")
        Me.btnPowerLinkSW.UseVisualStyleBackColor = False
        '
        'ecmbSysConSelect
        '
        Me.ecmbSysConSelect.AutoSize = True
        Me.ecmbSysConSelect.ItemList = CType(resources.GetObject("ecmbSysConSelect.ItemList"), System.Collections.ArrayList)
        Me.ecmbSysConSelect.Location = New System.Drawing.Point(3, 3)
        Me.ecmbSysConSelect.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbSysConSelect.Name = "ecmbSysConSelect"
        Me.ecmbSysConSelect.SelectedIndex = -1
        Me.ecmbSysConSelect.SelectedItem = Nothing
        Me.ecmbSysConSelect.SelectedValue = Nothing
        Me.ecmbSysConSelect.Size = New System.Drawing.Size(156, 24)
        Me.ecmbSysConSelect.TabIndex = 11
        Me.ttpMain.SetToolTip(Me.ecmbSysConSelect, "環境設定メニューです。")
        '
        'btnPeekShift
        '
        Me.btnPeekShift.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPeekShift.Location = New System.Drawing.Point(176, 4)
        Me.btnPeekShift.Name = "btnPeekShift"
        Me.btnPeekShift.Size = New System.Drawing.Size(19, 23)
        Me.btnPeekShift.TabIndex = 16
        Me.btnPeekShift.TabStop = False
        Me.btnPeekShift.Text = "PS対策"
        Me.ttpMain.SetToolTip(Me.btnPeekShift, "ピークシフト対応ツール使用時の動作設定をします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "バッテリ残量連動の動作設定もします。")
        Me.btnPeekShift.UseVisualStyleBackColor = True
        Me.btnPeekShift.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.rdoDirect)
        Me.GroupBox1.Controls.Add(Me.rdoList)
        Me.GroupBox1.Controls.Add(Me.grpList)
        Me.GroupBox1.Controls.Add(Me.grpDirect)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 65)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(560, 181)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "検索方法"
        '
        'rdoDirect
        '
        Me.rdoDirect.AutoSize = True
        Me.rdoDirect.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoDirect.Location = New System.Drawing.Point(270, 22)
        Me.rdoDirect.Name = "rdoDirect"
        Me.rdoDirect.Size = New System.Drawing.Size(119, 16)
        Me.rdoDirect.TabIndex = 2
        Me.rdoDirect.TabStop = True
        Me.rdoDirect.Text = "大字通称名を直接"
        Me.rdoDirect.UseVisualStyleBackColor = True
        '
        'rdoList
        '
        Me.rdoList.AutoSize = True
        Me.rdoList.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rdoList.Location = New System.Drawing.Point(10, 20)
        Me.rdoList.Name = "rdoList"
        Me.rdoList.Size = New System.Drawing.Size(83, 16)
        Me.rdoList.TabIndex = 1
        Me.rdoList.TabStop = True
        Me.rdoList.Text = "リストから"
        Me.rdoList.UseVisualStyleBackColor = True
        '
        'grpList
        '
        Me.grpList.Controls.Add(Me.Label7)
        Me.grpList.Controls.Add(Me.ecmbStreet)
        Me.grpList.Controls.Add(Me.Label2)
        Me.grpList.Controls.Add(Me.Label3)
        Me.grpList.Controls.Add(Me.ecmbCity)
        Me.grpList.Controls.Add(Me.ecmbCom)
        Me.grpList.Location = New System.Drawing.Point(10, 33)
        Me.grpList.Name = "grpList"
        Me.grpList.Size = New System.Drawing.Size(254, 144)
        Me.grpList.TabIndex = 24
        Me.grpList.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "字・丁目名"
        '
        'ecmbStreet
        '
        Me.ecmbStreet.AutoSize = True
        Me.ecmbStreet.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ecmbStreet.ItemList = CType(resources.GetObject("ecmbStreet.ItemList"), System.Collections.ArrayList)
        Me.ecmbStreet.Location = New System.Drawing.Point(7, 118)
        Me.ecmbStreet.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbStreet.Name = "ecmbStreet"
        Me.ecmbStreet.SelectedIndex = -1
        Me.ecmbStreet.SelectedItem = Nothing
        Me.ecmbStreet.SelectedValue = Nothing
        Me.ecmbStreet.Size = New System.Drawing.Size(176, 21)
        Me.ecmbStreet.TabIndex = 13
        Me.ttpMain.SetToolTip(Me.ecmbStreet, "対象の字・丁目を選択します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "該当データが無い場合は、リストは空です。")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "市区郡名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "大字通称名"
        '
        'ecmbCity
        '
        Me.ecmbCity.AutoSize = True
        Me.ecmbCity.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ecmbCity.ItemList = CType(resources.GetObject("ecmbCity.ItemList"), System.Collections.ArrayList)
        Me.ecmbCity.Location = New System.Drawing.Point(7, 31)
        Me.ecmbCity.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbCity.Name = "ecmbCity"
        Me.ecmbCity.SelectedIndex = -1
        Me.ecmbCity.SelectedItem = Nothing
        Me.ecmbCity.SelectedValue = Nothing
        Me.ecmbCity.Size = New System.Drawing.Size(176, 21)
        Me.ecmbCity.TabIndex = 11
        Me.ttpMain.SetToolTip(Me.ecmbCity, "対象の市区郡を選択します。")
        '
        'ecmbCom
        '
        Me.ecmbCom.AutoSize = True
        Me.ecmbCom.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ecmbCom.ItemList = CType(resources.GetObject("ecmbCom.ItemList"), System.Collections.ArrayList)
        Me.ecmbCom.Location = New System.Drawing.Point(8, 75)
        Me.ecmbCom.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbCom.Name = "ecmbCom"
        Me.ecmbCom.SelectedIndex = -1
        Me.ecmbCom.SelectedItem = Nothing
        Me.ecmbCom.SelectedValue = Nothing
        Me.ecmbCom.Size = New System.Drawing.Size(243, 21)
        Me.ecmbCom.TabIndex = 12
        Me.ttpMain.SetToolTip(Me.ecmbCom, "対象の大字通称を選択します。")
        '
        'grpDirect
        '
        Me.grpDirect.Controls.Add(Me.btnSrchClear)
        Me.grpDirect.Controls.Add(Me.lblNoArea)
        Me.grpDirect.Controls.Add(Me.lbxList)
        Me.grpDirect.Controls.Add(Me.txtSrchWord)
        Me.grpDirect.Controls.Add(Me.btnSrch)
        Me.grpDirect.Location = New System.Drawing.Point(270, 33)
        Me.grpDirect.Name = "grpDirect"
        Me.grpDirect.Size = New System.Drawing.Size(283, 144)
        Me.grpDirect.TabIndex = 25
        Me.grpDirect.TabStop = False
        '
        'btnSrchClear
        '
        Me.btnSrchClear.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSrchClear.Location = New System.Drawing.Point(228, 11)
        Me.btnSrchClear.Name = "btnSrchClear"
        Me.btnSrchClear.Size = New System.Drawing.Size(49, 23)
        Me.btnSrchClear.TabIndex = 13
        Me.btnSrchClear.Text = "クリア"
        Me.ttpMain.SetToolTip(Me.btnSrchClear, "入力した検索テキスト・情報をします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.btnSrchClear.UseVisualStyleBackColor = True
        '
        'lblNoArea
        '
        Me.lblNoArea.AutoSize = True
        Me.lblNoArea.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNoArea.ForeColor = System.Drawing.Color.Red
        Me.lblNoArea.Location = New System.Drawing.Point(8, 44)
        Me.lblNoArea.Name = "lblNoArea"
        Me.lblNoArea.Size = New System.Drawing.Size(137, 12)
        Me.lblNoArea.TabIndex = 24
        Me.lblNoArea.Text = "該当データがありません"
        Me.lblNoArea.Visible = False
        '
        'lbxList
        '
        Me.lbxList.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbxList.FormattingEnabled = True
        Me.lbxList.ItemHeight = 12
        Me.lbxList.Location = New System.Drawing.Point(8, 44)
        Me.lbxList.Name = "lbxList"
        Me.lbxList.Size = New System.Drawing.Size(269, 88)
        Me.lbxList.TabIndex = 23
        Me.lbxList.TabStop = False
        Me.lbxList.Visible = False
        '
        'txtSrchWord
        '
        Me.txtSrchWord.AcceptsReturn = True
        Me.txtSrchWord.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSrchWord.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtSrchWord.Location = New System.Drawing.Point(6, 15)
        Me.txtSrchWord.Name = "txtSrchWord"
        Me.txtSrchWord.Size = New System.Drawing.Size(167, 20)
        Me.txtSrchWord.TabIndex = 11
        Me.ttpMain.SetToolTip(Me.txtSrchWord, "例　コンボボックスで東京を選択し、　日本橋　と入力" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "詳細な番地などは不要")
        '
        'btnSrch
        '
        Me.btnSrch.Location = New System.Drawing.Point(179, 11)
        Me.btnSrch.Name = "btnSrch"
        Me.btnSrch.Size = New System.Drawing.Size(49, 23)
        Me.btnSrch.TabIndex = 12
        Me.btnSrch.Text = "検索"
        Me.btnSrch.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ttpMain.SetToolTip(Me.btnSrch, "入力テキストを元に、検索します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "結果が複数ある場合は、下にリスト表示します。")
        Me.btnSrch.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(2, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "予定日"
        '
        'dtpDay
        '
        Me.dtpDay.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.dtpDay.Location = New System.Drawing.Point(60, 36)
        Me.dtpDay.Name = "dtpDay"
        Me.dtpDay.Size = New System.Drawing.Size(152, 23)
        Me.dtpDay.TabIndex = 21
        Me.ttpMain.SetToolTip(Me.dtpDay, "対象の日付を選択します。")
        '
        'ecmbKen
        '
        Me.ecmbKen.AutoSize = True
        Me.ecmbKen.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ecmbKen.ItemList = CType(resources.GetObject("ecmbKen.ItemList"), System.Collections.ArrayList)
        Me.ecmbKen.Location = New System.Drawing.Point(460, 35)
        Me.ecmbKen.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbKen.Name = "ecmbKen"
        Me.ecmbKen.SelectedIndex = -1
        Me.ecmbKen.SelectedItem = Nothing
        Me.ecmbKen.SelectedValue = Nothing
        Me.ecmbKen.Size = New System.Drawing.Size(102, 20)
        Me.ecmbKen.TabIndex = 22
        Me.ttpMain.SetToolTip(Me.ecmbKen, "対象の都県を選択します。")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(365, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "都道府県名"
        '
        'btnPowerSync
        '
        Me.btnPowerSync.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnPowerSync.Location = New System.Drawing.Point(182, 3)
        Me.btnPowerSync.Name = "btnPowerSync"
        Me.btnPowerSync.Size = New System.Drawing.Size(23, 23)
        Me.btnPowerSync.TabIndex = 14
        Me.btnPowerSync.TabStop = False
        Me.btnPowerSync.Text = "電力連動"
        Me.ttpMain.SetToolTip(Me.btnPowerSync, "需給状況データを取得する電力会社の選択と閾値の変更をします。")
        Me.btnPowerSync.UseVisualStyleBackColor = True
        Me.btnPowerSync.Visible = False
        '
        'btnDBManage
        '
        Me.btnDBManage.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDBManage.Location = New System.Drawing.Point(61, 3)
        Me.btnDBManage.Name = "btnDBManage"
        Me.btnDBManage.Size = New System.Drawing.Size(49, 23)
        Me.btnDBManage.TabIndex = 12
        Me.btnDBManage.TabStop = False
        Me.btnDBManage.Text = "DB管理"
        Me.ttpMain.SetToolTip(Me.btnDBManage, "DB管理画面を開きます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※選択中の地域が、保存してあるものと異なる場合" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DB管理画面から戻ると、保存してあるものにリセットされます。")
        Me.btnDBManage.UseVisualStyleBackColor = True
        Me.btnDBManage.Visible = False
        '
        'btnRemoteConfig
        '
        Me.btnRemoteConfig.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRemoteConfig.Location = New System.Drawing.Point(211, 3)
        Me.btnRemoteConfig.Name = "btnRemoteConfig"
        Me.btnRemoteConfig.Size = New System.Drawing.Size(15, 23)
        Me.btnRemoteConfig.TabIndex = 15
        Me.btnRemoteConfig.TabStop = False
        Me.btnRemoteConfig.Text = "遠隔操作"
        Me.ttpMain.SetToolTip(Me.btnRemoteConfig, "メールによる電源OFFをするための設定をします。")
        Me.btnRemoteConfig.UseVisualStyleBackColor = True
        Me.btnRemoteConfig.Visible = False
        '
        'btnReadme
        '
        Me.btnReadme.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReadme.Location = New System.Drawing.Point(1, 3)
        Me.btnReadme.Name = "btnReadme"
        Me.btnReadme.Size = New System.Drawing.Size(57, 23)
        Me.btnReadme.TabIndex = 11
        Me.btnReadme.TabStop = False
        Me.btnReadme.Text = "ReadMe表示"
        Me.ttpMain.SetToolTip(Me.btnReadme, "簡易マニュアルにもなります。")
        Me.btnReadme.UseVisualStyleBackColor = True
        Me.btnReadme.Visible = False
        '
        'btnReset
        '
        Me.btnReset.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnReset.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnReset.Location = New System.Drawing.Point(487, 2)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 20
        Me.btnReset.Text = "リセット"
        Me.ttpMain.SetToolTip(Me.btnReset, "保存後の選択情報を元に、グループを再設定します。")
        Me.btnReset.UseVisualStyleBackColor = False
        '
        'btnSoundConfig
        '
        Me.btnSoundConfig.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSoundConfig.Location = New System.Drawing.Point(115, 3)
        Me.btnSoundConfig.Name = "btnSoundConfig"
        Me.btnSoundConfig.Size = New System.Drawing.Size(61, 23)
        Me.btnSoundConfig.TabIndex = 13
        Me.btnSoundConfig.TabStop = False
        Me.btnSoundConfig.Text = "音声設定"
        Me.ttpMain.SetToolTip(Me.btnSoundConfig, "アラーム音声の設定をします。")
        Me.btnSoundConfig.UseVisualStyleBackColor = True
        Me.btnSoundConfig.Visible = False
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSave.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnSave.Image = My.Resources.Resources.pc007FDs
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(390, 2)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(91, 23)
        Me.btnSave.TabIndex = 19
        Me.btnSave.Text = "選択を保存"
        Me.btnSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ttpMain.SetToolTip(Me.btnSave, "グループの選択情報を保存します。")
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'cbxAutoUpdate
        '
        Me.cbxAutoUpdate.FlatAppearance.BorderSize = 2
        Me.cbxAutoUpdate.Font = New System.Drawing.Font("ＭＳ ゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cbxAutoUpdate.Location = New System.Drawing.Point(227, 68)
        Me.cbxAutoUpdate.Name = "cbxAutoUpdate"
        Me.cbxAutoUpdate.Size = New System.Drawing.Size(120, 14)
        Me.cbxAutoUpdate.TabIndex = 2
        Me.cbxAutoUpdate.Text = "自動アップデート"
        Me.cbxAutoUpdate.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ttpMain.SetToolTip(Me.cbxAutoUpdate, "自動でアップデート処理を行う場合にチェックします")
        Me.cbxAutoUpdate.UseVisualStyleBackColor = True
        '
        'cmsIcon
        '
        Me.cmsIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.cmsIcon.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmsIcon.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmActive, Me.tsmCorpChange, Me.tsmPowerVisual, Me.ToolStripSeparator2, Me.tsmSoftalkConfig, Me.tsmLogConfig, Me.ToolStripSeparator1, Me.tsmClose})
        Me.cmsIcon.Name = "cmsIcon"
        Me.cmsIcon.Size = New System.Drawing.Size(239, 148)
        Me.ttpMain.SetToolTip(Me.cmsIcon, "設定した電力会社の需給状況により、アイコンが変化します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "90%未満　緑" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "97%以下　黄" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "98%以上　赤")
        '
        'tsmActive
        '
        Me.tsmActive.Name = "tsmActive"
        Me.tsmActive.Size = New System.Drawing.Size(238, 22)
        Me.tsmActive.Text = "メイン画面 表示/非表示"
        Me.tsmActive.ToolTipText = "メイン画面を表示⇔非表示にします"
        '
        'tsmCorpChange
        '
        Me.tsmCorpChange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCCHokuden, Me.tsmCCTohoku, Me.tsmCCToden, Me.tsmCCChuden, Me.tsmCCHokuriku, Me.tsmCCKanden, Me.tsmCCEnergia, Me.tsmCCYonden, Me.tsmCCQden})
        Me.tsmCorpChange.Image = My.Resources.Resources.PeekTime_ON
        Me.tsmCorpChange.Name = "tsmCorpChange"
        Me.tsmCorpChange.Size = New System.Drawing.Size(238, 22)
        Me.tsmCorpChange.Text = "需給モニタ対象の切替"
        Me.tsmCorpChange.ToolTipText = "メイン画面の表示対象電力会社を切替えます"
        '
        'tsmCCHokuden
        '
        Me.tsmCCHokuden.Name = "tsmCCHokuden"
        Me.tsmCCHokuden.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCHokuden.Text = "北海道"
        '
        'tsmCCTohoku
        '
        Me.tsmCCTohoku.Name = "tsmCCTohoku"
        Me.tsmCCTohoku.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCTohoku.Text = "東　北"
        '
        'tsmCCToden
        '
        Me.tsmCCToden.Name = "tsmCCToden"
        Me.tsmCCToden.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCToden.Text = "東　京"
        '
        'tsmCCChuden
        '
        Me.tsmCCChuden.Name = "tsmCCChuden"
        Me.tsmCCChuden.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCChuden.Text = "中　部"
        '
        'tsmCCHokuriku
        '
        Me.tsmCCHokuriku.Name = "tsmCCHokuriku"
        Me.tsmCCHokuriku.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCHokuriku.Text = "北　陸"
        '
        'tsmCCKanden
        '
        Me.tsmCCKanden.Name = "tsmCCKanden"
        Me.tsmCCKanden.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCKanden.Text = "関　西"
        '
        'tsmCCEnergia
        '
        Me.tsmCCEnergia.Name = "tsmCCEnergia"
        Me.tsmCCEnergia.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCEnergia.Text = "中　国"
        '
        'tsmCCYonden
        '
        Me.tsmCCYonden.Name = "tsmCCYonden"
        Me.tsmCCYonden.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCYonden.Text = "四　国"
        '
        'tsmCCQden
        '
        Me.tsmCCQden.Name = "tsmCCQden"
        Me.tsmCCQden.Size = New System.Drawing.Size(106, 22)
        Me.tsmCCQden.Text = "九　州"
        '
        'tsmPowerVisual
        '
        Me.tsmPowerVisual.Image = My.Resources.Resources._20120322_144167415
        Me.tsmPowerVisual.Name = "tsmPowerVisual"
        Me.tsmPowerVisual.Size = New System.Drawing.Size(238, 22)
        Me.tsmPowerVisual.Text = "全国のでんき画面 表示/非表示"
        Me.tsmPowerVisual.ToolTipText = "全国のでんき状況表示画面を、表示⇔非表示します。"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(235, 6)
        '
        'tsmSoftalkConfig
        '
        Me.tsmSoftalkConfig.Image = My.Resources.Resources.ecalic023_002
        Me.tsmSoftalkConfig.Name = "tsmSoftalkConfig"
        Me.tsmSoftalkConfig.Size = New System.Drawing.Size(238, 22)
        Me.tsmSoftalkConfig.Text = "音声メッセージ環境設定"
        Me.tsmSoftalkConfig.ToolTipText = "音声メッセージの環境設定をします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（SofTalkを使用します：要 別途インストール）"
        '
        'tsmLogConfig
        '
        Me.tsmLogConfig.Image = My.Resources.Resources.ecalic023_062
        Me.tsmLogConfig.Name = "tsmLogConfig"
        Me.tsmLogConfig.Size = New System.Drawing.Size(238, 22)
        Me.tsmLogConfig.Text = "ログ管理"
        Me.tsmLogConfig.ToolTipText = "自動シャットダウン時にログを取得する場合の設定です。"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(235, 6)
        '
        'tsmClose
        '
        Me.tsmClose.BackColor = System.Drawing.SystemColors.Control
        Me.tsmClose.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.tsmClose.Image = My.Resources.Resources.pict01_05x
        Me.tsmClose.Name = "tsmClose"
        Me.tsmClose.Size = New System.Drawing.Size(238, 22)
        Me.tsmClose.Text = "終 了"
        Me.tsmClose.ToolTipText = "アプリケーションを終了します。"
        '
        'tmrPowerOff
        '
        Me.tmrPowerOff.Interval = 1000
        '
        'bwtAudit
        '
        Me.bwtAudit.WorkerReportsProgress = True
        Me.bwtAudit.WorkerSupportsCancellation = True
        '
        'bwtMail
        '
        Me.bwtMail.WorkerReportsProgress = True
        Me.bwtMail.WorkerSupportsCancellation = True
        '
        'nfiKeitei
        '
        Me.nfiKeitei.ContextMenuStrip = Me.cmsIcon
        Me.nfiKeitei.Icon = CType(resources.GetObject("nfiKeitei.Icon"), System.Drawing.Icon)
        Me.nfiKeitei.Text = "緊急_計画停電・節電対策"
        Me.nfiKeitei.Visible = True
        '
        'bwtAudit5min
        '
        Me.bwtAudit5min.WorkerReportsProgress = True
        Me.bwtAudit5min.WorkerSupportsCancellation = True
        '
        'bwtAudit1Min
        '
        Me.bwtAudit1Min.WorkerReportsProgress = True
        Me.bwtAudit1Min.WorkerSupportsCancellation = True
        '
        'bwtAuditUpdate
        '
        Me.bwtAuditUpdate.WorkerReportsProgress = True
        Me.bwtAuditUpdate.WorkerSupportsCancellation = True
        '
        'bwtSilent1sec
        '
        Me.bwtSilent1sec.WorkerReportsProgress = True
        Me.bwtSilent1sec.WorkerSupportsCancellation = True
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(32, 19)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(32, 19)
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(32, 19)
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(573, 457)
        Me.Controls.Add(Me.pnlBase)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "緊急_計画停電・節電対策"
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        Me.cmsURLRightClick.ResumeLayout(False)
        Me.pnlInfomation.ResumeLayout(False)
        Me.pnlInfomation.PerformLayout()
        Me.stsStrip.ResumeLayout(False)
        Me.stsStrip.PerformLayout()
        Me.pnlConfig.ResumeLayout(False)
        Me.pnlConfig.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpList.ResumeLayout(False)
        Me.grpList.PerformLayout()
        Me.grpDirect.ResumeLayout(False)
        Me.grpDirect.PerformLayout()
        Me.cmsIcon.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
