<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_MailLog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_MailLog))
        Me.dgvList = New System.Windows.Forms.DataGridView
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.txtHeaders = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoAllDel = New System.Windows.Forms.RadioButton
        Me.rdoSelectDel = New System.Windows.Forms.RadioButton
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Location = New System.Drawing.Point(1, 74)
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvList.Size = New System.Drawing.Size(480, 132)
        Me.dgvList.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(406, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.Image = My.Resources.Resources.pc007FDs
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.Location = New System.Drawing.Point(114, 15)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "削除"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'txtHeaders
        '
        Me.txtHeaders.Location = New System.Drawing.Point(1, 236)
        Me.txtHeaders.Multiline = True
        Me.txtHeaders.Name = "txtHeaders"
        Me.txtHeaders.ReadOnly = True
        Me.txtHeaders.Size = New System.Drawing.Size(480, 112)
        Me.txtHeaders.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 209)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(436, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ヘッダー部" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※自身のプロバイダと、無関係なサーバからのメール配送の場合、偽装の可" & _
            "能性があります。"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnDelete)
        Me.GroupBox1.Controls.Add(Me.rdoAllDel)
        Me.GroupBox1.Controls.Add(Me.rdoSelectDel)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(480, 42)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "削除方法"
        '
        'rdoAllDel
        '
        Me.rdoAllDel.AutoSize = True
        Me.rdoAllDel.Location = New System.Drawing.Point(64, 18)
        Me.rdoAllDel.Name = "rdoAllDel"
        Me.rdoAllDel.Size = New System.Drawing.Size(44, 16)
        Me.rdoAllDel.TabIndex = 1
        Me.rdoAllDel.TabStop = True
        Me.rdoAllDel.Text = "全て"
        Me.rdoAllDel.UseVisualStyleBackColor = True
        '
        'rdoSelectDel
        '
        Me.rdoSelectDel.AutoSize = True
        Me.rdoSelectDel.Location = New System.Drawing.Point(11, 18)
        Me.rdoSelectDel.Name = "rdoSelectDel"
        Me.rdoSelectDel.Size = New System.Drawing.Size(47, 16)
        Me.rdoSelectDel.TabIndex = 0
        Me.rdoSelectDel.TabStop = True
        Me.rdoSelectDel.Text = "個別"
        Me.rdoSelectDel.UseVisualStyleBackColor = True
        '
        'F_MailLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 351)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtHeaders)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.dgvList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_MailLog"
        Me.Text = "メールログ管理"
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents txtHeaders As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoAllDel As System.Windows.Forms.RadioButton
    Friend WithEvents rdoSelectDel As System.Windows.Forms.RadioButton
End Class
