<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL_EditRemoteControl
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DL_EditRemoteControl))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cbxIsRemoteControl = New System.Windows.Forms.CheckBox
        Me.pnlRecConfig = New System.Windows.Forms.Panel
        Me.btnMailInterval = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.nudInterval = New System.Windows.Forms.NumericUpDown
        Me.cbxIsEncrypt = New System.Windows.Forms.CheckBox
        Me.btnHostDef = New System.Windows.Forms.Button
        Me.btnPortDef = New System.Windows.Forms.Button
        Me.nudPortNo = New System.Windows.Forms.NumericUpDown
        Me.txtHostName = New System.Windows.Forms.TextBox
        Me.txtPass = New System.Windows.Forms.TextBox
        Me.txtAcount = New System.Windows.Forms.TextBox
        Me.txtPopServer = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblRecInfo = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlSndConfig = New System.Windows.Forms.Panel
        Me.lblMailSubject = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtAllowMail3 = New System.Windows.Forms.TextBox
        Me.txtAllowMail2 = New System.Windows.Forms.TextBox
        Me.txtAllowMail1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblSndInfo = New System.Windows.Forms.Label
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.btnRegServer = New System.Windows.Forms.Button
        Me.dgvList = New System.Windows.Forms.DataGridView
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.ttpRemote = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlRecConfig.SuspendLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPortNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlSndConfig.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 278)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.OK_Button.Image = My.Resources.Resources.pc007FDs
        Me.OK_Button.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.TabPage1)
        Me.tabMain.Controls.Add(Me.TabPage2)
        Me.tabMain.Controls.Add(Me.TabPage3)
        Me.tabMain.Location = New System.Drawing.Point(0, 2)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(430, 273)
        Me.tabMain.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.cbxIsRemoteControl)
        Me.TabPage1.Controls.Add(Me.pnlRecConfig)
        Me.TabPage1.Controls.Add(Me.lblRecInfo)
        Me.TabPage1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(422, 247)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "受信環境設定"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cbxIsRemoteControl
        '
        Me.cbxIsRemoteControl.AutoSize = True
        Me.cbxIsRemoteControl.Location = New System.Drawing.Point(5, 6)
        Me.cbxIsRemoteControl.Name = "cbxIsRemoteControl"
        Me.cbxIsRemoteControl.Size = New System.Drawing.Size(162, 16)
        Me.cbxIsRemoteControl.TabIndex = 7
        Me.cbxIsRemoteControl.Text = "遠隔操作で電源OFFをする"
        Me.cbxIsRemoteControl.UseVisualStyleBackColor = True
        '
        'pnlRecConfig
        '
        Me.pnlRecConfig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlRecConfig.Controls.Add(Me.btnMailInterval)
        Me.pnlRecConfig.Controls.Add(Me.Label11)
        Me.pnlRecConfig.Controls.Add(Me.nudInterval)
        Me.pnlRecConfig.Controls.Add(Me.cbxIsEncrypt)
        Me.pnlRecConfig.Controls.Add(Me.btnHostDef)
        Me.pnlRecConfig.Controls.Add(Me.btnPortDef)
        Me.pnlRecConfig.Controls.Add(Me.nudPortNo)
        Me.pnlRecConfig.Controls.Add(Me.txtHostName)
        Me.pnlRecConfig.Controls.Add(Me.txtPass)
        Me.pnlRecConfig.Controls.Add(Me.txtAcount)
        Me.pnlRecConfig.Controls.Add(Me.txtPopServer)
        Me.pnlRecConfig.Controls.Add(Me.Label1)
        Me.pnlRecConfig.Controls.Add(Me.Label2)
        Me.pnlRecConfig.Controls.Add(Me.Label5)
        Me.pnlRecConfig.Controls.Add(Me.Label3)
        Me.pnlRecConfig.Controls.Add(Me.Label4)
        Me.pnlRecConfig.Location = New System.Drawing.Point(5, 82)
        Me.pnlRecConfig.Name = "pnlRecConfig"
        Me.pnlRecConfig.Size = New System.Drawing.Size(411, 159)
        Me.pnlRecConfig.TabIndex = 6
        '
        'btnMailInterval
        '
        Me.btnMailInterval.Location = New System.Drawing.Point(295, 122)
        Me.btnMailInterval.Name = "btnMailInterval"
        Me.btnMailInterval.Size = New System.Drawing.Size(75, 23)
        Me.btnMailInterval.TabIndex = 15
        Me.btnMailInterval.Text = "デフォルト"
        Me.btnMailInterval.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 127)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(125, 12)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "メール問合間隔（秒）"
        '
        'nudInterval
        '
        Me.nudInterval.Increment = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudInterval.Location = New System.Drawing.Point(229, 125)
        Me.nudInterval.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.nudInterval.Name = "nudInterval"
        Me.nudInterval.Size = New System.Drawing.Size(60, 19)
        Me.nudInterval.TabIndex = 13
        Me.nudInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudInterval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'cbxIsEncrypt
        '
        Me.cbxIsEncrypt.AutoSize = True
        Me.cbxIsEncrypt.Location = New System.Drawing.Point(296, 79)
        Me.cbxIsEncrypt.Name = "cbxIsEncrypt"
        Me.cbxIsEncrypt.Size = New System.Drawing.Size(108, 16)
        Me.cbxIsEncrypt.TabIndex = 12
        Me.cbxIsEncrypt.Text = "暗号化して保存"
        Me.ttpRemote.SetToolTip(Me.cbxIsEncrypt, "パスワードを暗号化して保存する場合にチェックします。")
        Me.cbxIsEncrypt.UseVisualStyleBackColor = True
        '
        'btnHostDef
        '
        Me.btnHostDef.Location = New System.Drawing.Point(296, 98)
        Me.btnHostDef.Name = "btnHostDef"
        Me.btnHostDef.Size = New System.Drawing.Size(75, 23)
        Me.btnHostDef.TabIndex = 11
        Me.btnHostDef.Text = "デフォルト"
        Me.btnHostDef.UseVisualStyleBackColor = True
        '
        'btnPortDef
        '
        Me.btnPortDef.Location = New System.Drawing.Point(296, 28)
        Me.btnPortDef.Name = "btnPortDef"
        Me.btnPortDef.Size = New System.Drawing.Size(75, 23)
        Me.btnPortDef.TabIndex = 10
        Me.btnPortDef.Text = "デフォルト"
        Me.btnPortDef.UseVisualStyleBackColor = True
        '
        'nudPortNo
        '
        Me.nudPortNo.Location = New System.Drawing.Point(230, 31)
        Me.nudPortNo.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudPortNo.Name = "nudPortNo"
        Me.nudPortNo.Size = New System.Drawing.Size(60, 19)
        Me.nudPortNo.TabIndex = 9
        Me.nudPortNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudPortNo.Value = New Decimal(New Integer() {110, 0, 0, 0})
        '
        'txtHostName
        '
        Me.txtHostName.Location = New System.Drawing.Point(122, 100)
        Me.txtHostName.Name = "txtHostName"
        Me.txtHostName.Size = New System.Drawing.Size(168, 19)
        Me.txtHostName.TabIndex = 8
        Me.ttpRemote.SetToolTip(Me.txtHostName, "操作するPC（このPC）を指定する場合に入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "未入力の場合、指定" & _
                "PCにかかわらず遠隔操作として処理(電源OFF)します。")
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(122, 77)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPass.Size = New System.Drawing.Size(168, 19)
        Me.txtPass.TabIndex = 7
        '
        'txtAcount
        '
        Me.txtAcount.Location = New System.Drawing.Point(122, 53)
        Me.txtAcount.Name = "txtAcount"
        Me.txtAcount.Size = New System.Drawing.Size(168, 19)
        Me.txtAcount.TabIndex = 6
        Me.ttpRemote.SetToolTip(Me.txtAcount, "メールアドレスまたは、サーバ接続用アカウントを入力します")
        '
        'txtPopServer
        '
        Me.txtPopServer.Location = New System.Drawing.Point(122, 8)
        Me.txtPopServer.Name = "txtPopServer"
        Me.txtPopServer.Size = New System.Drawing.Size(168, 19)
        Me.txtPopServer.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "POPサーバ(必須)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "ポート"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "ホスト識別名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "アカウント(必須)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(101, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "パスワード(必須)"
        '
        'lblRecInfo
        '
        Me.lblRecInfo.AutoSize = True
        Me.lblRecInfo.Location = New System.Drawing.Point(3, 31)
        Me.lblRecInfo.Name = "lblRecInfo"
        Me.lblRecInfo.Size = New System.Drawing.Size(389, 48)
        Me.lblRecInfo.TabIndex = 5
        Me.lblRecInfo.Text = "操作指示を受信するメールサーバの情報を設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通常使" & _
            "うメールと同じ場合は、使用中のメールソフトと競合する場合が" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "あります。(操作指示のメールを、メ" & _
            "ールソフトが受信する為" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "メールをサーバに残す　等の対応が必要です）"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnlSndConfig)
        Me.TabPage2.Controls.Add(Me.lblSndInfo)
        Me.TabPage2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(422, 247)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "送信許可設定"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlSndConfig
        '
        Me.pnlSndConfig.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSndConfig.Controls.Add(Me.lblMailSubject)
        Me.pnlSndConfig.Controls.Add(Me.Label9)
        Me.pnlSndConfig.Controls.Add(Me.txtAllowMail3)
        Me.pnlSndConfig.Controls.Add(Me.txtAllowMail2)
        Me.pnlSndConfig.Controls.Add(Me.txtAllowMail1)
        Me.pnlSndConfig.Controls.Add(Me.Label6)
        Me.pnlSndConfig.Controls.Add(Me.Label7)
        Me.pnlSndConfig.Controls.Add(Me.Label8)
        Me.pnlSndConfig.Location = New System.Drawing.Point(3, 30)
        Me.pnlSndConfig.Name = "pnlSndConfig"
        Me.pnlSndConfig.Size = New System.Drawing.Size(413, 211)
        Me.pnlSndConfig.TabIndex = 8
        '
        'lblMailSubject
        '
        Me.lblMailSubject.AutoSize = True
        Me.lblMailSubject.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMailSubject.Location = New System.Drawing.Point(15, 104)
        Me.lblMailSubject.Name = "lblMailSubject"
        Me.lblMailSubject.Size = New System.Drawing.Size(379, 98)
        Me.lblMailSubject.TabIndex = 9
        Me.lblMailSubject.Text = "サブジェクトに、以下を入力し、本文空のメールを送信します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　　　　KT_PO" & _
            "FF△ホスト識別名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　　　　　　※　△は、半角スペース" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "ホスト名を指定しない場合は、　KT_POFF　のみ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※頻繁にスパムが届く" & _
            "ようなメールアドレスを、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このリモート電源OFFで使用することはお勧めしません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また、プロバイ" & _
            "ダの迷惑メール対策機能のご利用を強く推奨します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(245, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(161, 12)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "最低ひとつ設定してください"
        '
        'txtAllowMail3
        '
        Me.txtAllowMail3.Location = New System.Drawing.Point(179, 70)
        Me.txtAllowMail3.Name = "txtAllowMail3"
        Me.txtAllowMail3.Size = New System.Drawing.Size(227, 19)
        Me.txtAllowMail3.TabIndex = 9
        '
        'txtAllowMail2
        '
        Me.txtAllowMail2.Location = New System.Drawing.Point(179, 45)
        Me.txtAllowMail2.Name = "txtAllowMail2"
        Me.txtAllowMail2.Size = New System.Drawing.Size(227, 19)
        Me.txtAllowMail2.TabIndex = 8
        '
        'txtAllowMail1
        '
        Me.txtAllowMail1.Location = New System.Drawing.Point(179, 8)
        Me.txtAllowMail1.Name = "txtAllowMail1"
        Me.txtAllowMail1.Size = New System.Drawing.Size(227, 19)
        Me.txtAllowMail1.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(161, 24)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "送信元許可メールアドレス１" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(必須)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(161, 12)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "送信元許可メールアドレス２"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 77)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(161, 12)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "送信元許可メールアドレス３"
        '
        'lblSndInfo
        '
        Me.lblSndInfo.AutoSize = True
        Me.lblSndInfo.Location = New System.Drawing.Point(4, 3)
        Me.lblSndInfo.Name = "lblSndInfo"
        Me.lblSndInfo.Size = New System.Drawing.Size(353, 24)
        Me.lblSndInfo.TabIndex = 7
        Me.lblSndInfo.Text = "操作指示のメールを送信許可するメールアドレスを登録します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "これ以外のメールアド" & _
            "レスからの操作指示は無視します。"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnRegServer)
        Me.TabPage3.Controls.Add(Me.dgvList)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.Button1)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(422, 247)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "受信ログ"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnRegServer
        '
        Me.btnRegServer.Location = New System.Drawing.Point(337, 66)
        Me.btnRegServer.Name = "btnRegServer"
        Me.btnRegServer.Size = New System.Drawing.Size(75, 23)
        Me.btnRegServer.TabIndex = 5
        Me.btnRegServer.Text = "登録"
        Me.btnRegServer.UseVisualStyleBackColor = True
        '
        'dgvList
        '
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Location = New System.Drawing.Point(5, 66)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.Size = New System.Drawing.Size(326, 87)
        Me.dgvList.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 39)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(305, 24)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "SPAM判断用の送信サーバを追加する" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(１つでも登録されれば独自のSPAMチェックを行います)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Location = New System.Drawing.Point(5, 156)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(391, 86)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "このサーバを登録すると、ある程度の偽装を防ぐ機能を有効にします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "受信する" & _
            "メールのRecievedヘッダー情報のFromから、送信サーバの" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "アドレスを入力してください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※この" & _
            "説明がよくわからない場合は利用しないでください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "本アプリの受信ログは、送信元のサーバを記録" & _
            "しています。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（疑わしいサーバの確認用として）"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(289, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(123, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "ログ管理画面を開く"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(137, 12)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "受信メールのログを確認"
        '
        'DL_EditRemoteControl
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 316)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DL_EditRemoteControl"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "遠隔操作設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.pnlRecConfig.ResumeLayout(False)
        Me.pnlRecConfig.PerformLayout()
        CType(Me.nudInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPortNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.pnlSndConfig.ResumeLayout(False)
        Me.pnlSndConfig.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents lblSndInfo As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pnlRecConfig As System.Windows.Forms.Panel
    Friend WithEvents lblRecInfo As System.Windows.Forms.Label
    Friend WithEvents pnlSndConfig As System.Windows.Forms.Panel
    Friend WithEvents btnPortDef As System.Windows.Forms.Button
    Friend WithEvents nudPortNo As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtHostName As System.Windows.Forms.TextBox
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents txtAcount As System.Windows.Forms.TextBox
    Friend WithEvents txtPopServer As System.Windows.Forms.TextBox
    Friend WithEvents btnHostDef As System.Windows.Forms.Button
    Friend WithEvents ttpRemote As System.Windows.Forms.ToolTip
    Friend WithEvents cbxIsEncrypt As System.Windows.Forms.CheckBox
    Friend WithEvents txtAllowMail3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAllowMail2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAllowMail1 As System.Windows.Forms.TextBox
    Friend WithEvents btnMailInterval As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nudInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents cbxIsRemoteControl As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblMailSubject As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnRegServer As System.Windows.Forms.Button
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
End Class
