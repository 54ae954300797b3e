<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_AddressHandInput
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtKen = New System.Windows.Forms.TextBox()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.txtCom = New System.Windows.Forms.TextBox()
        Me.txtStreet = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtGrp = New System.Windows.Forms.TextBox()
        Me.txtSubG = New System.Windows.Forms.TextBox()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnClr = New System.Windows.Forms.Button()
        Me.stsStrip = New System.Windows.Forms.StatusStrip()
        Me.tssMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCity2 = New System.Windows.Forms.TextBox()
        Me.txtCom2 = New System.Windows.Forms.TextBox()
        Me.ttpHand = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.stsStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(383, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Excel/CSVファイルではないグループ分け情報を、個別に入力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtKen
        '
        Me.txtKen.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtKen.Location = New System.Drawing.Point(105, 62)
        Me.txtKen.Name = "txtKen"
        Me.txtKen.Size = New System.Drawing.Size(100, 19)
        Me.txtKen.TabIndex = 1
        Me.ttpHand.SetToolTip(Me.txtKen, "都・道・府・県を含めて入力してください")
        '
        'txtCity
        '
        Me.txtCity.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtCity.Location = New System.Drawing.Point(105, 87)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(269, 19)
        Me.txtCity.TabIndex = 2
        Me.ttpHand.SetToolTip(Me.txtCity, "市・区・町・村を含めて入力してください。")
        '
        'txtCom
        '
        Me.txtCom.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtCom.Location = New System.Drawing.Point(105, 138)
        Me.txtCom.Name = "txtCom"
        Me.txtCom.Size = New System.Drawing.Size(269, 19)
        Me.txtCom.TabIndex = 4
        Me.ttpHand.SetToolTip(Me.txtCom, "○○　□□　という住所の場合、空白を含めないで　○○　を入力してください。")
        '
        'txtStreet
        '
        Me.txtStreet.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtStreet.Location = New System.Drawing.Point(105, 188)
        Me.txtStreet.Name = "txtStreet"
        Me.txtStreet.Size = New System.Drawing.Size(100, 19)
        Me.txtStreet.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "※都道府県"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 36)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "※大字通称名" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　区切る場合は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　２つ目に入力"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 217)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "※グループ"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 191)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 12)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = " 　字・丁目"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 90)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 36)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "※市区郡" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　区切る場合は" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "　２つ目に入力"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 242)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 12)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "　 サブグループ"
        '
        'txtGrp
        '
        Me.txtGrp.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.txtGrp.Location = New System.Drawing.Point(105, 214)
        Me.txtGrp.Name = "txtGrp"
        Me.txtGrp.Size = New System.Drawing.Size(28, 19)
        Me.txtGrp.TabIndex = 7
        Me.txtGrp.Text = "A11"
        '
        'txtSubG
        '
        Me.txtSubG.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.txtSubG.Location = New System.Drawing.Point(105, 239)
        Me.txtSubG.Name = "txtSubG"
        Me.txtSubG.Size = New System.Drawing.Size(17, 19)
        Me.txtSubG.TabIndex = 8
        Me.txtSubG.Text = "AA"
        '
        'btnInsert
        '
        Me.btnInsert.Image = My.Resources.Resources.pc007FDs
        Me.btnInsert.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnInsert.Location = New System.Drawing.Point(137, 268)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(75, 23)
        Me.btnInsert.TabIndex = 11
        Me.btnInsert.Text = "登録"
        Me.ttpHand.SetToolTip(Me.btnInsert, "上記内容で登録します。")
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(299, 268)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 99
        Me.btnClose.Text = "閉じる"
        Me.ttpHand.SetToolTip(Me.btnClose, "この画面を閉じます。")
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(4, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(89, 12)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "※の項目は必須"
        '
        'btnClr
        '
        Me.btnClr.Location = New System.Drawing.Point(6, 268)
        Me.btnClr.Name = "btnClr"
        Me.btnClr.Size = New System.Drawing.Size(75, 23)
        Me.btnClr.TabIndex = 10
        Me.btnClr.Text = "クリア"
        Me.ttpHand.SetToolTip(Me.btnClr, "入力欄をクリアします。")
        Me.btnClr.UseVisualStyleBackColor = True
        '
        'stsStrip
        '
        Me.stsStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tssMessage})
        Me.stsStrip.Location = New System.Drawing.Point(0, 299)
        Me.stsStrip.Name = "stsStrip"
        Me.stsStrip.Size = New System.Drawing.Size(385, 22)
        Me.stsStrip.TabIndex = 17
        Me.stsStrip.Text = "StatusStrip1"
        '
        'tssMessage
        '
        Me.tssMessage.Name = "tssMessage"
        Me.tssMessage.Size = New System.Drawing.Size(0, 17)
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(140, 217)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 100
        Me.Label9.Text = "半角英数"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(140, 242)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 101
        Me.Label10.Text = "半角英数"
        '
        'txtCity2
        '
        Me.txtCity2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtCity2.Location = New System.Drawing.Point(105, 112)
        Me.txtCity2.Name = "txtCity2"
        Me.txtCity2.Size = New System.Drawing.Size(269, 19)
        Me.txtCity2.TabIndex = 3
        Me.ttpHand.SetToolTip(Me.txtCity2, "○市△区　等の場合の　△区　以降を入力してください。")
        '
        'txtCom2
        '
        Me.txtCom2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtCom2.Location = New System.Drawing.Point(105, 163)
        Me.txtCom2.Name = "txtCom2"
        Me.txtCom2.Size = New System.Drawing.Size(269, 19)
        Me.txtCom2.TabIndex = 5
        Me.ttpHand.SetToolTip(Me.txtCom2, "○○　□□　という住所の場合、空白を含めないで　□□　を入力してください。")
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnDelete.Image = My.Resources.Resources.pc007FDs
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(218, 268)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 102
        Me.btnDelete.Text = "削除"
        Me.ttpHand.SetToolTip(Me.btnDelete, "上記内容と一致するデータを削除します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "間違って入力してしまった場合は、入力" & _
        "欄そのままで削除できます。")
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'F_AddressHandInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(385, 321)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.txtCom2)
        Me.Controls.Add(Me.txtCity2)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.stsStrip)
        Me.Controls.Add(Me.btnClr)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.txtSubG)
        Me.Controls.Add(Me.txtGrp)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtStreet)
        Me.Controls.Add(Me.txtCom)
        Me.Controls.Add(Me.txtCity)
        Me.Controls.Add(Me.txtKen)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "F_AddressHandInput"
        Me.Text = "グループ情報個別入力"
        Me.stsStrip.ResumeLayout(False)
        Me.stsStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtKen As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtCom As System.Windows.Forms.TextBox
    Friend WithEvents txtStreet As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtGrp As System.Windows.Forms.TextBox
    Friend WithEvents txtSubG As System.Windows.Forms.TextBox
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnClr As System.Windows.Forms.Button
    Friend WithEvents stsStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tssMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCity2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCom2 As System.Windows.Forms.TextBox
    Friend WithEvents ttpHand As System.Windows.Forms.ToolTip
    Friend WithEvents btnDelete As System.Windows.Forms.Button
End Class
