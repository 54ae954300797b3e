' Watches Win32 power broadcasts in the form's window procedure and calls AutoRestart when the
' system resumes automatically from suspend.
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Forms
Imports System.Deployment.Application
Imports System.Net.NetworkInformation
Imports GarvaNex.Common.TcServer
Imports GarvaNex.Common.TcLogManager
Imports GarvaNex.Common.TcForm
Imports GarvaNex.Common.TcDbCtrl
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handler runs first, so every message gets normal form processing before the
        ' power check.
        MyBase.WndProc(m)

        '自動復帰処理用
        Const WM_POWERBROADCAST As Integer = &H218       'システムの省電力状態の変化(Win32)
        Const PBT_APMQUERYSUSPEND As Integer = &H0       'サスペンドの許可を要求されます(Win32)
        Const PBT_APMRESUMEAUTOMATIC As Integer = &H12   'サスペンドから復帰するため，システムは動作を再開しています(Win32)

        ' WParam holds the power event code, compared only for WM_POWERBROADCAST messages.
        If m.Msg = WM_POWERBROADCAST And m.WParam.ToInt32 = PBT_APMQUERYSUSPEND Then

            'BS端末/PC端末起動時の自動復帰
        ElseIf m.Msg = WM_POWERBROADCAST And m.WParam.ToInt32 = PBT_APMRESUMEAUTOMATIC Then
            AutoRestart()
        End If

    End Sub

    Private WithEvents ADLaunchAppUpdate As ApplicationDeployment

End Class
