<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_test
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
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnLoad = New System.Windows.Forms.Button()
        Me.nudRow = New System.Windows.Forms.NumericUpDown()
        Me.nudCol = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.btnClr = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.btnWrite = New System.Windows.Forms.Button()
        CType(Me.nudRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudCol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(12, 12)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(188, 19)
        Me.txtFile.TabIndex = 0
        '
        'btnLoad
        '
        Me.btnLoad.Location = New System.Drawing.Point(206, 10)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnLoad.TabIndex = 1
        Me.btnLoad.Text = "読込み"
        Me.btnLoad.UseVisualStyleBackColor = True
        '
        'nudRow
        '
        Me.nudRow.Location = New System.Drawing.Point(12, 52)
        Me.nudRow.Name = "nudRow"
        Me.nudRow.Size = New System.Drawing.Size(83, 19)
        Me.nudRow.TabIndex = 2
        '
        'nudCol
        '
        Me.nudCol.Location = New System.Drawing.Point(117, 52)
        Me.nudCol.Name = "nudCol"
        Me.nudCol.Size = New System.Drawing.Size(83, 19)
        Me.nudCol.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(17, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "行"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(115, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(17, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "列"
        '
        'lblValue
        '
        Me.lblValue.AutoSize = True
        Me.lblValue.Location = New System.Drawing.Point(12, 106)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(38, 12)
        Me.lblValue.TabIndex = 6
        Me.lblValue.Text = "Label3"
        '
        'btnClr
        '
        Me.btnClr.Location = New System.Drawing.Point(206, 95)
        Me.btnClr.Name = "btnClr"
        Me.btnClr.Size = New System.Drawing.Size(75, 23)
        Me.btnClr.TabIndex = 7
        Me.btnClr.Text = "クリア"
        Me.btnClr.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.Location = New System.Drawing.Point(12, 156)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(100, 19)
        Me.txtValue.TabIndex = 8
        '
        'btnWrite
        '
        Me.btnWrite.Location = New System.Drawing.Point(206, 152)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(75, 23)
        Me.btnWrite.TabIndex = 9
        Me.btnWrite.Text = "書き込み"
        Me.btnWrite.UseVisualStyleBackColor = True
        '
        'F_test
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 263)
        Me.Controls.Add(Me.btnWrite)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.btnClr)
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nudCol)
        Me.Controls.Add(Me.nudRow)
        Me.Controls.Add(Me.btnLoad)
        Me.Controls.Add(Me.txtFile)
        Me.Name = "F_test"
        Me.Text = "F_test"
        CType(Me.nudRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudCol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents btnLoad As System.Windows.Forms.Button
    Friend WithEvents nudRow As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblValue As System.Windows.Forms.Label
    Friend WithEvents btnClr As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents btnWrite As System.Windows.Forms.Button
End Class
