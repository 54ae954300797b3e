<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_DBManagement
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_DBManagement))
        Me.btnKentab = New System.Windows.Forms.Button
        Me.btnAddress = New System.Windows.Forms.Button
        Me.btnSchedule = New System.Windows.Forms.Button
        Me.ttpDBManage = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnScMaster = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDirectReg = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnKentab
        '
        Me.btnKentab.Location = New System.Drawing.Point(0, 34)
        Me.btnKentab.Name = "btnKentab"
        Me.btnKentab.Size = New System.Drawing.Size(154, 23)
        Me.btnKentab.TabIndex = 2
        Me.btnKentab.Text = "環境マスタ"
        Me.ttpDBManage.SetToolTip(Me.btnKentab, "Excel/CSVファイル操作用データの管理画面を開きます。")
        Me.btnKentab.UseVisualStyleBackColor = True
        '
        'btnAddress
        '
        Me.btnAddress.Location = New System.Drawing.Point(160, 34)
        Me.btnAddress.Name = "btnAddress"
        Me.btnAddress.Size = New System.Drawing.Size(154, 23)
        Me.btnAddress.TabIndex = 3
        Me.btnAddress.Text = "グループ分けマスタ"
        Me.ttpDBManage.SetToolTip(Me.btnAddress, "各社配布のグループ分けExcel/CSVファイルのインポートを行う" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "画面を開きます。")
        Me.btnAddress.UseVisualStyleBackColor = True
        '
        'btnSchedule
        '
        Me.btnSchedule.Location = New System.Drawing.Point(0, 92)
        Me.btnSchedule.Name = "btnSchedule"
        Me.btnSchedule.Size = New System.Drawing.Size(154, 23)
        Me.btnSchedule.TabIndex = 6
        Me.btnSchedule.Text = "計画停電スケジュール"
        Me.ttpDBManage.SetToolTip(Me.btnSchedule, "スケジュールの確認・編集画面を開きます。")
        Me.btnSchedule.UseVisualStyleBackColor = True
        '
        'btnScMaster
        '
        Me.btnScMaster.Location = New System.Drawing.Point(0, 63)
        Me.btnScMaster.Name = "btnScMaster"
        Me.btnScMaster.Size = New System.Drawing.Size(154, 23)
        Me.btnScMaster.TabIndex = 4
        Me.btnScMaster.Text = "時間割マスタ"
        Me.ttpDBManage.SetToolTip(Me.btnScMaster, "マスタスケジュール(時間割)の編集画面を開きます。")
        Me.btnScMaster.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(224, 5)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる"
        Me.ttpDBManage.SetToolTip(Me.btnClose, "この画面を閉じます。")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnDirectReg
        '
        Me.btnDirectReg.Location = New System.Drawing.Point(160, 63)
        Me.btnDirectReg.Name = "btnDirectReg"
        Me.btnDirectReg.Size = New System.Drawing.Size(154, 23)
        Me.btnDirectReg.TabIndex = 5
        Me.btnDirectReg.Text = "直接グループ登録"
        Me.ttpDBManage.SetToolTip(Me.btnDirectReg, "ファイルからインポートできないグループを" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "直接入力する画面を開きます。")
        Me.btnDirectReg.UseVisualStyleBackColor = True
        '
        'F_DBManagement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.HDD080
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(315, 124)
        Me.Controls.Add(Me.btnDirectReg)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnScMaster)
        Me.Controls.Add(Me.btnSchedule)
        Me.Controls.Add(Me.btnAddress)
        Me.Controls.Add(Me.btnKentab)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_DBManagement"
        Me.Text = "DB管理メニュー"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnKentab As System.Windows.Forms.Button
    Friend WithEvents btnAddress As System.Windows.Forms.Button
    Friend WithEvents btnSchedule As System.Windows.Forms.Button
    Friend WithEvents ttpDBManage As System.Windows.Forms.ToolTip
    Friend WithEvents btnScMaster As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDirectReg As System.Windows.Forms.Button
End Class
