Imports Microsoft.Win32
''' <summary>
''' レジストリからアプリケーションとアプリケーションEXEファイルのパスを取得するクラス
''' </summary>
''' <remarks></remarks>
Public Class C_AplList
    Private _wkRegKey As RegistryKey                                        'レジストリキー保持用
    Private _wkKeyName As String                                            '検査対象キー
    Private _strKeyNames() As String                                        'レジストリキー一覧
    Private _strAplNames() As String                                        'アプリケーション一覧
    Private _strExeFullPath() As String                                     'アプリケーションEXEファイルのパス一覧
    ''' <summary>
    ''' レジストリキー
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SUBKEYNAMES() As String()
        Get
            Return _strKeyNames
        End Get
    End Property
    ''' <summary>
    ''' アプリケーション名一覧
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property APLNAMES() As String()
        Get
            Return _strAplNames
        End Get
    End Property

    ''' <summary>
    ''' EXE名一覧
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property EXENAMES() As String()
        Get
            Return _strExeFullPath
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Opened read-only under HKEY_LOCAL_MACHINE. The constructor assumes this key exists:
        ' if it cannot be opened, OpenSubKey returns Nothing and the next line throws.
        _wkKeyName = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
        _wkRegKey = Registry.LocalMachine.OpenSubKey(_wkKeyName, False)
        ' Each subkey name is one uninstall entry.
        _strKeyNames = _wkRegKey.GetSubKeyNames()                                       'レジストリキー名一覧を取得
        ' These are the DisplayName values read from inside each subkey, in the same order as
        ' the subkey names.
        ReDim _strAplNames(_strKeyNames.Length - 1)                                     'アプリケーション名一覧を取得
        For i As Integer = 0 To _strKeyNames.Length - 1
            _strAplNames(i) = ""
            Dim wkSubKey As RegistryKey = _wkRegKey.OpenSubKey(_strKeyNames(i), False)
            If wkSubKey IsNot Nothing Then
                _strAplNames(i) = CStr(wkSubKey.GetValue("DisplayName", ""))
                wkSubKey.Close()
            End If
        Next
        _wkRegKey.Close()
    End Sub

    ''' <summary>
    ''' アプリケーション実行ファイル（EXE）のパスを取得する
    ''' </summary>
    ''' <param name="filename">アプリケーション名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetAplPath(ByVal filename As String) As String
        ' Any failure becomes an empty string, so callers test for "" rather than catching.
        ' Failures include an unregistered extension, no command for the verb, or a registry
        ' error.
        Try
            Return FindAssociatedExecutableFile(filename, "open")
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' アプリケーションファイル(EXEファイル）のパスを取得する
    ''' </summary>
    ''' <param name="fileName">アプリケーション名</param>
    ''' <param name="extra">shell\hogehogeの文字列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FindAssociatedExecutableFile(ByVal fileName As String, ByVal extra As String) As String
        ' fileName の拡張子の行に、ファイルタイプ名 (ApplicationフォームやTextファイルなど) があるので
        ' それをキーに HKEY_CLASSES_ROOT を検索し、レジストリ操作する
        ' Application フォームの情報は、それと関連付けられた実行ファイルの情報をさしている
        ' 拡張子の登録を参照（HKEY_CLASSES_ROOT）
        Dim wkExt As String = System.IO.Path.GetExtension(fileName)            '拡張子の取得

        '------------------------------------------------------------------------------------------
        ' (例) "Test.xls"  wkExt = ".xls"　　または  "TEST"  wkExt=""
        '------------------------------------------------------------------------------------------
        ' 同様に、拡張子に対応するファイルタイプを取得する
        Dim wkFileType As String        '拡張子に対応するファイルタイプ名
        ' GetExtension keeps the leading dot, which matches how HKEY_CLASSES_ROOT names
        ' extension keys, for example ".xls".
        Dim wkExtkey As RegistryKey = Registry.ClassesRoot.OpenSubKey(wkExt)        '拡張子が登録されているキー取得

        If wkExtkey Is Nothing Then
            Throw New Exception("拡張子未対応")
        End If
        ' The default (unnamed) value of the extension key holds the file type name used for
        ' the next lookup.
        wkFileType = wkExtkey.GetValue("")      'キー名を得る
        ' The extension key is closed before the command key is opened, so only one key handle
        ' is held at a time.
        wkExtkey.Close()

        'ファイルタイプから関連するアプリケーション名がレジストリに登録されたキーを取得
        Dim wkAplKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(String.Format("{0}\shell\{1}\command", wkFileType, extra))
        Dim associatedExe As String         '対応アプリケーション（EXEフルパス）

        ' Example: file type "X" and extra "open" give the key "X\shell\open\command". An
        ' unregistered verb ends here with an exception.
        If wkAplKey Is Nothing Then
            Throw New Exception("対応アプリ無")
        End If
        ' The default value is the full command line. The EXE path is its first part, inside
        ' quotes when it has them, before the arguments.
        associatedExe = wkAplKey.GetValue("")
        associatedExe = If(associatedExe.StartsWith(""""), associatedExe.Split(""""c)(1), associatedExe.Split(" "c)(0))
        wkAplKey.Close()
        Return associatedExe
    End Function

End Class
