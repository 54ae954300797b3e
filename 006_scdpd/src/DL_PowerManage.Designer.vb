<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DL_PowerManage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DL_PowerManage))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDefaultScheme = New System.Windows.Forms.Label()
        Me.lblDefaultGUID = New System.Windows.Forms.Label()
        Me.pnlPSLPM = New System.Windows.Forms.Panel()
        Me.ecmbPeekTimeScheme = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.cbxPSLPM = New System.Windows.Forms.CheckBox()
        Me.ttpPowerPlan = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnRenewList = New System.Windows.Forms.Button()
        Me.btnImExPort = New System.Windows.Forms.Button()
        Me.lnkMSPlan = New System.Windows.Forms.LinkLabel()
        Me.btnPlanEdit = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpEdit = New System.Windows.Forms.TabPage()
        Me.ecmbDefaultScheme = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tpPeekTM = New System.Windows.Forms.TabPage()
        Me.tpIdling = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ecmbSilentPlan = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nudSilentTM = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlPSLPM.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpEdit.SuspendLayout()
        Me.tpPeekTM.SuspendLayout()
        Me.tpIdling.SuspendLayout()
        CType(Me.nudSilentTM, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(240, 232)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 99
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
        Me.ttpPowerPlan.SetToolTip(Me.OK_Button, "各タブの設定を保存して終了します。")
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
        Me.Cancel_Button.Text = "閉じる"
        Me.ttpPowerPlan.SetToolTip(Me.Cancel_Button, "変更を破棄してキャンセルします。")
        Me.Cancel_Button.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(365, 36)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "ピークタイムに連動する、電源プランを設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "PCメーカ提供の電源管理ツール" & _
            "(ピークシフト機能)がある場合は、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "そちらの設定が優先される場合がありま" & _
            "す。"
        '
        'lblDefaultScheme
        '
        Me.lblDefaultScheme.AutoSize = True
        Me.lblDefaultScheme.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDefaultScheme.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblDefaultScheme.ForeColor = System.Drawing.Color.Green
        Me.lblDefaultScheme.Location = New System.Drawing.Point(15, 138)
        Me.lblDefaultScheme.Name = "lblDefaultScheme"
        Me.lblDefaultScheme.Size = New System.Drawing.Size(46, 14)
        Me.lblDefaultScheme.TabIndex = 3
        Me.lblDefaultScheme.Text = "設定名"
        Me.lblDefaultScheme.Visible = False
        '
        'lblDefaultGUID
        '
        Me.lblDefaultGUID.AutoSize = True
        Me.lblDefaultGUID.Location = New System.Drawing.Point(79, 140)
        Me.lblDefaultGUID.Name = "lblDefaultGUID"
        Me.lblDefaultGUID.Size = New System.Drawing.Size(65, 12)
        Me.lblDefaultGUID.TabIndex = 4
        Me.lblDefaultGUID.Text = "GUID非表示"
        Me.lblDefaultGUID.Visible = False
        '
        'pnlPSLPM
        '
        Me.pnlPSLPM.Controls.Add(Me.ecmbPeekTimeScheme)
        Me.pnlPSLPM.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.pnlPSLPM.Location = New System.Drawing.Point(8, 71)
        Me.pnlPSLPM.Name = "pnlPSLPM"
        Me.pnlPSLPM.Size = New System.Drawing.Size(362, 30)
        Me.pnlPSLPM.TabIndex = 10
        '
        'ecmbPeekTimeScheme
        '
        Me.ecmbPeekTimeScheme.AutoSize = True
        Me.ecmbPeekTimeScheme.ItemList = CType(resources.GetObject("ecmbPeekTimeScheme.ItemList"), System.Collections.ArrayList)
        Me.ecmbPeekTimeScheme.Location = New System.Drawing.Point(2, 2)
        Me.ecmbPeekTimeScheme.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbPeekTimeScheme.Name = "ecmbPeekTimeScheme"
        Me.ecmbPeekTimeScheme.SelectedIndex = -1
        Me.ecmbPeekTimeScheme.SelectedItem = Nothing
        Me.ecmbPeekTimeScheme.SelectedValue = Nothing
        Me.ecmbPeekTimeScheme.Size = New System.Drawing.Size(207, 19)
        Me.ecmbPeekTimeScheme.TabIndex = 3
        '
        'cbxPSLPM
        '
        Me.cbxPSLPM.AutoSize = True
        Me.cbxPSLPM.Location = New System.Drawing.Point(8, 49)
        Me.cbxPSLPM.Name = "cbxPSLPM"
        Me.cbxPSLPM.Size = New System.Drawing.Size(252, 16)
        Me.cbxPSLPM.TabIndex = 1
        Me.cbxPSLPM.Text = "ピークタイム連動、電源プランを使用する"
        Me.cbxPSLPM.UseVisualStyleBackColor = True
        '
        'btnRenewList
        '
        Me.btnRenewList.Location = New System.Drawing.Point(2, 3)
        Me.btnRenewList.Name = "btnRenewList"
        Me.btnRenewList.Size = New System.Drawing.Size(73, 23)
        Me.btnRenewList.TabIndex = 2
        Me.btnRenewList.Text = "リスト更新"
        Me.ttpPowerPlan.SetToolTip(Me.btnRenewList, "各タブの電源プラン選択リストを更新します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "この画面を開いてる時に、Windowsの電源プラン設" & _
                    "計画面で" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "プランを追加した場合に実行すると、最新のリストになります。")
        Me.btnRenewList.UseVisualStyleBackColor = True
        '
        'btnImExPort
        '
        Me.btnImExPort.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnImExPort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnImExPort.Location = New System.Drawing.Point(184, 3)
        Me.btnImExPort.Name = "btnImExPort"
        Me.btnImExPort.Size = New System.Drawing.Size(115, 23)
        Me.btnImExPort.TabIndex = 12
        Me.btnImExPort.Text = "電源プランの共有"
        Me.btnImExPort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ttpPowerPlan.SetToolTip(Me.btnImExPort, "電源プランの取込・出力画面を開きます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "サンプルの電源プランの取込、あるいは" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
                    "他のパソコンで作成したプランの取込み、または" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "このパソコンのプランを出力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.btnImExPort.UseVisualStyleBackColor = True
        '
        'lnkMSPlan
        '
        Me.lnkMSPlan.AutoSize = True
        Me.lnkMSPlan.LinkArea = New System.Windows.Forms.LinkArea(10, 18)
        Me.lnkMSPlan.Location = New System.Drawing.Point(2, 202)
        Me.lnkMSPlan.Name = "lnkMSPlan"
        Me.lnkMSPlan.Size = New System.Drawing.Size(320, 29)
        Me.lnkMSPlan.TabIndex = 14
        Me.lnkMSPlan.TabStop = True
        Me.lnkMSPlan.Text = "電源プランの設計は、Microsoft社の節電対策ページが" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "参考になります。"
        Me.ttpPowerPlan.SetToolTip(Me.lnkMSPlan, "Microsoft社の、WindowsPC向けの節電情報へのリンクです。")
        Me.lnkMSPlan.UseCompatibleTextRendering = True
        '
        'btnPlanEdit
        '
        Me.btnPlanEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnPlanEdit.Location = New System.Drawing.Point(81, 3)
        Me.btnPlanEdit.Name = "btnPlanEdit"
        Me.btnPlanEdit.Size = New System.Drawing.Size(97, 23)
        Me.btnPlanEdit.TabIndex = 11
        Me.btnPlanEdit.Text = "電源プラン設計"
        Me.btnPlanEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnPlanEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ttpPowerPlan.SetToolTip(Me.btnPlanEdit, "Windowsの電源プラン設計画面を開きます。")
        Me.btnPlanEdit.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Image = My.Resources.Resources.pc007FDs
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(218, 38)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(73, 23)
        Me.btnDelete.TabIndex = 17
        Me.btnDelete.Text = "削除"
        Me.ttpPowerPlan.SetToolTip(Me.btnDelete, "選択したプランを削除します。※Windowsの設定か" & _
                "ら削除します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "既定のプランは削除しないようにご注意ください。" & _
                Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "削除後は、自動でリストを更新します。")
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpEdit)
        Me.TabControl1.Controls.Add(Me.tpPeekTM)
        Me.TabControl1.Controls.Add(Me.tpIdling)
        Me.TabControl1.Location = New System.Drawing.Point(2, 32)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(388, 157)
        Me.TabControl1.TabIndex = 100
        '
        'tpEdit
        '
        Me.tpEdit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpEdit.Controls.Add(Me.btnDelete)
        Me.tpEdit.Controls.Add(Me.ecmbDefaultScheme)
        Me.tpEdit.Controls.Add(Me.Label2)
        Me.tpEdit.Location = New System.Drawing.Point(4, 22)
        Me.tpEdit.Name = "tpEdit"
        Me.tpEdit.Size = New System.Drawing.Size(380, 131)
        Me.tpEdit.TabIndex = 2
        Me.tpEdit.Text = "デフォルトと削除"
        Me.tpEdit.ToolTipText = "普段使用しているときの電源プランを設定します。"
        Me.tpEdit.UseVisualStyleBackColor = True
        '
        'ecmbDefaultScheme
        '
        Me.ecmbDefaultScheme.AutoSize = True
        Me.ecmbDefaultScheme.ItemList = CType(resources.GetObject("ecmbDefaultScheme.ItemList"), System.Collections.ArrayList)
        Me.ecmbDefaultScheme.Location = New System.Drawing.Point(8, 40)
        Me.ecmbDefaultScheme.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbDefaultScheme.Name = "ecmbDefaultScheme"
        Me.ecmbDefaultScheme.SelectedIndex = -1
        Me.ecmbDefaultScheme.SelectedItem = Nothing
        Me.ecmbDefaultScheme.SelectedValue = Nothing
        Me.ecmbDefaultScheme.Size = New System.Drawing.Size(207, 19)
        Me.ecmbDefaultScheme.TabIndex = 16
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(305, 24)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "通常使用する電源プランを設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "各節電プラン状態からの、復帰時のプランになります。"
        '
        'tpPeekTM
        '
        Me.tpPeekTM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpPeekTM.Controls.Add(Me.Label1)
        Me.tpPeekTM.Controls.Add(Me.pnlPSLPM)
        Me.tpPeekTM.Controls.Add(Me.cbxPSLPM)
        Me.tpPeekTM.Controls.Add(Me.lblDefaultGUID)
        Me.tpPeekTM.Controls.Add(Me.lblDefaultScheme)
        Me.tpPeekTM.Location = New System.Drawing.Point(4, 22)
        Me.tpPeekTM.Name = "tpPeekTM"
        Me.tpPeekTM.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPeekTM.Size = New System.Drawing.Size(380, 131)
        Me.tpPeekTM.TabIndex = 0
        Me.tpPeekTM.Text = "ピークタイム連動"
        Me.tpPeekTM.ToolTipText = "ピークタイム時の電源プランを設定します"
        Me.tpPeekTM.UseVisualStyleBackColor = True
        '
        'tpIdling
        '
        Me.tpIdling.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpIdling.Controls.Add(Me.Label3)
        Me.tpIdling.Controls.Add(Me.ecmbSilentPlan)
        Me.tpIdling.Controls.Add(Me.Label7)
        Me.tpIdling.Controls.Add(Me.Label6)
        Me.tpIdling.Controls.Add(Me.nudSilentTM)
        Me.tpIdling.Controls.Add(Me.Label5)
        Me.tpIdling.Location = New System.Drawing.Point(4, 22)
        Me.tpIdling.Name = "tpIdling"
        Me.tpIdling.Padding = New System.Windows.Forms.Padding(3)
        Me.tpIdling.Size = New System.Drawing.Size(380, 131)
        Me.tpIdling.TabIndex = 1
        Me.tpIdling.Text = "無操作"
        Me.tpIdling.ToolTipText = "離席や電力需給監視のみの電源プランを選択します。"
        Me.tpIdling.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(257, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "※無操作時間が０の場合は、選択は無効です。"
        '
        'ecmbSilentPlan
        '
        Me.ecmbSilentPlan.AutoSize = True
        Me.ecmbSilentPlan.ItemList = CType(resources.GetObject("ecmbSilentPlan.ItemList"), System.Collections.ArrayList)
        Me.ecmbSilentPlan.Location = New System.Drawing.Point(8, 76)
        Me.ecmbSilentPlan.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbSilentPlan.Name = "ecmbSilentPlan"
        Me.ecmbSilentPlan.SelectedIndex = -1
        Me.ecmbSilentPlan.SelectedItem = Nothing
        Me.ecmbSilentPlan.SelectedValue = Nothing
        Me.ecmbSilentPlan.Size = New System.Drawing.Size(207, 19)
        Me.ecmbSilentPlan.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(239, 46)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 12)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "単位：分(0～60)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(185, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "無操作時間(変更するまでの時間)"
        '
        'nudSilentTM
        '
        Me.nudSilentTM.Location = New System.Drawing.Point(197, 43)
        Me.nudSilentTM.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nudSilentTM.Name = "nudSilentTM"
        Me.nudSilentTM.Size = New System.Drawing.Size(36, 19)
        Me.nudSilentTM.TabIndex = 3
        Me.nudSilentTM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudSilentTM.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(365, 24)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "マウス無操作時に移行する、電源プランを設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ピークタイム時は、ピークタイム連動のプラ" & _
            "ンが優先になります。"
        '
        'DL_PowerManage
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(393, 262)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.btnRenewList)
        Me.Controls.Add(Me.lnkMSPlan)
        Me.Controls.Add(Me.btnImExPort)
        Me.Controls.Add(Me.btnPlanEdit)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DL_PowerManage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "電源プラン設定"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlPSLPM.ResumeLayout(False)
        Me.pnlPSLPM.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpEdit.ResumeLayout(False)
        Me.tpEdit.PerformLayout()
        Me.tpPeekTM.ResumeLayout(False)
        Me.tpPeekTM.PerformLayout()
        Me.tpIdling.ResumeLayout(False)
        Me.tpIdling.PerformLayout()
        CType(Me.nudSilentTM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDefaultScheme As System.Windows.Forms.Label
    Friend WithEvents lblDefaultGUID As System.Windows.Forms.Label
    Friend WithEvents pnlPSLPM As System.Windows.Forms.Panel
    Friend WithEvents cbxPSLPM As System.Windows.Forms.CheckBox
    Friend WithEvents ecmbPeekTimeScheme As GarvaNex.Common.TcUserControl.ExComboBox
    Friend WithEvents ttpPowerPlan As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpPeekTM As System.Windows.Forms.TabPage
    Friend WithEvents tpIdling As System.Windows.Forms.TabPage
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nudSilentTM As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ecmbSilentPlan As GarvaNex.Common.TcUserControl.ExComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tpEdit As System.Windows.Forms.TabPage
    Friend WithEvents ecmbDefaultScheme As GarvaNex.Common.TcUserControl.ExComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnImExPort As System.Windows.Forms.Button
    Friend WithEvents lnkMSPlan As System.Windows.Forms.LinkLabel
    Friend WithEvents btnPlanEdit As System.Windows.Forms.Button
    Friend WithEvents btnRenewList As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
