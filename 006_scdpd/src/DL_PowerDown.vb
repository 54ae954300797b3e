''' <summary>
''' Shows a modal planned-power-outage warning. The caller sets COUNTDOWN_POSITION before showing
''' it; Load then builds the label text from that value, and Shown passes the text to ComSubVoice.
''' Each button stops the voice, sets its own DialogResult (OK, Cancel or No) and closes. ExClose
''' lets other code close the dialog the same way the Close button does.
''' </summary>
Public Class DL_PowerDown
    Enum E_COUNTDOWNPOSITION
        INTIME
        PRETIME
    End Enum

    Dim msgInTime As String = "計画停電時間に入っています。" & vbCrLf
    Dim msgPreTime As String = "まもなく計画停電時間になります。" & vbCrLf
    Dim msgCommon As String = _
                "可能な限り、電源を切ってください。" & vbCrLf & _
                "バッテリー切れなどにより" & vbCrLf & _
                "突然電源が切れると" & vbCrLf & _
                "データ損失や機器の故障となる" & vbCrLf & _
                "原因になります。"

    ''' <summary>
    ''' Defaults to INTIME, the enum's first member, so an unset position shows the in-time message.
    ''' </summary>
    Private pCountdownPosition As E_COUNTDOWNPOSITION
    Public Property COUNTDOWN_POSITION() As E_COUNTDOWNPOSITION
        Get
            Return pCountdownPosition
        End Get
        Set(ByVal value As E_COUNTDOWNPOSITION)
            pCountdownPosition = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            Call ComSubVoiceStop()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Call ComSubVoiceStop()
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Close_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Close_Button.Click
        Try
            Call ComSubVoiceStop()
            Me.DialogResult = Windows.Forms.DialogResult.No
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DL_PowerDown_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The position is read only here, once, so it must be set before Show; changing it later
        ' leaves the text as it is.
        If pCountdownPosition = E_COUNTDOWNPOSITION.INTIME Then
            lblBoad.Text = msgInTime & msgCommon
        Else
            lblBoad.Text = msgPreTime & msgCommon
        End If
    End Sub

    Private Sub DL_PowerDown_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ' Runs on Shown because Load has already filled lblBoad; any error is ignored, so the
            ' dialog stays open.
            Call ComSubVoice("アラームメッセージ。" & lblBoad.Text, False)

        Catch ex As Exception

        End Try
    End Sub

    Public Sub ExClose()
        ' Reuses the Close handler, so the voice stops and DialogResult becomes No.
        Call Close_Button_Click(Me, New System.EventArgs)
    End Sub

End Class
