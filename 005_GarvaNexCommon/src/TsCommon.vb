Imports System.Security.Cryptography
Imports System.Security

'''<summary>
''' 共通関数
'''</summary>
Public Class TsCommon
    '''<summary>
    ''' ログ出力関連
    '''</summary>
    Public Class Logmanager
        Inherits C_LogManager

    End Class

    '''<summary>
    ''' フォルダファイル関連
    '''</summary>
    Public Class FolderFileUtility
        Inherits C_FolderFileUtility
    End Class

    '''<summary>
    ''' コントロール関連
    '''</summary>
    Public Class ControlsUtility
        Inherits C_ControlsUtil
    End Class


    '''<summary>
    '''電源ユーティリティークラス
    '''</summary>
    Public Class PowerConfigUtility
        Inherits C_PowerConfig
    End Class

End Class
