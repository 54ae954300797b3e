<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Brows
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Brows))
        Me.webMain = New System.Windows.Forms.WebBrowser()
        Me.btnTop = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnForword = New System.Windows.Forms.Button()
        Me.ttpBrows = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlCommand = New System.Windows.Forms.Panel()
        Me.pnlCommand.SuspendLayout()
        Me.SuspendLayout()
        '
        'webMain
        '
        Me.webMain.Location = New System.Drawing.Point(1, 40)
        Me.webMain.MinimumSize = New System.Drawing.Size(20, 20)
        Me.webMain.Name = "webMain"
        Me.webMain.Size = New System.Drawing.Size(817, 390)
        Me.webMain.TabIndex = 0
        Me.webMain.TabStop = False
        '
        'btnTop
        '
        Me.btnTop.Image = My.Resources.Resources.ecalic023_005
        Me.btnTop.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnTop.Location = New System.Drawing.Point(59, 3)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(33, 31)
        Me.btnTop.TabIndex = 1
        Me.btnTop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ttpBrows.SetToolTip(Me.btnTop, "HPトップ")
        Me.btnTop.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBack.Image = My.Resources.Resources.arrow20_065left
        Me.btnBack.Location = New System.Drawing.Point(3, 3)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(29, 31)
        Me.btnBack.TabIndex = 2
        Me.ttpBrows.SetToolTip(Me.btnBack, "前")
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnForword
        '
        Me.btnForword.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnForword.Image = My.Resources.Resources.arrow20_045right
        Me.btnForword.Location = New System.Drawing.Point(31, 3)
        Me.btnForword.Name = "btnForword"
        Me.btnForword.Size = New System.Drawing.Size(29, 31)
        Me.btnForword.TabIndex = 3
        Me.ttpBrows.SetToolTip(Me.btnForword, "次")
        Me.btnForword.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnClose.Location = New System.Drawing.Point(98, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 31)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'pnlCommand
        '
        Me.pnlCommand.Controls.Add(Me.btnBack)
        Me.pnlCommand.Controls.Add(Me.btnClose)
        Me.pnlCommand.Controls.Add(Me.btnTop)
        Me.pnlCommand.Controls.Add(Me.btnForword)
        Me.pnlCommand.Location = New System.Drawing.Point(0, 1)
        Me.pnlCommand.Name = "pnlCommand"
        Me.pnlCommand.Size = New System.Drawing.Size(818, 37)
        Me.pnlCommand.TabIndex = 5
        '
        'F_Brows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(818, 430)
        Me.Controls.Add(Me.pnlCommand)
        Me.Controls.Add(Me.webMain)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_Brows"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "東電のホームページ"
        Me.pnlCommand.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents webMain As System.Windows.Forms.WebBrowser
    Friend WithEvents btnTop As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnForword As System.Windows.Forms.Button
    Friend WithEvents ttpBrows As System.Windows.Forms.ToolTip
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlCommand As System.Windows.Forms.Panel

End Class
