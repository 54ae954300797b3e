<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_MakeMC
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
        Me.btnMCMake = New System.Windows.Forms.Button
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.lblToolStripStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnDllMake = New System.Windows.Forms.Button
        Me.rtxtView = New System.Windows.Forms.RichTextBox
        Me.btnXMLMake = New System.Windows.Forms.Button
        Me.btnEnumMake = New System.Windows.Forms.Button
        Me.ssStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnMCMake
        '
        Me.btnMCMake.Location = New System.Drawing.Point(12, 12)
        Me.btnMCMake.Name = "btnMCMake"
        Me.btnMCMake.Size = New System.Drawing.Size(104, 23)
        Me.btnMCMake.TabIndex = 0
        Me.btnMCMake.Text = "MCファイル作成"
        Me.btnMCMake.UseVisualStyleBackColor = True
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblToolStripStatus})
        Me.ssStatus.Location = New System.Drawing.Point(0, 296)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(346, 23)
        Me.ssStatus.TabIndex = 1
        '
        'lblToolStripStatus
        '
        Me.lblToolStripStatus.Name = "lblToolStripStatus"
        Me.lblToolStripStatus.Size = New System.Drawing.Size(163, 18)
        Me.lblToolStripStatus.Text = "イベントメッセージDLL作成"
        '
        'btnDllMake
        '
        Me.btnDllMake.Location = New System.Drawing.Point(12, 41)
        Me.btnDllMake.Name = "btnDllMake"
        Me.btnDllMake.Size = New System.Drawing.Size(104, 23)
        Me.btnDllMake.TabIndex = 2
        Me.btnDllMake.Text = "DLLファイル作成"
        Me.btnDllMake.UseVisualStyleBackColor = True
        '
        'rtxtView
        '
        Me.rtxtView.Location = New System.Drawing.Point(12, 71)
        Me.rtxtView.Name = "rtxtView"
        Me.rtxtView.Size = New System.Drawing.Size(324, 222)
        Me.rtxtView.TabIndex = 3
        Me.rtxtView.Text = ""
        '
        'btnXMLMake
        '
        Me.btnXMLMake.Location = New System.Drawing.Point(122, 41)
        Me.btnXMLMake.Name = "btnXMLMake"
        Me.btnXMLMake.Size = New System.Drawing.Size(104, 23)
        Me.btnXMLMake.TabIndex = 4
        Me.btnXMLMake.Text = "XMLファイル作成"
        Me.btnXMLMake.UseVisualStyleBackColor = True
        Me.btnXMLMake.Visible = False
        '
        'btnEnumMake
        '
        Me.btnEnumMake.Location = New System.Drawing.Point(232, 41)
        Me.btnEnumMake.Name = "btnEnumMake"
        Me.btnEnumMake.Size = New System.Drawing.Size(104, 23)
        Me.btnEnumMake.TabIndex = 5
        Me.btnEnumMake.Text = "ENUM_DLL作成"
        Me.btnEnumMake.UseVisualStyleBackColor = True
        '
        'F_MakeMC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(346, 319)
        Me.Controls.Add(Me.btnEnumMake)
        Me.Controls.Add(Me.btnXMLMake)
        Me.Controls.Add(Me.rtxtView)
        Me.Controls.Add(Me.btnDllMake)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.btnMCMake)
        Me.Name = "F_MakeMC"
        Me.Text = "F_MakeMC"
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnMCMake As System.Windows.Forms.Button
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents lblToolStripStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnDllMake As System.Windows.Forms.Button
    Friend WithEvents rtxtView As System.Windows.Forms.RichTextBox
    Friend WithEvents btnXMLMake As System.Windows.Forms.Button
    Friend WithEvents btnEnumMake As System.Windows.Forms.Button
End Class
