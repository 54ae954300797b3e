<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_scheduler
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_scheduler))
        Me.btnIns = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.mcSchedule = New System.Windows.Forms.MonthCalendar()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbxKanku = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbxSubGrp = New System.Windows.Forms.ListBox()
        Me.lbxGrp = New System.Windows.Forms.ListBox()
        Me.dgvList = New System.Windows.Forms.DataGridView()
        Me.ecmScMaster = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbxInsSubGroup = New System.Windows.Forms.ListBox()
        Me.lbxInsGroup = New System.Windows.Forms.ListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lbxInsTime = New System.Windows.Forms.ListBox()
        Me.cbxSuspend = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbxInsKanku = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnUpd = New System.Windows.Forms.Button()
        Me.lblNoSchedule = New System.Windows.Forms.Label()
        Me.ttpSchedule = New System.Windows.Forms.ToolTip(Me.components)
        Me.cbxAll = New System.Windows.Forms.CheckBox()
        Me.btlDel = New System.Windows.Forms.Button()
        Me.btnOldDelete = New System.Windows.Forms.Button()
        Me.pnlGrid = New System.Windows.Forms.Panel()
        Me.SubGroupBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DS_Group = New scdpd.DS_Group()
        Me.GroupBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DSGroupBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.KankuBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ScheduleTimeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.pnlGrid.SuspendLayout()
        CType(Me.SubGroupBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DS_Group, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSGroupBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KankuBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScheduleTimeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnIns
        '
        Me.btnIns.Image = My.Resources.Resources.pc007FDs
        Me.btnIns.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIns.Location = New System.Drawing.Point(289, 157)
        Me.btnIns.Name = "btnIns"
        Me.btnIns.Size = New System.Drawing.Size(75, 23)
        Me.btnIns.TabIndex = 99
        Me.btnIns.Text = "追加"
        Me.ttpSchedule.SetToolTip(Me.btnIns, "時間帯、グループ、サブグループを選択して追加します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "日付は、現在のカレンダー" & _
                "の選択日になります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "サブグループは、全てを選択すると一度に登録できます。")
        Me.btnIns.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(595, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "閉じる"
        Me.ttpSchedule.SetToolTip(Me.btnClose, "画面を閉じます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "表操作で、データの削除・変更をし、更新をしない場合" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "その" & _
                "編集結果は、保存されません。")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'mcSchedule
        '
        Me.mcSchedule.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mcSchedule.CalendarDimensions = New System.Drawing.Size(3, 1)
        Me.mcSchedule.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.mcSchedule.Location = New System.Drawing.Point(3, 104)
        Me.mcSchedule.MaxSelectionCount = 1
        Me.mcSchedule.MinDate = New Date(2011, 3, 11, 0, 0, 0, 0)
        Me.mcSchedule.Name = "mcSchedule"
        Me.mcSchedule.TabIndex = 3
        Me.mcSchedule.TabStop = False
        Me.ttpSchedule.SetToolTip(Me.mcSchedule, "日付を選択すると、計画停電予定があれば、下欄へ表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
                "Ctrl+クリックで複数日付の選択ができます。(スケジュール作成補助用)")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.lbxKanku)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lbxSubGrp)
        Me.Panel1.Controls.Add(Me.lbxGrp)
        Me.Panel1.Location = New System.Drawing.Point(0, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(671, 71)
        Me.Panel1.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(120, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "電力会社"
        '
        'lbxKanku
        '
        Me.lbxKanku.DisplayMember = "type"
        Me.lbxKanku.FormattingEnabled = True
        Me.lbxKanku.ItemHeight = 12
        Me.lbxKanku.Location = New System.Drawing.Point(122, 22)
        Me.lbxKanku.Name = "lbxKanku"
        Me.lbxKanku.Size = New System.Drawing.Size(64, 40)
        Me.lbxKanku.TabIndex = 1
        Me.ttpSchedule.SetToolTip(Me.lbxKanku, "対象の電力会社")
        Me.lbxKanku.ValueMember = "type"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(248, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "サブグループ"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(189, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "グループ"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "表示条件"
        '
        'lbxSubGrp
        '
        Me.lbxSubGrp.DisplayMember = "type"
        Me.lbxSubGrp.FormattingEnabled = True
        Me.lbxSubGrp.ItemHeight = 12
        Me.lbxSubGrp.Location = New System.Drawing.Point(250, 21)
        Me.lbxSubGrp.Name = "lbxSubGrp"
        Me.lbxSubGrp.Size = New System.Drawing.Size(48, 40)
        Me.lbxSubGrp.TabIndex = 3
        Me.ttpSchedule.SetToolTip(Me.lbxSubGrp, "グループが、全ての場合、全てのグループの指定サブグループを表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "グループが、指定の場合、そのグループの指定サブグループ" & _
                "を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "（サブグループが全ての場合は、そのグループの全てのサブグループを表示）")
        Me.lbxSubGrp.ValueMember = "type"
        '
        'lbxGrp
        '
        Me.lbxGrp.DisplayMember = "type"
        Me.lbxGrp.FormattingEnabled = True
        Me.lbxGrp.ItemHeight = 12
        Me.lbxGrp.Location = New System.Drawing.Point(191, 21)
        Me.lbxGrp.Name = "lbxGrp"
        Me.lbxGrp.Size = New System.Drawing.Size(48, 40)
        Me.lbxGrp.TabIndex = 2
        Me.ttpSchedule.SetToolTip(Me.lbxGrp, "グループを選択すると、そのグループだけのリストを表示します。")
        Me.lbxGrp.ValueMember = "type"
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Location = New System.Drawing.Point(3, 32)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.RowHeadersWidth = 20
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.Size = New System.Drawing.Size(278, 158)
        Me.dgvList.TabIndex = 5
        Me.dgvList.TabStop = False
        Me.ttpSchedule.SetToolTip(Me.dgvList, "削除は、行選択してDELキーで行削除した後" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "更新ボタンを押します。")
        '
        'ecmScMaster
        '
        Me.ecmScMaster.AutoSize = True
        Me.ecmScMaster.ItemList = CType(resources.GetObject("ecmScMaster.ItemList"), System.Collections.ArrayList)
        Me.ecmScMaster.Location = New System.Drawing.Point(72, 44)
        Me.ecmScMaster.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmScMaster.Name = "ecmScMaster"
        Me.ecmScMaster.SelectedIndex = -1
        Me.ecmScMaster.SelectedItem = Nothing
        Me.ecmScMaster.SelectedValue = Nothing
        Me.ecmScMaster.Size = New System.Drawing.Size(100, 19)
        Me.ecmScMaster.TabIndex = 3
        Me.ecmScMaster.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(236, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 12)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "サブグループ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(177, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "グループ"
        '
        'lbxInsSubGroup
        '
        Me.lbxInsSubGroup.DisplayMember = "type"
        Me.lbxInsSubGroup.FormattingEnabled = True
        Me.lbxInsSubGroup.ItemHeight = 12
        Me.lbxInsSubGroup.Location = New System.Drawing.Point(238, 44)
        Me.lbxInsSubGroup.Name = "lbxInsSubGroup"
        Me.lbxInsSubGroup.Size = New System.Drawing.Size(48, 136)
        Me.lbxInsSubGroup.TabIndex = 5
        Me.lbxInsSubGroup.ValueMember = "type"
        '
        'lbxInsGroup
        '
        Me.lbxInsGroup.DisplayMember = "type"
        Me.lbxInsGroup.FormattingEnabled = True
        Me.lbxInsGroup.ItemHeight = 12
        Me.lbxInsGroup.Location = New System.Drawing.Point(179, 44)
        Me.lbxInsGroup.Name = "lbxInsGroup"
        Me.lbxInsGroup.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbxInsGroup.Size = New System.Drawing.Size(48, 136)
        Me.lbxInsGroup.TabIndex = 4
        Me.lbxInsGroup.ValueMember = "type"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.lbxInsTime)
        Me.Panel2.Controls.Add(Me.cbxSuspend)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.lbxInsKanku)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.ecmScMaster)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.btnIns)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.lbxInsGroup)
        Me.Panel2.Controls.Add(Me.lbxInsSubGroup)
        Me.Panel2.Location = New System.Drawing.Point(299, 299)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(371, 193)
        Me.Panel2.TabIndex = 6
        '
        'lbxInsTime
        '
        Me.lbxInsTime.FormattingEnabled = True
        Me.lbxInsTime.ItemHeight = 12
        Me.lbxInsTime.Location = New System.Drawing.Point(72, 44)
        Me.lbxInsTime.Name = "lbxInsTime"
        Me.lbxInsTime.Size = New System.Drawing.Size(100, 136)
        Me.lbxInsTime.TabIndex = 100
        '
        'cbxSuspend
        '
        Me.cbxSuspend.Location = New System.Drawing.Point(292, 135)
        Me.cbxSuspend.Name = "cbxSuspend"
        Me.cbxSuspend.Size = New System.Drawing.Size(72, 16)
        Me.cbxSuspend.TabIndex = 1
        Me.cbxSuspend.Text = "原則中止"
        Me.ttpSchedule.SetToolTip(Me.cbxSuspend, "中止として登録する場合にチェックします。")
        Me.cbxSuspend.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(72, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "時間帯"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "電力会社"
        '
        'lbxInsKanku
        '
        Me.lbxInsKanku.DisplayMember = "type"
        Me.lbxInsKanku.FormattingEnabled = True
        Me.lbxInsKanku.ItemHeight = 12
        Me.lbxInsKanku.Location = New System.Drawing.Point(5, 44)
        Me.lbxInsKanku.Name = "lbxInsKanku"
        Me.lbxInsKanku.Size = New System.Drawing.Size(64, 136)
        Me.lbxInsKanku.TabIndex = 1
        Me.ttpSchedule.SetToolTip(Me.lbxInsKanku, "対象の電力会社")
        Me.lbxInsKanku.ValueMember = "type"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(5, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(363, 12)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "スケジュール追加　　*上記カレンダーで選択した日付が対象"
        '
        'btnUpd
        '
        Me.btnUpd.Image = My.Resources.Resources.pc007FDs
        Me.btnUpd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUpd.Location = New System.Drawing.Point(3, 6)
        Me.btnUpd.Name = "btnUpd"
        Me.btnUpd.Size = New System.Drawing.Size(75, 23)
        Me.btnUpd.TabIndex = 1
        Me.btnUpd.Text = "更新"
        Me.ttpSchedule.SetToolTip(Me.btnUpd, "編集・削除を行った場合は、更新ボタンを押します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "押さないで、画面を閉じる、あるいは日付を変更" & _
                "した場合、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "編集内容・削除は反映されません。")
        Me.btnUpd.UseVisualStyleBackColor = True
        '
        'lblNoSchedule
        '
        Me.lblNoSchedule.AutoSize = True
        Me.lblNoSchedule.ForeColor = System.Drawing.Color.Red
        Me.lblNoSchedule.Location = New System.Drawing.Point(8, 12)
        Me.lblNoSchedule.Name = "lblNoSchedule"
        Me.lblNoSchedule.Size = New System.Drawing.Size(101, 12)
        Me.lblNoSchedule.TabIndex = 13
        Me.lblNoSchedule.Text = "計画停電予定なし"
        Me.lblNoSchedule.Visible = False
        '
        'cbxAll
        '
        Me.cbxAll.AutoSize = True
        Me.cbxAll.Location = New System.Drawing.Point(204, 10)
        Me.cbxAll.Name = "cbxAll"
        Me.cbxAll.Size = New System.Drawing.Size(72, 16)
        Me.cbxAll.TabIndex = 2
        Me.cbxAll.Text = "全て中止"
        Me.ttpSchedule.SetToolTip(Me.cbxAll, "チェックを入れると、表中の計画を全て中止に設定します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "外すと、有効にします。")
        Me.cbxAll.UseVisualStyleBackColor = True
        '
        'btlDel
        '
        Me.btlDel.Image = My.Resources.Resources.pc007FDs
        Me.btlDel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btlDel.Location = New System.Drawing.Point(3, 2)
        Me.btlDel.Name = "btlDel"
        Me.btlDel.Size = New System.Drawing.Size(100, 23)
        Me.btlDel.TabIndex = 1
        Me.btlDel.Text = "全件削除"
        Me.ttpSchedule.SetToolTip(Me.btlDel, "全データを削除します。")
        Me.btlDel.UseVisualStyleBackColor = True
        '
        'btnOldDelete
        '
        Me.btnOldDelete.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnOldDelete.Image = My.Resources.Resources.pc007FDs
        Me.btnOldDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOldDelete.Location = New System.Drawing.Point(109, 2)
        Me.btnOldDelete.Name = "btnOldDelete"
        Me.btnOldDelete.Size = New System.Drawing.Size(110, 23)
        Me.btnOldDelete.TabIndex = 2
        Me.btnOldDelete.Text = "経過分削除"
        Me.ttpSchedule.SetToolTip(Me.btnOldDelete, "本日より以前のデータを削除します。")
        Me.btnOldDelete.UseVisualStyleBackColor = True
        '
        'pnlGrid
        '
        Me.pnlGrid.Controls.Add(Me.cbxAll)
        Me.pnlGrid.Controls.Add(Me.btnUpd)
        Me.pnlGrid.Controls.Add(Me.dgvList)
        Me.pnlGrid.Controls.Add(Me.lblNoSchedule)
        Me.pnlGrid.Location = New System.Drawing.Point(10, 299)
        Me.pnlGrid.Name = "pnlGrid"
        Me.pnlGrid.Size = New System.Drawing.Size(284, 193)
        Me.pnlGrid.TabIndex = 3
        '
        'SubGroupBindingSource
        '
        Me.SubGroupBindingSource.DataMember = "SubGroup"
        Me.SubGroupBindingSource.DataSource = Me.DS_Group
        '
        'DS_Group
        '
        Me.DS_Group.DataSetName = "DS_Group"
        Me.DS_Group.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'GroupBindingSource
        '
        Me.GroupBindingSource.DataMember = "Group"
        Me.GroupBindingSource.DataSource = Me.DS_Group
        '
        'DSGroupBindingSource
        '
        Me.DSGroupBindingSource.DataSource = Me.DS_Group
        Me.DSGroupBindingSource.Position = 0
        '
        'KankuBindingSource
        '
        Me.KankuBindingSource.DataMember = "Kanku"
        Me.KankuBindingSource.DataSource = Me.DS_Group
        '
        'ScheduleTimeBindingSource
        '
        Me.ScheduleTimeBindingSource.DataMember = "Schedule"
        Me.ScheduleTimeBindingSource.DataSource = Me.DS_Group
        '
        'F_scheduler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(677, 494)
        Me.Controls.Add(Me.pnlGrid)
        Me.Controls.Add(Me.btlDel)
        Me.Controls.Add(Me.btnOldDelete)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.mcSchedule)
        Me.Controls.Add(Me.btnClose)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_scheduler"
        Me.Text = "計画停電スケジュール管理"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlGrid.ResumeLayout(False)
        Me.pnlGrid.PerformLayout()
        CType(Me.SubGroupBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DS_Group, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSGroupBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KankuBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScheduleTimeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnIns As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents mcSchedule As System.Windows.Forms.MonthCalendar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbxGrp As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbxSubGrp As System.Windows.Forms.ListBox
    Friend WithEvents GroupBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DS_Group As scdpd.DS_Group
    Friend WithEvents DSGroupBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SubGroupBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents ecmScMaster As GarvaNex.Common.TcUserControl.ExComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbxInsSubGroup As System.Windows.Forms.ListBox
    Friend WithEvents lbxInsGroup As System.Windows.Forms.ListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnUpd As System.Windows.Forms.Button
    Friend WithEvents lblNoSchedule As System.Windows.Forms.Label
    Friend WithEvents ttpSchedule As System.Windows.Forms.ToolTip
    Friend WithEvents cbxAll As System.Windows.Forms.CheckBox
    Friend WithEvents pnlGrid As System.Windows.Forms.Panel
    Friend WithEvents btlDel As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbxKanku As System.Windows.Forms.ListBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbxInsKanku As System.Windows.Forms.ListBox
    Friend WithEvents KankuBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents btnOldDelete As System.Windows.Forms.Button
    Friend WithEvents cbxSuspend As System.Windows.Forms.CheckBox
    Friend WithEvents lbxInsTime As System.Windows.Forms.ListBox
    Friend WithEvents ScheduleTimeBindingSource As System.Windows.Forms.BindingSource

End Class
