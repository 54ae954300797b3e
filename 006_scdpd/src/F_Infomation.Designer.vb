<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Infomation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Infomation))
        Me.txtJP = New System.Windows.Forms.TextBox
        Me.txtENG = New System.Windows.Forms.TextBox
        Me.ttpInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblUsageRate = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblPeekKeepTime = New System.Windows.Forms.Label
        Me.lblPeekTime = New System.Windows.Forms.Label
        Me.lblMaximum = New System.Windows.Forms.Label
        Me.lblExpectation = New System.Windows.Forms.Label
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer
        Me.LineShape1 = New Microsoft.VisualBasic.PowerPacks.LineShape
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtJP
        '
        Me.txtJP.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtJP.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtJP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtJP.Location = New System.Drawing.Point(-1, 57)
        Me.txtJP.Multiline = True
        Me.txtJP.Name = "txtJP"
        Me.txtJP.ReadOnly = True
        Me.txtJP.Size = New System.Drawing.Size(354, 66)
        Me.txtJP.TabIndex = 1
        Me.txtJP.TabStop = False
        Me.txtJP.Text = "あああ"
        '
        'txtENG
        '
        Me.txtENG.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtENG.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtENG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtENG.Location = New System.Drawing.Point(0, 124)
        Me.txtENG.Multiline = True
        Me.txtENG.Name = "txtENG"
        Me.txtENG.ReadOnly = True
        Me.txtENG.Size = New System.Drawing.Size(353, 66)
        Me.txtENG.TabIndex = 2
        '
        'lblUsageRate
        '
        Me.lblUsageRate.BackColor = System.Drawing.Color.Navy
        Me.lblUsageRate.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblUsageRate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblUsageRate.Location = New System.Drawing.Point(290, 7)
        Me.lblUsageRate.Name = "lblUsageRate"
        Me.lblUsageRate.Size = New System.Drawing.Size(56, 40)
        Me.lblUsageRate.TabIndex = 8
        Me.lblUsageRate.Text = "99%"
        Me.lblUsageRate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ttpInfo.SetToolTip(Me.lblUsageRate, "本日のピーク時の電力使用率です")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(7, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(113, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "予想最大電力(万Kw)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "ピーク時供給力(万Kw)"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblPeekKeepTime)
        Me.Panel1.Controls.Add(Me.lblPeekTime)
        Me.Panel1.Controls.Add(Me.lblUsageRate)
        Me.Panel1.Controls.Add(Me.lblMaximum)
        Me.Panel1.Controls.Add(Me.lblExpectation)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ShapeContainer1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(353, 54)
        Me.Panel1.TabIndex = 5
        '
        'lblPeekKeepTime
        '
        Me.lblPeekKeepTime.Location = New System.Drawing.Point(132, 35)
        Me.lblPeekKeepTime.Name = "lblPeekKeepTime"
        Me.lblPeekKeepTime.Size = New System.Drawing.Size(94, 12)
        Me.lblPeekKeepTime.TabIndex = 9
        Me.lblPeekKeepTime.Text = "(9:00~20:00)"
        Me.lblPeekKeepTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPeekTime
        '
        Me.lblPeekTime.Location = New System.Drawing.Point(132, 8)
        Me.lblPeekTime.Name = "lblPeekTime"
        Me.lblPeekTime.Size = New System.Drawing.Size(94, 12)
        Me.lblPeekTime.TabIndex = 6
        Me.lblPeekTime.Text = "(14:00~16:00)"
        Me.lblPeekTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaximum
        '
        Me.lblMaximum.AutoSize = True
        Me.lblMaximum.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMaximum.Location = New System.Drawing.Point(231, 32)
        Me.lblMaximum.Name = "lblMaximum"
        Me.lblMaximum.Size = New System.Drawing.Size(53, 16)
        Me.lblMaximum.TabIndex = 6
        Me.lblMaximum.Text = "9,999"
        '
        'lblExpectation
        '
        Me.lblExpectation.AutoSize = True
        Me.lblExpectation.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpectation.Location = New System.Drawing.Point(231, 5)
        Me.lblExpectation.Name = "lblExpectation"
        Me.lblExpectation.Size = New System.Drawing.Size(53, 16)
        Me.lblExpectation.TabIndex = 5
        Me.lblExpectation.Text = "1,000"
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.LineShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(353, 54)
        Me.ShapeContainer1.TabIndex = 7
        Me.ShapeContainer1.TabStop = False
        '
        'LineShape1
        '
        Me.LineShape1.BorderColor = System.Drawing.Color.Navy
        Me.LineShape1.BorderWidth = 2
        Me.LineShape1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LineShape1.Name = "LineShape1"
        Me.LineShape1.X1 = 5
        Me.LineShape1.X2 = 281
        Me.LineShape1.Y1 = 26
        Me.LineShape1.Y2 = 26
        '
        'F_Infomation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(353, 190)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtENG)
        Me.Controls.Add(Me.txtJP)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "F_Infomation"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "でんき予報"
        Me.ttpInfo.SetToolTip(Me, "でんき予報を、色とメッセージで表示します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "画面サイズは可変に" & _
                "なっているので、僅かなサイズでも" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "状況が確認できます。")
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtJP As System.Windows.Forms.TextBox
    Friend WithEvents txtENG As System.Windows.Forms.TextBox
    Friend WithEvents ttpInfo As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblMaximum As System.Windows.Forms.Label
    Friend WithEvents lblExpectation As System.Windows.Forms.Label
    Friend WithEvents lblUsageRate As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents LineShape1 As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents lblPeekTime As System.Windows.Forms.Label
    Friend WithEvents lblPeekKeepTime As System.Windows.Forms.Label
End Class
