''' <summary>
''' Dialog for two saved user settings: Load copies them into the checkbox and numeric control, OK
''' writes both back, saves, shows a confirmation and closes with OK, and Cancel closes without
''' writing.
''' </summary>
Public Class DL_PeekShift
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        My.Settings.電源で動作中でもバッテリチェックする = cbxPowerOFF.Checked
        ' CInt rounds the decimal control value to even, so 24.5 is stored as 24.
        My.Settings.バッテリ容量閾値 = CInt(nudLimit.Value)
        My.Settings.Save()

        Dim lobj As New F_AutoCloseMessage
        lobj.lblMessage.Text = "保存しました"
        lobj.ShowDialog(Me)
        ' A form shown with ShowDialog is not disposed on close, so it is disposed here.
        lobj.Dispose()

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DL_PeekShift_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        nudLimit.Value = My.Settings.バッテリ容量閾値
        cbxPowerOFF.Checked = My.Settings.電源で動作中でもバッテリチェックする
    End Sub

    Private Sub btnDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefault.Click
        ' This only resets the control; nothing is stored until OK is pressed.
        nudLimit.Value = 25
    End Sub
End Class
