' Declares the state and controls of Form1: menu items, buttons, combo boxes, a timer and
' background workers, all declared WithEvents so the class's methods can attach to their events
' with Handles clauses. It also holds private state such as a data table, POP mail settings, power
' status values, a peek-timer mode and mouse tracking values. Because the class is Partial, every
' member here is shared with the rest of Form1. The constructor builds the controls, and Dispose
' releases the components container before the base form cleans up.
Imports System.Net.Mail
Imports GarvaNex.Common
Imports GarvaNex.Common.TcFileClass
Imports GarvaNex.Common.TcUtilClass
Imports GarvaNex.common.TcLogManager
Imports GarvaNexUserControlLib
Imports GarvaNex.Common.TcUserControl
Imports System.Diagnostics
Imports System.Deployment
Imports System.Deployment.Application
Imports System.Threading
Imports SystemCommon.Utils
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DRADETEC
Imports DRADETEC.Net
Imports DRADETEC.Net.PopClient
Imports DRADETEC.Net.BasicPopLogon
Imports System.Media
Imports TCOfficeToolLib.MailSend
Imports TCOfficeToolLib.Setting
Imports TCOfficeToolLib
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Container for designer-created components. Dispose releases it together with the form, so
    ''' anything added to it needs no separate cleanup.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents tsmActive As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSoftalkConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmPowerVisual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' BackgroundWorker DoWork handlers run on a thread-pool thread, so they must not touch
    ''' controls directly. ProgressChanged and RunWorkerCompleted are the events where UI updates
    ''' belong.
    ''' </summary>
    Friend WithEvents bwtAudit5min As System.ComponentModel.BackgroundWorker
    Friend WithEvents bwtAudit1Min As System.ComponentModel.BackgroundWorker
    Friend WithEvents bwtAuditUpdate As System.ComponentModel.BackgroundWorker
    Friend WithEvents tsmLogConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ecmbURL As GarvaNex.Common.TcUserControl.ExComboBox
    Friend WithEvents btnTodayElec As System.Windows.Forms.Button
    Friend WithEvents ecmbSysConSelect As GarvaNex.Common.TcUserControl.ExComboBox
    Friend WithEvents btnRemoteSW As System.Windows.Forms.Button
    Friend WithEvents btnPowerLinkSW As System.Windows.Forms.Button
    Friend WithEvents btnPeekShiftSW As System.Windows.Forms.Button
    Friend WithEvents btnAutoPowerSW As System.Windows.Forms.Button
    Friend WithEvents btnHyberOrStandbySW As System.Windows.Forms.Button
    Friend WithEvents btnPeekTimeLinkageSW As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler may update controls but
    ''' blocks the form while it runs.
    ''' </summary>
    Friend WithEvents tmrPeekTime As System.Windows.Forms.Timer
    Friend WithEvents tsmCorpChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCCHokuden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCCTohoku As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCCToden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCCChuden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCCKanden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCCQden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bwtSilent1sec As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblNowPowerPlan As System.Windows.Forms.Label
    Friend WithEvents cmsURLRightClick As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmURLDefaultBrowser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cbxDefBrowser As System.Windows.Forms.CheckBox
    Friend WithEvents tsmCCYonden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCorpName As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tsmCCHokuriku As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmCCEnergia As System.Windows.Forms.ToolStripMenuItem
    Private scd_dt As System.Data.DataTable
    Private mygroup As String
    Private mysubgroup As String
    Private startTime As String
    Private ctsec As Long
    Private IsAutoSave As Boolean
    Private updateRetryCount As Integer
    Private _dbcl As GarvaNex.Common.TcDbClassLite
    Private _InfomationForm As F_Infomation
    Private _PowerVisualForm As F_PowerVisual
    Private _StartOfBatteryModeTime As DateTime
    Private _PrvBatteryPercent As Integer
    Private _dfm As DL_CancelWait
    ''' <summary>
    ''' Apart from _Port, this is the only field set at its declaration, so it already exists before
    ''' InitializeComponent runs in the constructor. The other fields stay Nothing, zero or False
    ''' until something assigns them.
    ''' </summary>
    Private _dlpd As New DL_PowerDown()
    Private _NextUpdateTime As DateTime
    Private _Log As GarvaNex.common.TcLogManager.TcLogManager
    Private _PowerRank As POWRANK
    Private _pi As C_PowerInfo
    Private actionMode As E_ACTIONMODE
    Private actionMode1 As E_ACTIONMODE
    Private actionMode5 As E_ACTIONMODE
    Private ps As System.Windows.Forms.PowerStatus
    Private _PopClient As DRADETEC.Net.PopClient
    Private _bp As DRADETEC.Net.BasicPopLogon
    Private _Acount As String
    Private _Password As String
    Private _PopServerAddress As String
    ''' <summary>
    ''' 110 is the standard POP3 port, used unless another value is assigned.
    ''' </summary>
    Private _Port As Integer = 110
    Private _lvMail As System.Windows.Forms.ListView
    Private _Interval As Integer
    Private _hostname As String
    ''' <summary>
    ''' In VB an upper bound of 2 gives three slots, indices 0 through 2, and each starts as
    ''' Nothing.
    ''' </summary>
    Private _allowMail(2) As String
    Private _PeekTimerMode As TIMER_MODE
    Private _PeekTimerInterval As Long
    Private _MouseX As Integer
    Private _MouseY As Integer
    Private _mouseStatus As MOUSE_STATUS

    ''' <summary>
    ''' InitializeComponent must run before anything else touches a control, because until it runs
    ''' every WithEvents field is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' This attribute makes the debugger step over the method instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block means the base form is disposed even if releasing the components
        ' container throws.
        Try
            ' disposing is False on the finalizer path, where managed objects must not be touched,
            ' so the container is released only on an explicit Dispose. The Nothing check covers a
            ' form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
