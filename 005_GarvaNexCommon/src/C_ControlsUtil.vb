' Three unrelated shared helpers for Windows Forms code, with no state shared between them.
' GetShieldIcon asks shell32 for the stock shield icon and returns a managed copy, so the native
' handle can be released. GetShieldIconsBitMap builds a 16×16 bitmap from the framework's shield
' icon. Both icon helpers return Nothing when the platform is not Win32NT or its major version is
' below 6. FindControlByFieldName uses reflection to read a form's own property or field by name,
' and yields Nothing when that fails.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Reflection
''' <summary>
''' UACシールドイメージを取得するクラス
''' </summary>
''' <remarks>
''' GetShieldIcon メソッドはOSがVista以降であれば、UACシールドイメージ
''' （標準は32×32ドット）を返します。
''' </remarks>
Public Class C_ControlsUtil

    ''' <summary>
    ''' Sequential Unicode layout mirrors the native structure, and szPath is an inline buffer of
    ''' MAX_PATH characters, so Marshal.SizeOf counts those characters in cbSize.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Private Structure SHSTOCKICONINFO
        Public cbSize As UInteger
        Public hIcon As System.IntPtr
        Public iSysIconIndex As Integer
        Public iIcon As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> _
        Public szPath As String
    End Structure

    Private Declare Function SHGetStockIconInfo _
        Lib "shell32.dll" (ByVal siid As UInteger, _
                           ByVal uFlags As UInteger, _
                           ByRef sii As SHSTOCKICONINFO) As Integer

    Private Declare Function DestroyIcon _
        Lib "user32.dll" (ByVal hIcon As System.IntPtr) As Boolean

    Private Const MAX_PATH As Integer = 260
    Private Const SIID_SHIELD As UInteger = 77
    ''' <summary>
    ''' SHGSI_ICON requests an icon handle in hIcon; it is ORed with either the large flag (0) or
    ''' the small flag (1).
    ''' </summary>
    Private Const SHGSI_ICON As UInteger = &H100
    Private Const SHGSI_LARGEICON As UInteger = &H0
    Private Const SHGSI_SMALLICON As UInteger = &H1

    ''' <summary>
    ''' UACシールドアイコンを返す
    ''' </summary>
    ''' <param name="smallSize">TRUEの場合、16×16</param>
    ''' <returns>32×32のシールドイメージ</returns>
    ''' <remarks></remarks>
    Public Shared Function GetShieldIcon(ByVal smallSize As Boolean) As Icon
        ' シールドイメージ（32×32）を取得する
        Dim res As Integer
        'OSがVistaであるかを調べる
        If Environment.OSVersion.Platform <> PlatformID.Win32NT _
        OrElse Environment.OSVersion.Version.Major < 6 Then
            'UACがない
            Return Nothing
        End If
        Dim sii As New SHSTOCKICONINFO
        ' cbSize must be filled in before the call, because the API reads it to check which
        ' structure layout it was given.
        sii.cbSize = CUInt(Marshal.SizeOf(GetType(SHSTOCKICONINFO)))

        'コントロールはUnicodeであるためSHGSI_ICONを指定
        res = SHGetStockIconInfo(SIID_SHIELD, _
                                 SHGSI_ICON Or UInteger.Parse(IIf(smallSize, SHGSI_SMALLICON, SHGSI_LARGEICON)), _
                                 sii)
        ' A non-zero HRESULT becomes a managed exception, so this method throws on API failure
        ' instead of returning Nothing.
        If res <> 0 Then
            Marshal.ThrowExceptionForHR(res)
        End If
        'Icon取得
        Dim ico As Icon
        ' The icon made from the handle does not own it, so it is cloned into an independent icon
        ' before the native handle is destroyed.
        Using tmp As Icon = Icon.FromHandle(sii.hIcon)
            ico = CType(tmp.Clone(), Icon)
        End Using
        ' The shell hands the icon handle to the caller, so it is freed here; the clone stays
        ' usable after this.
        DestroyIcon(sii.hIcon)
        Return ico
    End Function

    ''' <summary>
    ''' シールド16*16イメージを取得する
    ''' </summary>
    ''' <returns>BitMapクラス</returns>
    ''' <remarks></remarks>
    Public Shared Function GetShieldIconsBitMap() As Bitmap
        Try
            'OSがVistaであるかを調べる
            If Environment.OSVersion.Platform <> PlatformID.Win32NT _
            OrElse Environment.OSVersion.Version.Major < 6 Then
                'UACがない
                Return Nothing
            End If
            ' Any exception raised while building the bitmap is caught below and also yields
            ' Nothing.
            Return (New Icon(SystemIcons.Shield, New Size(16, 16))).ToBitmap

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Controlクラス内フィールド名をもとに、コントロールのインスタンスを取得する
    ''' </summary>
    ''' <param name="frm">検索するフォーム</param>
    ''' <param name="name">フィールド名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FindControlByFieldName(ByVal frm As Form, ByVal name As String) As Object
        Try
            Dim ty As Type = frm.GetType()
            ' DeclaredOnly limits the search to members declared on the form's runtime type, not
            ' on Form or other base classes; a property is tried before a field of the same name.
            Dim pty As PropertyInfo = ty.GetProperty(name, BindingFlags.Instance Or _
                                                           BindingFlags.NonPublic Or _
                                                           BindingFlags.Public Or BindingFlags.DeclaredOnly)
            If pty IsNot Nothing Then
                Return pty.GetValue(frm, Nothing)
            End If
            Dim fi As FieldInfo = ty.GetField(name, BindingFlags.DeclaredOnly Or _
                                                    BindingFlags.Instance Or _
                                                    BindingFlags.NonPublic Or BindingFlags.Public)
            ' Nothing here, or from any reflection error below, cannot be told apart from a member
            ' whose value is Nothing.
            If fi Is Nothing Then
                Return Nothing
            End If
            Return fi.GetValue(frm)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
