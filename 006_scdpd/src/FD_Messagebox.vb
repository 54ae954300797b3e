''' <summary>
''' Dialog form that returns OK or Cancel from its buttons, and closes itself three seconds after
''' loading if neither is pressed.
''' </summary>
Public Class FD_Messagebox

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub tmAutoClose_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmAutoClose.Tick
        ' Stopping first makes the timer fire only once.
        tmAutoClose.Stop()
        Me.Close()
    End Sub

    Private Sub FD_Messagebox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The interval is in milliseconds, so 3000 gives three seconds.
        tmAutoClose.Interval = 3000
        tmAutoClose.Start()
    End Sub
End Class
