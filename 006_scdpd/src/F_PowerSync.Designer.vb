<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_PowerSync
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_PowerSync))
        Me.txtTargetUrl = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.pnlPowerSync = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.gbxPower = New System.Windows.Forms.GroupBox
        Me.rdoYonden = New System.Windows.Forms.RadioButton
        Me.rdoHokuden = New System.Windows.Forms.RadioButton
        Me.rdoCden = New System.Windows.Forms.RadioButton
        Me.rdoQden = New System.Windows.Forms.RadioButton
        Me.rdoKansaiden = New System.Windows.Forms.RadioButton
        Me.rdoToden = New System.Windows.Forms.RadioButton
        Me.rdoTohokuden = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.numLimit = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbxPowerSync = New System.Windows.Forms.CheckBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.rdoRikuden = New System.Windows.Forms.RadioButton
        Me.rdoEnergia = New System.Windows.Forms.RadioButton
        Me.pnlPowerSync.SuspendLayout()
        Me.gbxPower.SuspendLayout()
        CType(Me.numLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtTargetUrl
        '
        Me.txtTargetUrl.Location = New System.Drawing.Point(3, 61)
        Me.txtTargetUrl.Name = "txtTargetUrl"
        Me.txtTargetUrl.Size = New System.Drawing.Size(509, 19)
        Me.txtTargetUrl.TabIndex = 1
        Me.txtTargetUrl.Text = "http://www.tepco.co.jp/forecast/html/images/juyo-j.csv"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(461, 60)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "各電力会社発表の電力需給データ(でんき予報)を元に、設定した閾値を越えた場合に" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "シャットダウ" & _
            "ンを自動実行するための設定です。(５分周期チェック：固定)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "最後に保存した電力会社" & _
            "の情報で需給状況を表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "また、自動シャットダウンとせず、ピークタイム連動、電源プ" & _
            "ランがある場合" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "最後に保存した閾値を元に、電源プランを切替えます。"
        '
        'pnlPowerSync
        '
        Me.pnlPowerSync.Controls.Add(Me.Label5)
        Me.pnlPowerSync.Controls.Add(Me.gbxPower)
        Me.pnlPowerSync.Controls.Add(Me.Label7)
        Me.pnlPowerSync.Controls.Add(Me.Label3)
        Me.pnlPowerSync.Controls.Add(Me.Label4)
        Me.pnlPowerSync.Controls.Add(Me.numLimit)
        Me.pnlPowerSync.Controls.Add(Me.Label2)
        Me.pnlPowerSync.Controls.Add(Me.txtTargetUrl)
        Me.pnlPowerSync.Location = New System.Drawing.Point(4, 98)
        Me.pnlPowerSync.Name = "pnlPowerSync"
        Me.pnlPowerSync.Size = New System.Drawing.Size(518, 182)
        Me.pnlPowerSync.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Location = New System.Drawing.Point(116, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(396, 93)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "※九電の場合、ファイル名に日付が含まれますが" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　yyyyMMddで処理します(" & _
            "自動変換します)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "以下の場合は連動しませんが、ダミーデータでメイン" & _
            "画面を開きます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※北陸/中国の場合、でんき予報がないため" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※北陸/中部/中国の場合、計画停電" & _
            "グループがないため" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　四国の計画停電グループは、個別に入力してください。"
        '
        'gbxPower
        '
        Me.gbxPower.Controls.Add(Me.rdoEnergia)
        Me.gbxPower.Controls.Add(Me.rdoRikuden)
        Me.gbxPower.Controls.Add(Me.rdoYonden)
        Me.gbxPower.Controls.Add(Me.rdoHokuden)
        Me.gbxPower.Controls.Add(Me.rdoCden)
        Me.gbxPower.Controls.Add(Me.rdoQden)
        Me.gbxPower.Controls.Add(Me.rdoKansaiden)
        Me.gbxPower.Controls.Add(Me.rdoToden)
        Me.gbxPower.Controls.Add(Me.rdoTohokuden)
        Me.gbxPower.Location = New System.Drawing.Point(3, 4)
        Me.gbxPower.Name = "gbxPower"
        Me.gbxPower.Size = New System.Drawing.Size(509, 36)
        Me.gbxPower.TabIndex = 12
        Me.gbxPower.TabStop = False
        Me.gbxPower.Text = "対象電力会社"
        '
        'rdoYonden
        '
        Me.rdoYonden.AutoSize = True
        Me.rdoYonden.Location = New System.Drawing.Point(400, 16)
        Me.rdoYonden.Name = "rdoYonden"
        Me.rdoYonden.Size = New System.Drawing.Size(47, 16)
        Me.rdoYonden.TabIndex = 16
        Me.rdoYonden.TabStop = True
        Me.rdoYonden.Text = "四電"
        Me.rdoYonden.UseVisualStyleBackColor = True
        '
        'rdoHokuden
        '
        Me.rdoHokuden.AutoSize = True
        Me.rdoHokuden.Location = New System.Drawing.Point(5, 16)
        Me.rdoHokuden.Name = "rdoHokuden"
        Me.rdoHokuden.Size = New System.Drawing.Size(47, 16)
        Me.rdoHokuden.TabIndex = 15
        Me.rdoHokuden.TabStop = True
        Me.rdoHokuden.Text = "北電"
        Me.rdoHokuden.UseVisualStyleBackColor = True
        '
        'rdoCden
        '
        Me.rdoCden.AutoSize = True
        Me.rdoCden.Location = New System.Drawing.Point(229, 16)
        Me.rdoCden.Name = "rdoCden"
        Me.rdoCden.Size = New System.Drawing.Size(47, 16)
        Me.rdoCden.TabIndex = 14
        Me.rdoCden.TabStop = True
        Me.rdoCden.Text = "中電"
        Me.rdoCden.UseVisualStyleBackColor = True
        '
        'rdoQden
        '
        Me.rdoQden.AutoSize = True
        Me.rdoQden.Location = New System.Drawing.Point(453, 16)
        Me.rdoQden.Name = "rdoQden"
        Me.rdoQden.Size = New System.Drawing.Size(47, 16)
        Me.rdoQden.TabIndex = 13
        Me.rdoQden.TabStop = True
        Me.rdoQden.Text = "九電"
        Me.rdoQden.UseVisualStyleBackColor = True
        '
        'rdoKansaiden
        '
        Me.rdoKansaiden.AutoSize = True
        Me.rdoKansaiden.Location = New System.Drawing.Point(282, 16)
        Me.rdoKansaiden.Name = "rdoKansaiden"
        Me.rdoKansaiden.Size = New System.Drawing.Size(47, 16)
        Me.rdoKansaiden.TabIndex = 12
        Me.rdoKansaiden.TabStop = True
        Me.rdoKansaiden.Text = "関電"
        Me.rdoKansaiden.UseVisualStyleBackColor = True
        '
        'rdoToden
        '
        Me.rdoToden.AutoSize = True
        Me.rdoToden.Location = New System.Drawing.Point(123, 16)
        Me.rdoToden.Name = "rdoToden"
        Me.rdoToden.Size = New System.Drawing.Size(47, 16)
        Me.rdoToden.TabIndex = 10
        Me.rdoToden.TabStop = True
        Me.rdoToden.Text = "東電"
        Me.rdoToden.UseVisualStyleBackColor = True
        '
        'rdoTohokuden
        '
        Me.rdoTohokuden.AutoSize = True
        Me.rdoTohokuden.Location = New System.Drawing.Point(58, 16)
        Me.rdoTohokuden.Name = "rdoTohokuden"
        Me.rdoTohokuden.Size = New System.Drawing.Size(59, 16)
        Me.rdoTohokuden.TabIndex = 11
        Me.rdoTohokuden.TabStop = True
        Me.rdoTohokuden.Text = "東北電"
        Me.rdoTohokuden.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(54, 111)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "％"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 12)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "閾値(90-99)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "データファイルURL"
        '
        'numLimit
        '
        Me.numLimit.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.numLimit.Location = New System.Drawing.Point(8, 105)
        Me.numLimit.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.numLimit.Minimum = New Decimal(New Integer() {90, 0, 0, 0})
        Me.numLimit.Name = "numLimit"
        Me.numLimit.Size = New System.Drawing.Size(40, 23)
        Me.numLimit.TabIndex = 4
        Me.numLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numLimit.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "データファイルURL"
        '
        'cbxPowerSync
        '
        Me.cbxPowerSync.AutoSize = True
        Me.cbxPowerSync.Location = New System.Drawing.Point(4, 76)
        Me.cbxPowerSync.Name = "cbxPowerSync"
        Me.cbxPowerSync.Size = New System.Drawing.Size(264, 16)
        Me.cbxPowerSync.TabIndex = 5
        Me.cbxPowerSync.Text = "電力需給に連動して自動シャットダウンする"
        Me.cbxPowerSync.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(447, 286)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnSave
        '
        Me.btnSave.Image = My.Resources.Resources.pc007FDs
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSave.Location = New System.Drawing.Point(366, 286)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 7
        Me.btnSave.Text = "保存"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'rdoRikuden
        '
        Me.rdoRikuden.AutoSize = True
        Me.rdoRikuden.Location = New System.Drawing.Point(176, 16)
        Me.rdoRikuden.Name = "rdoRikuden"
        Me.rdoRikuden.Size = New System.Drawing.Size(47, 16)
        Me.rdoRikuden.TabIndex = 17
        Me.rdoRikuden.TabStop = True
        Me.rdoRikuden.Text = "陸電"
        Me.rdoRikuden.UseVisualStyleBackColor = True
        '
        'rdoEnergia
        '
        Me.rdoEnergia.AutoSize = True
        Me.rdoEnergia.Location = New System.Drawing.Point(335, 16)
        Me.rdoEnergia.Name = "rdoEnergia"
        Me.rdoEnergia.Size = New System.Drawing.Size(59, 16)
        Me.rdoEnergia.TabIndex = 18
        Me.rdoEnergia.TabStop = True
        Me.rdoEnergia.Text = "中国電"
        Me.rdoEnergia.UseVisualStyleBackColor = True
        '
        'F_PowerSync
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(526, 314)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.cbxPowerSync)
        Me.Controls.Add(Me.pnlPowerSync)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_PowerSync"
        Me.Text = "電力需給連動設定画面"
        Me.pnlPowerSync.ResumeLayout(False)
        Me.pnlPowerSync.PerformLayout()
        Me.gbxPower.ResumeLayout(False)
        Me.gbxPower.PerformLayout()
        CType(Me.numLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtTargetUrl As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pnlPowerSync As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbxPowerSync As System.Windows.Forms.CheckBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents gbxPower As System.Windows.Forms.GroupBox
    Friend WithEvents rdoToden As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTohokuden As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rdoKansaiden As System.Windows.Forms.RadioButton
    Friend WithEvents rdoQden As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rdoCden As System.Windows.Forms.RadioButton
    Friend WithEvents rdoHokuden As System.Windows.Forms.RadioButton
    Friend WithEvents rdoYonden As System.Windows.Forms.RadioButton
    Friend WithEvents rdoRikuden As System.Windows.Forms.RadioButton
    Friend WithEvents rdoEnergia As System.Windows.Forms.RadioButton
End Class
