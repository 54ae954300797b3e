Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

#Region "My.Settings 自動保存機能"
#If _MyType = "WindowsForms" Then
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property my都県() As String
            Get
                Return CType(Me("my都県"), String)
            End Get
            Set(ByVal value As String)
                Me("my都県") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property my市区郡() As String
            Get
                Return CType(Me("my市区郡"), String)
            End Get
            Set(ByVal value As String)
                Me("my市区郡") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Z")> _
        Public Property my大字通称() As String
            Get
                Return CType(Me("my大字通称"), String)
            End Get
            Set(ByVal value As String)
                Me("my大字通称") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property my字丁目() As String
            Get
                Return CType(Me("my字丁目"), String)
            End Get
            Set(ByVal value As String)
                Me("my字丁目") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property myグループ() As String
            Get
                Return CType(Me("myグループ"), String)
            End Get
            Set(ByVal value As String)
                Me("myグループ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property myサブグループ() As String
            Get
                Return CType(Me("myサブグループ"), String)
            End Get
            Set(ByVal value As String)
                Me("myサブグループ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property 自動電源OFF() As Boolean
            Get
                Return CType(Me("自動電源OFF"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("自動電源OFF") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property IsAutoUpdate() As Boolean
            Get
                Return CType(Me("IsAutoUpdate"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsAutoUpdate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("488")> _
        Public Property メイン画面高さ() As Integer
            Get
                Return CType(Me("メイン画面高さ"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("メイン画面高さ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property 既定のブラウザを使用する() As Boolean
            Get
                Return CType(Me("既定のブラウザを使用する"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("既定のブラウザを使用する") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property でんき予報対象電力会社ID() As Integer
            Get
                Return CType(Me("でんき予報対象電力会社ID"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("でんき予報対象電力会社ID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property シャットダウンをスタンバイモードにする() As Boolean
            Get
                Return CType(Me("シャットダウンをスタンバイモードにする"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("シャットダウンをスタンバイモードにする") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property IsPowerSync() As Boolean
            Get
                Return CType(Me("IsPowerSync"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsPowerSync") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("90")> _
        Public Property 需給連動電源OFF閾値() As Decimal
            Get
                Return CType(Me("需給連動電源OFF閾値"), Decimal)
            End Get
            Set(ByVal value As Decimal)
                Me("需給連動電源OFF閾値") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL() As String
            Get
                Return CType(Me("電力需給状況ファイルURL"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_東北電() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_東北電"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_東北電") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_関西() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_関西"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_関西") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_九州() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_九州"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_九州") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_中部() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_中部"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_中部") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_北海道() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_北海道"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_北海道") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_中国() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_中国"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_中国") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_四国() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_四国"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_四国") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電力需給状況ファイルURL_北陸() As String
            Get
                Return CType(Me("電力需給状況ファイルURL_北陸"), String)
            End Get
            Set(ByVal value As String)
                Me("電力需給状況ファイルURL_北陸") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property 電源で動作中でもバッテリチェックする() As Boolean
            Get
                Return CType(Me("電源で動作中でもバッテリチェックする"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("電源で動作中でもバッテリチェックする") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("25")> _
        Public Property バッテリ容量閾値() As Integer
            Get
                Return CType(Me("バッテリ容量閾値"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("バッテリ容量閾値") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ピークタイム用電源プランで動作する() As Boolean
            Get
                Return CType(Me("ピークタイム用電源プランで動作する"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ピークタイム用電源プランで動作する") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 電源プランGUID() As String
            Get
                Return CType(Me("電源プランGUID"), String)
            End Get
            Set(ByVal value As String)
                Me("電源プランGUID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property デフォルト電源プランGUID() As String
            Get
                Return CType(Me("デフォルト電源プランGUID"), String)
            End Get
            Set(ByVal value As String)
                Me("デフォルト電源プランGUID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 無操作電源プランGUID() As String
            Get
                Return CType(Me("無操作電源プランGUID"), String)
            End Get
            Set(ByVal value As String)
                Me("無操作電源プランGUID") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property マウス無操作時間() As Integer
            Get
                Return CType(Me("マウス無操作時間"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("マウス無操作時間") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property IsRemoteControl() As Boolean
            Get
                Return CType(Me("IsRemoteControl"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsRemoteControl") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 受信メールサーバ() As String
            Get
                Return CType(Me("受信メールサーバ"), String)
            End Get
            Set(ByVal value As String)
                Me("受信メールサーバ") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("110")> _
        Public Property 受信ポート番号() As Integer
            Get
                Return CType(Me("受信ポート番号"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("受信ポート番号") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 受信アカウント() As String
            Get
                Return CType(Me("受信アカウント"), String)
            End Get
            Set(ByVal value As String)
                Me("受信アカウント") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 受信メールサーバパスワード() As String
            Get
                Return CType(Me("受信メールサーバパスワード"), String)
            End Get
            Set(ByVal value As String)
                Me("受信メールサーバパスワード") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property パスワード暗号化() As Boolean
            Get
                Return CType(Me("パスワード暗号化"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("パスワード暗号化") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ホスト識別名() As String
            Get
                Return CType(Me("ホスト識別名"), String)
            End Get
            Set(ByVal value As String)
                Me("ホスト識別名") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("60")> _
        Public Property メール問合間隔() As Integer
            Get
                Return CType(Me("メール問合間隔"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("メール問合間隔") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 送信元許可メールアドレス1() As String
            Get
                Return CType(Me("送信元許可メールアドレス1"), String)
            End Get
            Set(ByVal value As String)
                Me("送信元許可メールアドレス1") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 送信元許可メールアドレス2() As String
            Get
                Return CType(Me("送信元許可メールアドレス2"), String)
            End Get
            Set(ByVal value As String)
                Me("送信元許可メールアドレス2") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property 送信元許可メールアドレス3() As String
            Get
                Return CType(Me("送信元許可メールアドレス3"), String)
            End Get
            Set(ByVal value As String)
                Me("送信元許可メールアドレス3") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ログを収集する() As Boolean
            Get
                Return CType(Me("ログを収集する"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ログを収集する") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property IsShowReadMe() As Boolean
            Get
                Return CType(Me("IsShowReadMe"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("IsShowReadMe") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property ST_音声出力する() As Boolean
            Get
                Return CType(Me("ST_音声出力する"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("ST_音声出力する") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property SofTalkを使う() As Boolean
            Get
                Return CType(Me("SofTalkを使う"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("SofTalkを使う") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ST_プログラムパス() As String
            Get
                Return CType(Me("ST_プログラムパス"), String)
            End Get
            Set(ByVal value As String)
                Me("ST_プログラムパス") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("")> _
        Public Property ST_オプション() As String
            Get
                Return CType(Me("ST_オプション"), String)
            End Get
            Set(ByVal value As String)
                Me("ST_オプション") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property VOP_音速() As Integer
            Get
                Return CType(Me("VOP_音速"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("VOP_音速") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("100")> _
        Public Property VOP_音量() As Integer
            Get
                Return CType(Me("VOP_音量"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("VOP_音量") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PowerVisual_SizeMode() As Integer
            Get
                Return CType(Me("PowerVisual_SizeMode"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PowerVisual_SizeMode") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property PowerVisual_IsTrans() As Boolean
            Get
                Return CType(Me("PowerVisual_IsTrans"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("PowerVisual_IsTrans") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property PowerVisual_Interval() As Integer
            Get
                Return CType(Me("PowerVisual_Interval"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PowerVisual_Interval") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property PowerVisual_IsAuto() As Boolean
            Get
                Return CType(Me("PowerVisual_IsAuto"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("PowerVisual_IsAuto") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PowerVisualLocation_X() As Integer
            Get
                Return CType(Me("PowerVisualLocation_X"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PowerVisualLocation_X") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property PowerVisualLocation_Y() As Integer
            Get
                Return CType(Me("PowerVisualLocation_Y"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("PowerVisualLocation_Y") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As Global.scdpd.My.MySettings
            Get
                Return Global.scdpd.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
