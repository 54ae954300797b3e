<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_PowerPlanImEx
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_PowerPlanImEx))
        Me.btnSampleImport = New System.Windows.Forms.Button()
        Me.btnFileSelect = New System.Windows.Forms.Button()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnFolderSelect = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.fbdExport = New System.Windows.Forms.FolderBrowserDialog()
        Me.ofdImport = New System.Windows.Forms.OpenFileDialog()
        Me.ecmbPlanlist = New GarvaNex.Common.TcUserControl.ExComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ttpImEx = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpSample = New System.Windows.Forms.TabPage()
        Me.tpImEx = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpSample.SuspendLayout()
        Me.tpImEx.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSampleImport
        '
        Me.btnSampleImport.Location = New System.Drawing.Point(9, 45)
        Me.btnSampleImport.Name = "btnSampleImport"
        Me.btnSampleImport.Size = New System.Drawing.Size(47, 23)
        Me.btnSampleImport.TabIndex = 1
        Me.ttpImEx.SetToolTip(Me.btnSampleImport, "サンプルの節電プランをインポート（取込）します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "UACのダイアログが表示されるので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "OKをクリックして処理を続行してください。")
        Me.btnSampleImport.UseVisualStyleBackColor = True
        '
        'btnFileSelect
        '
        Me.btnFileSelect.Image = My.Resources.Resources.ecalic023_062
        Me.btnFileSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFileSelect.Location = New System.Drawing.Point(3, 3)
        Me.btnFileSelect.Name = "btnFileSelect"
        Me.btnFileSelect.Size = New System.Drawing.Size(182, 23)
        Me.btnFileSelect.TabIndex = 2
        Me.btnFileSelect.Text = "インポートファイルの選択"
        Me.btnFileSelect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttpImEx.SetToolTip(Me.btnFileSelect, "インポート（取込）する電源プランファイルを選択します。")
        Me.btnFileSelect.UseVisualStyleBackColor = True
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(3, 106)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(370, 19)
        Me.txtFile.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 90)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(269, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "インポートファイル、またはエクスポートの場所"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(317, 24)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "電源プランのインポート/エクスポートをします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また、節電用のプラン(サンプル)をインポートできます。"
        '
        'btnFolderSelect
        '
        Me.btnFolderSelect.Image = My.Resources.Resources.folder01open_011
        Me.btnFolderSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFolderSelect.Location = New System.Drawing.Point(191, 3)
        Me.btnFolderSelect.Name = "btnFolderSelect"
        Me.btnFolderSelect.Size = New System.Drawing.Size(182, 23)
        Me.btnFolderSelect.TabIndex = 3
        Me.btnFolderSelect.Text = "エクスポート場所の選択"
        Me.btnFolderSelect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttpImEx.SetToolTip(Me.btnFolderSelect, "下のリストで選択した電源プランをエクスポート（出力）する場所を選択します。")
        Me.btnFolderSelect.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(329, 131)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(47, 23)
        Me.btnImport.TabIndex = 7
        Me.btnImport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttpImEx.SetToolTip(Me.btnImport, "選択した電源プランをインポート（取込）します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "UACのダイアログが表示されるので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "OKをクリックして処理を続行してください。")
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(329, 160)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(47, 23)
        Me.btnExport.TabIndex = 8
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttpImEx.SetToolTip(Me.btnExport, "選択したプランをエクスポート（出力）します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "UACのダイアログが表示されるので" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "OKをクリックして処理を続行してください。")
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'ofdImport
        '
        Me.ofdImport.FileName = "OpenFileDialog1"
        '
        'ecmbPlanlist
        '
        Me.ecmbPlanlist.AutoSize = True
        Me.ecmbPlanlist.ItemList = CType(resources.GetObject("ecmbPlanlist.ItemList"), System.Collections.ArrayList)
        Me.ecmbPlanlist.Location = New System.Drawing.Point(210, 50)
        Me.ecmbPlanlist.Margin = New System.Windows.Forms.Padding(0)
        Me.ecmbPlanlist.Name = "ecmbPlanlist"
        Me.ecmbPlanlist.SelectedIndex = -1
        Me.ecmbPlanlist.SelectedItem = Nothing
        Me.ecmbPlanlist.SelectedValue = Nothing
        Me.ecmbPlanlist.Size = New System.Drawing.Size(163, 19)
        Me.ecmbPlanlist.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(200, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(173, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "エクスポートする場合のプラン"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(331, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(71, 23)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "閉じる"
        Me.ttpImEx.SetToolTip(Me.btnClose, "この画面を閉じます。")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(269, 24)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "サンプルの節電プランをインポートします。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "これをベースに、独自のプランを設計できます。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(258, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "インポート"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(246, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 12)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "エクスポート"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnFileSelect)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.btnFolderSelect)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.ecmbPlanlist)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.btnExport)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnImport)
        Me.Panel1.Controls.Add(Me.txtFile)
        Me.Panel1.Location = New System.Drawing.Point(6, 44)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(381, 191)
        Me.Panel1.TabIndex = 14
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tpSample)
        Me.TabControl1.Controls.Add(Me.tpImEx)
        Me.TabControl1.Location = New System.Drawing.Point(3, 44)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(403, 271)
        Me.TabControl1.TabIndex = 15
        '
        'tpSample
        '
        Me.tpSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpSample.Controls.Add(Me.btnSampleImport)
        Me.tpSample.Controls.Add(Me.Label4)
        Me.tpSample.Location = New System.Drawing.Point(4, 22)
        Me.tpSample.Name = "tpSample"
        Me.tpSample.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSample.Size = New System.Drawing.Size(395, 245)
        Me.tpSample.TabIndex = 0
        Me.tpSample.Text = "サンプルのインポート"
        Me.tpSample.UseVisualStyleBackColor = True
        '
        'tpImEx
        '
        Me.tpImEx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.tpImEx.Controls.Add(Me.Label7)
        Me.tpImEx.Controls.Add(Me.Panel1)
        Me.tpImEx.Location = New System.Drawing.Point(4, 22)
        Me.tpImEx.Name = "tpImEx"
        Me.tpImEx.Padding = New System.Windows.Forms.Padding(3)
        Me.tpImEx.Size = New System.Drawing.Size(395, 245)
        Me.tpImEx.TabIndex = 1
        Me.tpImEx.Text = "インポート/エクスポート"
        Me.tpImEx.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 5)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(281, 36)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "本ソフトでエクスポートしたものの他に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "コマンドラインツール(powercfg)で作成したものも" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "イ" & _
    "ンポートできます。"
        '
        'F_PowerPlanImEx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 318)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label2)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_PowerPlanImEx"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "電源プランの共有"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpSample.ResumeLayout(False)
        Me.tpSample.PerformLayout()
        Me.tpImEx.ResumeLayout(False)
        Me.tpImEx.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSampleImport As System.Windows.Forms.Button
    Friend WithEvents btnFileSelect As System.Windows.Forms.Button
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnFolderSelect As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents fbdExport As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ofdImport As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ecmbPlanlist As GarvaNex.Common.TcUserControl.ExComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ttpImEx As System.Windows.Forms.ToolTip
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpSample As System.Windows.Forms.TabPage
    Friend WithEvents tpImEx As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
