<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class DL_Readme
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DL_Readme))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.txtReadme = New System.Windows.Forms.TextBox
        Me.cbxIsNextRead = New System.Windows.Forms.CheckBox
        Me.lblQuestion = New System.Windows.Forms.Label
        Me.llblSuportURL = New System.Windows.Forms.LinkLabel
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(399, 334)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 27)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 21)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "はい"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 21)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "いいえ"
        '
        'txtReadme
        '
        Me.txtReadme.BackColor = System.Drawing.Color.White
        Me.txtReadme.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReadme.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtReadme.Font = New System.Drawing.Font("ＭＳ 明朝", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtReadme.Location = New System.Drawing.Point(0, 0)
        Me.txtReadme.Multiline = True
        Me.txtReadme.Name = "txtReadme"
        Me.txtReadme.ReadOnly = True
        Me.txtReadme.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtReadme.Size = New System.Drawing.Size(557, 306)
        Me.txtReadme.TabIndex = 1
        Me.txtReadme.WordWrap = False
        '
        'cbxIsNextRead
        '
        Me.cbxIsNextRead.AutoSize = True
        Me.cbxIsNextRead.Location = New System.Drawing.Point(399, 312)
        Me.cbxIsNextRead.Name = "cbxIsNextRead"
        Me.cbxIsNextRead.Size = New System.Drawing.Size(145, 16)
        Me.cbxIsNextRead.TabIndex = 2
        Me.cbxIsNextRead.Text = "次回起動時にも表示する"
        Me.cbxIsNextRead.UseVisualStyleBackColor = True
        '
        'lblQuestion
        '
        Me.lblQuestion.AutoSize = True
        Me.lblQuestion.Location = New System.Drawing.Point(237, 341)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(156, 12)
        Me.lblQuestion.TabIndex = 3
        Me.lblQuestion.Text = "免責事項に同意して使用します"
        '
        'llblSuportURL
        '
        Me.llblSuportURL.AutoSize = True
        Me.llblSuportURL.Location = New System.Drawing.Point(2, 316)
        Me.llblSuportURL.Name = "llblSuportURL"
        Me.llblSuportURL.Size = New System.Drawing.Size(211, 12)
        Me.llblSuportURL.TabIndex = 4
        Me.llblSuportURL.TabStop = True
        Me.llblSuportURL.Text = "緊急_計画停電・節電対策　サポートページ"
        '
        'DL_Readme
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(557, 372)
        Me.Controls.Add(Me.llblSuportURL)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.cbxIsNextRead)
        Me.Controls.Add(Me.txtReadme)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(563, 399)
        Me.MinimizeBox = False
        Me.Name = "DL_Readme"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Readme"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtReadme As System.Windows.Forms.TextBox
    Friend WithEvents cbxIsNextRead As System.Windows.Forms.CheckBox
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents llblSuportURL As System.Windows.Forms.LinkLabel

End Class
