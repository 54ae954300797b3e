<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL_STConfig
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DL_STConfig))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.cbxVoiceUse = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.btnGetFilePAth = New System.Windows.Forms.Button
        Me.txtOption = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtTestString = New System.Windows.Forms.TextBox
        Me.btnTest = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.ofdPath = New System.Windows.Forms.OpenFileDialog
        Me.btnExecSofTalk = New System.Windows.Forms.Button
        Me.cbxUseSofTalk = New System.Windows.Forms.CheckBox
        Me.pnlSofTalk = New System.Windows.Forms.Panel
        Me.trbRate = New System.Windows.Forms.TrackBar
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.trbVolume = New System.Windows.Forms.TrackBar
        Me.tabOutSelect = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.btnCenterVolume = New System.Windows.Forms.Button
        Me.btnCenterRate = New System.Windows.Forms.Button
        Me.lblVolVal = New System.Windows.Forms.Label
        Me.lblRatVal = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.ttpVoiceConfig = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlSofTalk.SuspendLayout()
        CType(Me.trbRate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOutSelect.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(343, 407)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 90
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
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
        Me.Cancel_Button.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "キャンセル"
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'cbxVoiceUse
        '
        Me.cbxVoiceUse.AutoSize = True
        Me.cbxVoiceUse.Location = New System.Drawing.Point(0, 101)
        Me.cbxVoiceUse.Name = "cbxVoiceUse"
        Me.cbxVoiceUse.Size = New System.Drawing.Size(168, 16)
        Me.cbxVoiceUse.TabIndex = 1
        Me.cbxVoiceUse.Text = "音声メッセージを利用する"
        Me.ttpVoiceConfig.SetToolTip(Me.cbxVoiceUse, "再生できない環境の場合は、保存時に強制的に解除します" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.cbxVoiceUse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(1, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(493, 89)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(203, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "・SofTalkのインストール先フルパス"
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(5, 25)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(381, 19)
        Me.txtPath.TabIndex = 3
        '
        'btnGetFilePAth
        '
        Me.btnGetFilePAth.Image = My.Resources.Resources.folder01open_011
        Me.btnGetFilePAth.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnGetFilePAth.Location = New System.Drawing.Point(390, 23)
        Me.btnGetFilePAth.Name = "btnGetFilePAth"
        Me.btnGetFilePAth.Size = New System.Drawing.Size(75, 23)
        Me.btnGetFilePAth.TabIndex = 4
        Me.btnGetFilePAth.Text = "場所"
        Me.btnGetFilePAth.UseVisualStyleBackColor = True
        '
        'txtOption
        '
        Me.txtOption.Location = New System.Drawing.Point(5, 108)
        Me.txtOption.Name = "txtOption"
        Me.txtOption.Size = New System.Drawing.Size(381, 19)
        Me.txtOption.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(371, 48)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "・オプション指定" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　/W:オプション以外の指定をする場合に入力し" & _
            "てください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　オプションについては、SofTalkのヘルプを参照ください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　うまく機" & _
            "能しない場合は、SofTalk本体で環境設定してください。"
        '
        'txtTestString
        '
        Me.txtTestString.Location = New System.Drawing.Point(16, 370)
        Me.txtTestString.Name = "txtTestString"
        Me.txtTestString.Size = New System.Drawing.Size(424, 19)
        Me.txtTestString.TabIndex = 6
        Me.txtTestString.Text = "動作テストです。"
        '
        'btnTest
        '
        Me.btnTest.Image = My.Resources.Resources.ecalic023_002
        Me.btnTest.Location = New System.Drawing.Point(446, 368)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(37, 23)
        Me.btnTest.TabIndex = 7
        Me.ttpVoiceConfig.SetToolTip(Me.btnTest, "左記テキストで、発声します")
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(2, 341)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(269, 24)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "・発声テスト" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　下欄に発声するテキストを入力してください。"
        '
        'ofdPath
        '
        Me.ofdPath.FileName = "OpenFileDialog1"
        '
        'btnExecSofTalk
        '
        Me.btnExecSofTalk.Location = New System.Drawing.Point(392, 52)
        Me.btnExecSofTalk.Name = "btnExecSofTalk"
        Me.btnExecSofTalk.Size = New System.Drawing.Size(75, 23)
        Me.btnExecSofTalk.TabIndex = 2
        Me.btnExecSofTalk.Text = "起動"
        Me.ttpVoiceConfig.SetToolTip(Me.btnExecSofTalk, "SofTalkを起動します")
        Me.btnExecSofTalk.UseVisualStyleBackColor = True
        '
        'cbxUseSofTalk
        '
        Me.cbxUseSofTalk.AutoSize = True
        Me.cbxUseSofTalk.Location = New System.Drawing.Point(6, 6)
        Me.cbxUseSofTalk.Name = "cbxUseSofTalk"
        Me.cbxUseSofTalk.Size = New System.Drawing.Size(126, 16)
        Me.cbxUseSofTalk.TabIndex = 91
        Me.cbxUseSofTalk.Text = "SofTalkを使用する"
        Me.cbxUseSofTalk.UseVisualStyleBackColor = True
        '
        'pnlSofTalk
        '
        Me.pnlSofTalk.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSofTalk.Controls.Add(Me.Label2)
        Me.pnlSofTalk.Controls.Add(Me.txtPath)
        Me.pnlSofTalk.Controls.Add(Me.btnExecSofTalk)
        Me.pnlSofTalk.Controls.Add(Me.btnGetFilePAth)
        Me.pnlSofTalk.Controls.Add(Me.txtOption)
        Me.pnlSofTalk.Controls.Add(Me.Label3)
        Me.pnlSofTalk.Location = New System.Drawing.Point(6, 28)
        Me.pnlSofTalk.Name = "pnlSofTalk"
        Me.pnlSofTalk.Size = New System.Drawing.Size(482, 139)
        Me.pnlSofTalk.TabIndex = 92
        '
        'trbRate
        '
        Me.trbRate.AutoSize = False
        Me.trbRate.Location = New System.Drawing.Point(41, 63)
        Me.trbRate.Minimum = -10
        Me.trbRate.Name = "trbRate"
        Me.trbRate.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.trbRate.Size = New System.Drawing.Size(32, 92)
        Me.trbRate.TabIndex = 93
        Me.trbRate.TickFrequency = 5
        Me.trbRate.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.ttpVoiceConfig.SetToolTip(Me.trbRate, "マウスホイール・矢印キー(↑↓)でも上下できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "上にスライドすると速くなります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "下にスライドすると遅く" & _
                "なります。")
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(22, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 20)
        Me.Label5.TabIndex = 94
        Me.Label5.Text = "速度"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(107, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 20)
        Me.Label6.TabIndex = 95
        Me.Label6.Text = "音量"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'trbVolume
        '
        Me.trbVolume.AutoSize = False
        Me.trbVolume.LargeChange = 10
        Me.trbVolume.Location = New System.Drawing.Point(109, 62)
        Me.trbVolume.Maximum = 100
        Me.trbVolume.Name = "trbVolume"
        Me.trbVolume.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.trbVolume.Size = New System.Drawing.Size(34, 92)
        Me.trbVolume.TabIndex = 96
        Me.trbVolume.TickFrequency = 10
        Me.ttpVoiceConfig.SetToolTip(Me.trbVolume, "マウスホイール・矢印キー(↑↓)でも上下できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "上にスライドすると大きくなります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "下にスライドすると小さくなります。")
        Me.trbVolume.Value = 100
        '
        'tabOutSelect
        '
        Me.tabOutSelect.Controls.Add(Me.TabPage1)
        Me.tabOutSelect.Controls.Add(Me.TabPage2)
        Me.tabOutSelect.Location = New System.Drawing.Point(4, 123)
        Me.tabOutSelect.Name = "tabOutSelect"
        Me.tabOutSelect.SelectedIndex = 0
        Me.tabOutSelect.Size = New System.Drawing.Size(490, 200)
        Me.tabOutSelect.TabIndex = 97
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage1.Controls.Add(Me.btnCenterVolume)
        Me.TabPage1.Controls.Add(Me.btnCenterRate)
        Me.TabPage1.Controls.Add(Me.trbRate)
        Me.TabPage1.Controls.Add(Me.lblVolVal)
        Me.TabPage1.Controls.Add(Me.lblRatVal)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.trbVolume)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(482, 174)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "直接出力"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnCenterVolume
        '
        Me.btnCenterVolume.Location = New System.Drawing.Point(130, 104)
        Me.btnCenterVolume.Name = "btnCenterVolume"
        Me.btnCenterVolume.Size = New System.Drawing.Size(16, 10)
        Me.btnCenterVolume.TabIndex = 106
        Me.ttpVoiceConfig.SetToolTip(Me.btnCenterVolume, "中央値(50)にセットします。")
        Me.btnCenterVolume.UseVisualStyleBackColor = True
        '
        'btnCenterRate
        '
        Me.btnCenterRate.Location = New System.Drawing.Point(34, 104)
        Me.btnCenterRate.Name = "btnCenterRate"
        Me.btnCenterRate.Size = New System.Drawing.Size(16, 10)
        Me.btnCenterRate.TabIndex = 105
        Me.ttpVoiceConfig.SetToolTip(Me.btnCenterRate, "中央値(0)にセットします。")
        Me.btnCenterRate.UseVisualStyleBackColor = True
        '
        'lblVolVal
        '
        Me.lblVolVal.Location = New System.Drawing.Point(148, 103)
        Me.lblVolVal.Name = "lblVolVal"
        Me.lblVolVal.Size = New System.Drawing.Size(24, 12)
        Me.lblVolVal.TabIndex = 104
        Me.lblVolVal.Text = "100"
        Me.lblVolVal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRatVal
        '
        Me.lblRatVal.Location = New System.Drawing.Point(7, 103)
        Me.lblRatVal.Name = "lblRatVal"
        Me.lblRatVal.Size = New System.Drawing.Size(24, 12)
        Me.lblRatVal.TabIndex = 103
        Me.lblRatVal.Text = "0"
        Me.lblRatVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(222, 118)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(251, 36)
        Me.Label12.TabIndex = 102
        Me.Label12.Text = "※音量は、システム音量の設定に対して" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　相対的な音量になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　(本目盛最大(100)＝システムの現在の音量)"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(146, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(17, 12)
        Me.Label11.TabIndex = 101
        Me.Label11.Text = "Ｈ"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(146, 130)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(17, 12)
        Me.Label10.TabIndex = 100
        Me.Label10.Text = "Ｌ"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 72)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 12)
        Me.Label9.TabIndex = 99
        Me.Label9.Text = "Ｈ"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(21, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 98
        Me.Label8.Text = "Ｓ"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(245, 24)
        Me.Label7.TabIndex = 97
        Me.Label7.Text = "・オプション指定" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　音質は、日本語パックのharukaのみです。"
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.cbxUseSofTalk)
        Me.TabPage2.Controls.Add(Me.pnlSofTalk)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(482, 174)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "SofTalk出力"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DL_STConfig
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(497, 437)
        Me.Controls.Add(Me.tabOutSelect)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnTest)
        Me.Controls.Add(Me.txtTestString)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbxVoiceUse)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DL_STConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "音声メッセージ環境設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlSofTalk.ResumeLayout(False)
        Me.pnlSofTalk.PerformLayout()
        CType(Me.trbRate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOutSelect.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbxVoiceUse As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents btnGetFilePAth As System.Windows.Forms.Button
    Friend WithEvents txtOption As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTestString As System.Windows.Forms.TextBox
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ofdPath As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnExecSofTalk As System.Windows.Forms.Button
    Friend WithEvents cbxUseSofTalk As System.Windows.Forms.CheckBox
    Friend WithEvents pnlSofTalk As System.Windows.Forms.Panel
    Friend WithEvents trbRate As System.Windows.Forms.TrackBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents trbVolume As System.Windows.Forms.TrackBar
    Friend WithEvents tabOutSelect As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ttpVoiceConfig As System.Windows.Forms.ToolTip
    Friend WithEvents lblVolVal As System.Windows.Forms.Label
    Friend WithEvents lblRatVal As System.Windows.Forms.Label
    Friend WithEvents btnCenterRate As System.Windows.Forms.Button
    Friend WithEvents btnCenterVolume As System.Windows.Forms.Button

End Class
