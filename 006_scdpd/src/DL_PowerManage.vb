' A dialog that edits the power-plan settings kept in My.Settings: the default plan, a plan for
' peak time, and a plan with an idle time for when the mouse is not used. Load sets the checkbox
' and panel from the settings, then GetPowerPlanList fills three combos from
' C_PowerConfig.GetPowerPlanList. GetDefaultPowerPlan then matches the stored default against the
' active plan before the other combos pick their saved values. OK writes the choices back and may
' switch the active plan, and Delete checks the settings that point at a plan before removing it.
' The _pi object is read only by GetDefaultPowerPlan, so it must be set before Load runs.
Imports GarvaNex.Common
Public Class DL_PowerManage
    ''' <summary>
    ''' 2015/06/16: PowerInfo.vbでプロパティ化するための文書
    ''' </summary>
    Private _pi As C_PowerInfo

    ''' <summary>
    ''' Supplies the object whose IsNowPeekTime GetDefaultPowerPlan calls; assign it before showing
    ''' the form, because Load reaches GetDefaultPowerPlan through GetPowerPlanList.
    ''' </summary>
    Public Property PowerInfo() As C_PowerInfo
        Get
            Return _pi
        End Get
        Set(ByVal value As C_PowerInfo)
            _pi = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            '2015/08/25:デフォルト設定選択されたプランが、現在のデフォルトプランとは違っている場合、変更可能であれば、変更する
            If CType(ecmbDefaultScheme.SelectedValue, String) <> My.Settings.デフォルト電源プランGUID Then
                '2015/08/29：電源プランGUIDとデフォルト電源プランGUID値が更新されてるから、もし動作中のプランがデフォルトになる場合に
                '            無事に戻れない。今回だけ電源プランGUIDと現在の電源プランがおなじであれば、これからデフォルトにするの以外を
                '            GUIDの値が違っていれば、チェンジルーチン実行する
                If My.Settings.電源プランGUID <> C_PowerConfig.GetNowGUID Then
                    ' This runs before 電源プランGUID is overwritten below, so the test uses the
                    ' previously saved peak plan. Example: saved peak plan A, active plan B, new
                    ' default C switches to C; if A is active, no switch happens.
                    C_PowerConfig.ChangePowerPlan(CType(ecmbDefaultScheme.SelectedValue, String))
                End If
                ' Stored only after the switch attempt; if ChangePowerPlan throws, the catch
                ' reloads the settings and the old default remains.
                My.Settings.デフォルト電源プランGUID = CType(ecmbDefaultScheme.SelectedValue, String)
            End If
            If cbxPSLPM.Checked = True Then
                My.Settings.ピークタイム用電源プランで動作する = True
                ' Turning on peak-time plans clears 電源で動作中でもバッテリチェックする, the same trade the
                ' confirmation in cbxPSLPM_CheckedChanged asks about.
                My.Settings.電源プランGUID = CType(ecmbPeekTimeScheme.SelectedValue, String)
                '2015/08/22:電源動作中でもバッテリチェックをするを0にする。
                My.Settings.電源で動作中でもバッテリチェックする = False
            Else
                My.Settings.ピークタイム用電源プランで動作する = False
                ' An empty GUID means no peak plan; Load shows the checkbox unchecked whenever
                ' this GUID is empty, even if the flag is True.
                My.Settings.電源プランGUID = ""
            End If
            ' A value of zero turns the idle plan off and clears both settings. Example:
            ' nudSilentTM at 5 stores the ecmbSilentPlan GUID and 5.
            If nudSilentTM.Value > 0 Then
                My.Settings.無操作電源プランGUID = CType(ecmbSilentPlan.SelectedValue, String)
                My.Settings.マウス無操作時間 = Convert.ToInt32(nudSilentTM.Value)
            Else
                My.Settings.無操作電源プランGUID = ""
                My.Settings.マウス無操作時間 = 0
            End If
            ' Save comes only after every field is assigned, so an exception in an earlier step
            ' lets Reload discard those assignments instead of saving them.
            My.Settings.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ' Reload brings back the persisted values, and the dialog stays open so the user can
            ' retry.
            My.Settings.Reload()
            MessageBox.Show(ex.Message, "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DL_PowerManage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Both the flag and a non-empty GUID are required before the peak-time controls are
            ' enabled.
            If My.Settings.ピークタイム用電源プランで動作する = True And My.Settings.電源プランGUID <> "" Then
                ' Setting Checked can raise cbxPSLPM_CheckedChanged, which may show its question
                ' during Load.
                cbxPSLPM.Checked = True
                pnlPSLPM.Enabled = True
            Else
                cbxPSLPM.Checked = False
                pnlPSLPM.Enabled = False
            End If
            ' Lists are filled after the checkbox so the panel state is set before the combos get
            ' their selections.
            GetPowerPlanList()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPlanEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlanEdit.Click
        Try
            ' The combos are not reloaded here; btnRenewList_Click re-reads the plans after
            ' editing.
            C_PowerConfig.OpenPowerPlanInControl()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cbxPSLPM_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPSLPM.CheckedChanged
        If cbxPSLPM.Checked = True Then
            If My.Settings.電源で動作中でもバッテリチェックする Then
                Dim msg As String = String.Concat("ピークシフトシャットダウン、適用中です。", Environment.NewLine, "ピークタイム連動、電源プラン動作に切り替えますか？")
                If MessageBox.Show(msg, "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    ' Setting Checked to False re-enters this handler, which disables the panel at
                    ' the end; the next line does the same directly before leaving.
                    cbxPSLPM.Checked = False
                    '2015/08/30:No返事済
                    pnlPSLPM.Enabled = cbxPSLPM.Checked
                    Exit Sub
                End If
            End If

        End If
        pnlPSLPM.Enabled = cbxPSLPM.Checked
    End Sub

    Private Sub lnkMSPlan_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMSPlan.LinkClicked
        Try
            Dim fb As New F_Brows()
            fb.URL = MSPOWERPLANURL
            Dim pt As Point
            ' Places the browser form beside the dialog's right edge with the tops aligned.
            ' Example: dialog at X=100 and width 400 gives X=500.
            pt.X = Me.Location.X + Me.Width
            pt.Y = Me.Location.Y
            fb.Location = pt
            fb.Show(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRenewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRenewList.Click
        GetPowerPlanList()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim msg As String = ""
            ' The plan tested in every check is the one selected in ecmbDefaultScheme. The current
            ' default can never be deleted.
            If My.Settings.デフォルト電源プランGUID = CType(ecmbDefaultScheme.SelectedValue, String) Then
                msg = "デフォルト適用中の電源プランです。" & Environment.NewLine & "他のプランに変更後に削除してください。"
                MessageBox.Show(msg, "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
            If My.Settings.電源プランGUID = CType(ecmbDefaultScheme.SelectedValue, String) Then
                msg = "ピークタイム用に選択中の電源プランです。" & Environment.NewLine & "削除しますか？" & Environment.NewLine & "(「はい」で、ピークタイム連動設定は、即強制解除になります)"
                If MessageBox.Show(msg, "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    ' The peak-time link is cleared and saved at once, before the final delete
                    ' prompt, so answering No there keeps it cleared.
                    My.Settings.ピークタイム用電源プランで動作する = False
                    My.Settings.電源プランGUID = ""
                    My.Settings.Save()
                    Dim F As New F_AutoCloseMessage
                    F.lblMessage.Text = "設定解除完了"
                    F.StartPosition = FormStartPosition.CenterParent
                    F.ShowDialog(Me)
                End If
            End If
            If My.Settings.無操作電源プランGUID = CType(ecmbDefaultScheme.SelectedValue, String) Then
                msg = "無操作時用に選択中の電源プランです。" & Environment.NewLine & "削除しますか？" & Environment.NewLine & "(「はい」で、無操作時設定は、即強制解除になります)"
                If MessageBox.Show(msg, "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    ' Like the peak-time case, the idle settings are saved as cleared before the
                    ' final confirmation.
                    My.Settings.マウス無操作時間 = 0
                    My.Settings.無操作電源プランGUID = ""
                    My.Settings.Save()
                    Dim F As New F_AutoCloseMessage
                    F.lblMessage.Text = "設定解除完了"
                    F.StartPosition = FormStartPosition.CenterParent
                    F.ShowDialog(Me)
                End If
            End If
            msg = "このプランをPCから削除しますか？" & Environment.NewLine & _
                  "【" & ecmbDefaultScheme.Text & "】"
            If MessageBox.Show(msg, "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            C_PowerConfig.DeletePowerPlan(CType(ecmbDefaultScheme.SelectedValue, String))
            Dim f1 As New F_AutoCloseMessage()
            f1.StartPosition = FormStartPosition.CenterParent
            f1.lblMessage.Text = "削除しました"
            f1.ShowDialog(Me)
            ' Reloads the combos so the removed plan disappears, and GetDefaultPowerPlan selects
            ' the default again.
            GetPowerPlanList()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' If no default is stored, it adopts the active plan and saves it; otherwise it may offer to
    ''' make the active plan the default.
    ''' </summary>
    Private Sub GetDefaultPowerPlan()
        Try
            Dim NowGUID As String = C_PowerConfig.GetNowGUID
            If My.Settings.デフォルト電源プランGUID <> "" Then
                If NowGUID <> My.Settings.デフォルト電源プランGUID Then
                    '2015/08/29: もし動作中のプランの値とデフォルト電源プランGUIDの値が違う場合に
                    '            電源プランGUID値が同じで、ピークタイム連動中（デフォルト、ピークタイム動作中も含む）
                    If Not (NowGUID = My.Settings.電源プランGUID And _pi.IsNowPeekTime(M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)) = True) Then
                        ' The prompt is skipped while the peak plan is active during peak time,
                        ' because the difference is expected then. Example: default A, peak B,
                        ' active B at peak gives no prompt; active C gives the prompt.
                        If Windows.Forms.MessageBox.Show("現在適用中の電源プランを、ピークタイムからの復帰時の電源プランとしますか？", "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            My.Settings.デフォルト電源プランGUID = NowGUID
                            My.Settings.Save()
                        End If
                    End If
                End If
                ' The combo follows the stored default whichever answer was given.
                ecmbDefaultScheme.SelectedValue = My.Settings.デフォルト電源プランGUID
            Else
                ecmbDefaultScheme.SelectedValue = NowGUID
                My.Settings.デフォルト電源プランGUID = NowGUID
                My.Settings.Save()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GetPowerPlanList()
        Try
            ' Each combo gets its own ArrayList, though all three hold the same ListData
            ' instances.
            Dim IDL As New ArrayList
            Dim PPL As ArrayList = New ArrayList
            Dim SPL As ArrayList = New ArrayList
            Dim L As ArrayList = C_PowerConfig.GetPowerPlanList
            Dim P As C_PowerConfig.F_PowerList
            For Each P In L
                Dim ed As New ExComboBox.ListData
                ed.ItemDisplay = P.Name
                ed.ItemValue = P.GUID
                SPL.Add(ed)
                PPL.Add(ed)
                IDL.Add(ed)
            Next
            ecmbDefaultScheme.ItemList = PPL
            ecmbPeekTimeScheme.ItemList = SPL
            ecmbSilentPlan.ItemList = IDL
            ' Runs after the ItemList assignments so SelectedValue can find the GUID; the peak and
            ' idle combos below fall back to the default it sets.
            GetDefaultPowerPlan()
            If My.Settings.電源プランGUID <> "" Then
                ecmbPeekTimeScheme.SelectedValue = My.Settings.電源プランGUID
            Else
                ecmbPeekTimeScheme.SelectedValue = My.Settings.デフォルト電源プランGUID
            End If
            If My.Settings.無操作電源プランGUID <> "" Then
                ecmbSilentPlan.SelectedValue = My.Settings.無操作電源プランGUID
            Else
                ecmbSilentPlan.SelectedValue = My.Settings.デフォルト電源プランGUID
            End If
            nudSilentTM.Value = My.Settings.マウス無操作時間
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnImExPort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImExPort.Click
        Dim D As New F_PowerPlanImEx()
        D.StartPosition = FormStartPosition.CenterParent
        D.ShowDialog(Me)
        ' Re-reads the plans after the import/export dialog closes, since plans may have been
        ' added or removed.
        GetPowerPlanList()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Gives the same result as Cancel: DialogResult becomes Cancel and the form closes.
        cancel_button_Click(sender, e)
    End Sub

    
End Class
