<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Address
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Address))
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.ofdData = New System.Windows.Forms.OpenFileDialog()
        Me.btnFileSelect = New System.Windows.Forms.Button()
        Me.btnInport = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.dgvList = New System.Windows.Forms.DataGridView()
        Me.btnView = New System.Windows.Forms.Button()
        Me.ttpAddress = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnURLConfig = New System.Windows.Forms.Button()
        Me.btnAllUpdate = New System.Windows.Forms.Button()
        Me.stsTrip = New System.Windows.Forms.StatusStrip()
        Me.tspFileName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspProg = New System.Windows.Forms.ToolStripProgressBar()
        Me.tspCnt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tspTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bgwDBAccess = New System.ComponentModel.BackgroundWorker()
        Me.bgwDownLoad = New System.ComponentModel.BackgroundWorker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stsTrip.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(2, 68)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(430, 19)
        Me.txtFile.TabIndex = 0
        Me.ttpAddress.SetToolTip(Me.txtFile, "選択したファイルのフルパスを表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "直接入力もできます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "全更新処理中は、「処理後」のフ" & _
                "ァイルパスを表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(下に更新が済んだファイルの内容を随時表示します)")
        '
        'ofdData
        '
        Me.ofdData.FileName = "OpenFileDialog1"
        '
        'btnFileSelect
        '
        Me.btnFileSelect.Image = My.Resources.Resources.folder01open_011
        Me.btnFileSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFileSelect.Location = New System.Drawing.Point(2, 2)
        Me.btnFileSelect.Name = "btnFileSelect"
        Me.btnFileSelect.Size = New System.Drawing.Size(75, 23)
        Me.btnFileSelect.TabIndex = 1
        Me.btnFileSelect.Text = "選択"
        Me.ttpAddress.SetToolTip(Me.btnFileSelect, "都県別のグループ分けExcelファイルを選択するダイアログを開きます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "これは" & _
                "、別途ダウンロード済みのファイルを開くときに使います。")
        Me.btnFileSelect.UseVisualStyleBackColor = True
        '
        'btnInport
        '
        Me.btnInport.Image = My.Resources.Resources.pc007FDs
        Me.btnInport.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInport.Location = New System.Drawing.Point(164, 2)
        Me.btnInport.Name = "btnInport"
        Me.btnInport.Size = New System.Drawing.Size(75, 23)
        Me.btnInport.TabIndex = 3
        Me.btnInport.Text = "取込"
        Me.ttpAddress.SetToolTip(Me.btnInport, "選択したファイルをデータベースに取り込みます。")
        Me.btnInport.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(357, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "閉じる"
        Me.ttpAddress.SetToolTip(Me.btnClose, "この画面を閉じます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "取込中の場合、キャンセルします。")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Location = New System.Drawing.Point(2, 92)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.Size = New System.Drawing.Size(430, 257)
        Me.dgvList.TabIndex = 4
        Me.ttpAddress.SetToolTip(Me.dgvList, "取込後に、データを表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "【DB確認】では、既に取り込んであるデータを表示し" & _
                "ます。")
        '
        'btnView
        '
        Me.btnView.Image = My.Resources.Resources.ecalic023_047s
        Me.btnView.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnView.Location = New System.Drawing.Point(83, 2)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(75, 23)
        Me.btnView.TabIndex = 2
        Me.btnView.Text = "確認"
        Me.ttpAddress.SetToolTip(Me.btnView, "選択したファイルに対応する、データベース内のデータを表示します。")
        Me.btnView.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnCancel.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(276, 2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.ttpAddress.SetToolTip(Me.btnCancel, "取込中の処理をキャンセルします。")
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnURLConfig
        '
        Me.btnURLConfig.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnURLConfig.Location = New System.Drawing.Point(81, 10)
        Me.btnURLConfig.Name = "btnURLConfig"
        Me.btnURLConfig.Size = New System.Drawing.Size(75, 23)
        Me.btnURLConfig.TabIndex = 1
        Me.btnURLConfig.Text = "URL管理"
        Me.ttpAddress.SetToolTip(Me.btnURLConfig, "グループ分けファイルのURLを管理します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ダウンロード元のURL変更があった場合に使用しま" & _
                "す。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また、対象にするファイルの選択もできます。")
        Me.btnURLConfig.UseVisualStyleBackColor = True
        '
        'btnAllUpdate
        '
        Me.btnAllUpdate.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAllUpdate.Image = My.Resources.Resources.pc007FDs
        Me.btnAllUpdate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAllUpdate.Location = New System.Drawing.Point(162, 10)
        Me.btnAllUpdate.Name = "btnAllUpdate"
        Me.btnAllUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnAllUpdate.TabIndex = 2
        Me.btnAllUpdate.Text = "更新"
        Me.ttpAddress.SetToolTip(Me.btnAllUpdate, "ダウンロード後にアップデートを実行します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "DBのファイルの更新日付はダウンロード後" & _
                "に、自動で更新します。")
        Me.btnAllUpdate.UseVisualStyleBackColor = True
        '
        'stsTrip
        '
        Me.stsTrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tspFileName, Me.tspProg, Me.tspCnt, Me.tspTotal})
        Me.stsTrip.Location = New System.Drawing.Point(0, 352)
        Me.stsTrip.Name = "stsTrip"
        Me.stsTrip.Size = New System.Drawing.Size(435, 23)
        Me.stsTrip.TabIndex = 6
        Me.stsTrip.Text = "StatusStrip1"
        '
        'tspFileName
        '
        Me.tspFileName.Name = "tspFileName"
        Me.tspFileName.Size = New System.Drawing.Size(0, 18)
        '
        'tspProg
        '
        Me.tspProg.Name = "tspProg"
        Me.tspProg.Size = New System.Drawing.Size(150, 17)
        Me.tspProg.Step = 1
        '
        'tspCnt
        '
        Me.tspCnt.Name = "tspCnt"
        Me.tspCnt.Size = New System.Drawing.Size(15, 18)
        Me.tspCnt.Text = "0"
        Me.tspCnt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tspTotal
        '
        Me.tspTotal.Name = "tspTotal"
        Me.tspTotal.Size = New System.Drawing.Size(24, 18)
        Me.tspTotal.Text = "/ 0"
        Me.tspTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnAllUpdate)
        Me.GroupBox1.Controls.Add(Me.btnURLConfig)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 37)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "全更新処理"
        '
        'F_Address
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 375)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.stsTrip)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.dgvList)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnInport)
        Me.Controls.Add(Me.btnFileSelect)
        Me.Controls.Add(Me.txtFile)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_Address"
        Me.Text = "都県別グループ分けデータ管理(ファイルインポート)"
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stsTrip.ResumeLayout(False)
        Me.stsTrip.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents ofdData As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnFileSelect As System.Windows.Forms.Button
    Friend WithEvents btnInport As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents ttpAddress As System.Windows.Forms.ToolTip
    Friend WithEvents stsTrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tspProg As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tspCnt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bgwDBAccess As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents tspFileName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnURLConfig As System.Windows.Forms.Button
    Friend WithEvents btnAllUpdate As System.Windows.Forms.Button
    Friend WithEvents bgwDownLoad As System.ComponentModel.BackgroundWorker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
