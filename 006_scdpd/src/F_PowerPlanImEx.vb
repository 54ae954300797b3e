' A dialog for importing and exporting power plans. On load it fills the plan combo box with each
' plan's name as display text and its GUID as value, then selects the current plan. The txtFile
' text box is shared: the file picker writes an import file path into it, and the folder picker
' writes an export folder path. Import reads it as a file, and export reads it as a target folder.
' Each handler catches every exception and shows its message in a box, so failures inside
' C_PowerConfig never escape the form.
Imports GarvaNex
Imports GarvaNex.Common
Imports GarvaNex.Common.TcUserControl.ExComboBox

Public Class F_PowerPlanImEx

    '****************************************************************
    'イベントプロセス
    '****************************************************************
    'サンプルプランのインポート
    Private Sub btnSampleImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSampleImport.Click
        Try
            Dim SampleFilePath As String = ""
            ' The sample file is chosen by Windows version, and it is resolved against the
            ' process's current working directory rather than a fixed install path. If no listed
            ' version matches, SampleFilePath keeps its initial value and the existence check
            ' below decides what happens.
            If C_PowerConfig.IsWindows(C_PowerConfig.OSName.Vista) Or C_PowerConfig.IsWindows(C_PowerConfig.OSName.WinX86) Then
                SampleFilePath = IO.Path.Combine(System.Environment.CurrentDirectory, "SamplePlanXP")
            ElseIf (C_PowerConfig.IsWindows(C_PowerConfig.OSName.Seven) Or _
                 C_PowerConfig.IsWindows(C_PowerConfig.OSName.Win8) Or _
                 C_PowerConfig.IsWindows(C_PowerConfig.OSName.Win8plus) Or _
                 C_PowerConfig.IsWindows(C_PowerConfig.OSName.Win81)) Then
                SampleFilePath = IO.Path.Combine(System.Environment.CurrentDirectory, "SamplePowerSavePlan")
            End If
            ' A missing sample file takes the error-message branch instead of reaching
            ' ImportPowerPlan.
            If IO.File.Exists(SampleFilePath) Then
                C_PowerConfig.ImportPowerPlan(SampleFilePath, Me)
                Dim F_AutoClose As New F_AutoCloseMessage
                F_AutoClose.lblMessage.Text = "インポート完了"
                F_AutoClose.StartPosition = FormStartPosition.CenterParent
                F_AutoClose.ShowDialog(Me)
            Else
                MessageBox.Show("サンプルファイルが無いか壊れています。", _
                            "処理確認", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Error, _
                            MessageBoxDefaultButton.Button1)
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                            "処理確認", _
                             MessageBoxButtons.OK, _
                             MessageBoxIcon.Error, _
                             MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnFileSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileSelect.Click
        Try
            ' The dialog is configured again on every click, so the settings do not depend on the
            ' designer.
            ofdImport.AddExtension = False
            ofdImport.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            ofdImport.Multiselect = False
            ofdImport.Title = "インポートする電源プランファイルの選択"
            If ofdImport.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' txtFile is overwritten only when the user confirms with OK and the chosen name
                ' is not blank, so cancelling keeps any earlier path.
                If Not ofdImport.FileName.Trim = "" Then
                    txtFile.Text = ofdImport.FileName.Trim
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                              "処理確認", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Error, _
                               MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnFolderSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderSelect.Click
        Try
            fbdExport.Description = "電源プランのエクスポート(出力)先フォルダを選択"
            fbdExport.RootFolder = Environment.SpecialFolder.MyDocuments
            fbdExport.ShowNewFolderButton = True
            fbdExport.SelectedPath = ecmbPlanlist.SelectedText
            If fbdExport.ShowDialog(Me) = DialogResult.OK Then
                ' This overwrites an import file path that is already in txtFile, because both
                ' pickers share the box.
                txtFile.Text = fbdExport.SelectedPath.Trim
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                              "処理確認", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Error, _
                               MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Try
            ' Blank or whitespace-only input stops here, and focus returns to the box so the user
            ' can type a path.
            If txtFile.Text.Trim = "" Then
                MessageBox.Show("ファイルを指定してください。", _
                                "処理確認", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation, _
                                MessageBoxDefaultButton.Button1)
                ActiveControl = txtFile
                txtFile.Focus()
                Exit Sub
            End If
            ' The trimmed text goes through as given, and the file is not checked to exist first.
            ' Errors from the import land in the Catch below.
            C_PowerConfig.ImportPowerPlan(txtFile.Text.Trim, Me)
            Dim F_AutoClose As New F_AutoCloseMessage
            F_AutoClose.lblMessage.Text = "インポート完了"
            F_AutoClose.StartPosition = FormStartPosition.CenterParent
            F_AutoClose.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                              "処理確認", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Error, _
                               MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            ' Only emptiness is checked here. Whether the text is really a folder is left to
            ' ExportPowerPlan.
            If txtFile.Text.Trim = "" Then
                MessageBox.Show("出力先フォルダを指定してください。", _
                                "処理確認", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation, _
                                MessageBoxDefaultButton.Button1)
                ActiveControl = txtFile
                txtFile.Focus()
                Exit Sub
            End If
            ' The plan is identified by the combo's value, which is the GUID set in Load. The
            ' output name is its display text with "*" removed. For example, folder C:\Out with
            ' selected text "Balanced*" gives C:\Out\Balanced.
            C_PowerConfig.ExportPowerPlan(CStr(ecmbPlanlist.SelectedValue), IO.Path.Combine(txtFile.Text, ecmbPlanlist.SelectedText.Replace("*", "")), Me)
            Dim F_AutoClose As New F_AutoCloseMessage
            F_AutoClose.lblMessage.Text = "エクスポート完了"
            F_AutoClose.StartPosition = FormStartPosition.CenterParent
            F_AutoClose.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                              "処理確認", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Error, _
                               MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub F_PowerPlanImEx_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' Each F_PowerList entry becomes one ListData item, so the combo's value for a row is
            ' the plan's GUID.
            Dim PlanList As ArrayList = C_PowerConfig.GetPowerPlanList
            Dim ComboList As New ArrayList
            Dim Data As ListData
            For Each d As C_PowerConfig.F_PowerList In PlanList
                Data = New ListData
                Data.ItemDisplay = d.Name
                Data.ItemValue = d.GUID
                ComboList.Add(Data)
            Next
            ecmbPlanlist.ItemList = ComboList
            ' This preselects the plan whose GUID matches GetNowGUID.
            ecmbPlanlist.SelectedValue = C_PowerConfig.GetNowGUID
            ' The shield icon decides how the buttons look. If it is available, all three action
            ' buttons show the shield bitmap centered. Otherwise they fall back to short centered
            ' text captions.
            Dim bmp As Icon = C_ControlsUtil.GetShieldIcon(True)
            If Not bmp Is Nothing Then
                btnExport.Image = C_ControlsUtil.GetShieldIconsBitMap
                btnImport.Image = C_ControlsUtil.GetShieldIconsBitMap
                btnSampleImport.Image = C_ControlsUtil.GetShieldIconsBitMap
                btnExport.ImageAlign = ContentAlignment.MiddleCenter
                btnImport.ImageAlign = ContentAlignment.MiddleCenter
                btnSampleImport.ImageAlign = ContentAlignment.MiddleCenter
            Else
                btnExport.TextAlign = ContentAlignment.MiddleCenter
                btnExport.Text = "出力"
                btnImport.TextAlign = ContentAlignment.MiddleCenter
                btnImport.Text = "取込"
                btnSampleImport.TextAlign = ContentAlignment.MiddleCenter
                btnSampleImport.Text = "取込"
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, _
                             "処理確認", _
                              MessageBoxButtons.OK, _
                              MessageBoxIcon.Error, _
                              MessageBoxDefaultButton.Button1)
            ' If loading fails, the form closes instead of showing an empty or half-filled plan
            ' list.
            Me.Close()
        End Try
    End Sub


    ''' <summary>
    ''' The name does not match the control it handles: this closes the dialog from btnClose.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
