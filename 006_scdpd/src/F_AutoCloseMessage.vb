''' <summary>
''' 簡易メッセージ表示
''' </summary>
''' <remarks></remarks>
Public Class F_AutoCloseMessage
    ''' <summary>
    ''' Closes itself two seconds after loading. The tick stops the timer first, so Close runs only
    ''' once.
    ''' </summary>
    Private Sub F_AutoCloseMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tmSleep.Interval = 2000
        tmSleep.Start()
    End Sub
    Private Sub tmSleep_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmSleep.Tick
        tmSleep.Stop()

        Me.Close()
    End Sub
End Class
