Public Class DL_Readme

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Declining forces the dialog to show again at next start, whatever the box says;
        ' FormClosing then stores this.
        Me.cbxIsNextRead.Checked = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DL_Readme_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the title-bar close button, so the checkbox state is
        ' always stored; a decline stores True (Mono closes on the button's DialogResult before its Click).
        My.Settings.IsShowReadMe = Me.cbxIsNextRead.Checked OrElse Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DL_Readme_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.MaximumSize = Me.Size
    End Sub

    Private Sub llblSuportURL_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblSuportURL.LinkClicked

        System.Diagnostics.Process.Start("http://support.example/index.cgi?LaBo%2fKeikakuTeiden")

    End Sub
End Class
