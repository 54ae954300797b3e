''' <summary>
''' シャットダウンの、カウントダウン抑止の制御
''' </summary>
''' <remarks></remarks>
Public Class DL_CancelWait
    ''' <summary>
    ''' Set from the label when either button closes the dialog, so CountValue gives the seconds
    ''' shown at exit. When the countdown expires, OK_Button_Click runs before the label is
    ''' rewritten, so the label still reads "01" and CountValue returns 1.
    ''' </summary>
    Private _LastCount As Integer '＊直近のカウント値

    ''' <summary>
    ''' 終了時の、カウント値参照
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property CountValue() As Integer
        Get
            CountValue = _LastCount
        End Get
    End Property
    ''' <summary>
    ''' Passed as the second argument of ComSubVoice in both spoken announcements.
    ''' </summary>
    Private _IsWait As Boolean
    Public Property IsWaitForExit() As Boolean
        Get
            IsWaitForExit = _IsWait
        End Get
        Set(ByVal value As Boolean)
            _IsWait = value
        End Set
    End Property
    Private _Cause As String
    Public Property Cause() As String '＊シャットダウン理由
        Get
            Cause = _Cause
        End Get
        Set(ByVal value As String)
            _Cause = value
        End Set
    End Property

    ''' <summary>
    ''' Zero leaves the remaining-time phrase out of the Shown announcement.
    ''' </summary>
    Private _RemainTime As Integer
    Public Property RemainTime() As Integer '＊稼働時間限界
        Get
            RemainTime = _RemainTime
        End Get
        Set(ByVal value As Integer)
            _RemainTime = value
        End Set
    End Property


    ''' <summary>
    ''' Differs from Cancel only in DialogResult. Stopping the timer first keeps further ticks from
    ''' firing while the form closes.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        tmrCount.Stop()
        _LastCount = CInt(lblCount.Text)
        ComSubVoiceStop()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        tmrCount.Stop()
        _LastCount = CInt(lblCount.Text)
        ComSubVoiceStop()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds the cause in parentheses to the title and starts a countdown from 60, one tick per
    ''' second.
    ''' </summary>
    Private Sub DL_CancelWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = Me.Text & "(" & _Cause & ")"
            lblCount.Text = "60"
            tmrCount.Interval = 1000
            tmrCount.Start()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tmrCount_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCount.Tick
        Try
            Dim iValue As Integer = CInt(lblCount.Text)

            iValue = iValue - 1
            ' Starting from "60", this branch is reached on the 60th tick.
            If iValue = 0 Then
                tmrCount.Stop()
                OK_Button_Click(sender, e)
            ElseIf iValue = 10 Then
                ' Speaks the warning once, when ten seconds remain.
                Call ComSubVoice("間もなく、シャットダウン", _IsWait)
            End If
            ' The "00" format keeps two digits, so 9 shows as "09", which CInt still reads back as
            ' 9 on the next tick.
            lblCount.Text = iValue.ToString("00")

            ' Swaps between two images on each tick, using one for even counts and the other for
            ' odd counts.
            If iValue Mod 2 = 0 Then
                lblMessage.Image = My.Resources.ecalic023_046
            Else
                lblMessage.Image = My.Resources.ecalic023_037
            End If

        Catch ex As Exception
        End Try
    End Sub

    '＊音声案内 2011/06/22_____________________________________
    Private Sub DL_CancelWait_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Dim sGuide As String = "アラームメッセージ。" & _Cause & "を確認。シャットダウンまでの、カウントダウン開始。"
            ' For example, a RemainTime of 15 adds a phrase giving about 15 minutes until the
            ' operating-time limit.
            If _RemainTime <> 0 Then
                sGuide = sGuide & "稼働時間限界まで、約" & _RemainTime.ToString & "分"
            End If
            Call ComSubVoice(sGuide, _IsWait)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub lblCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCount.Click

    End Sub
End Class
