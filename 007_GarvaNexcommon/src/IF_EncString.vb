Public Interface IF_EncString
    ''' <summary>
    ''' EncString()メソッドを使用する場合に与える暗号化モードを指定します。
    ''' </summary>
    Property EncMode() As Integer
    ''' <summary>
    ''' 暗号化に使用できるキー文字列を指定します。
    ''' </summary>
    ''' <value>暗号化に使用できるキー文字列</value>
    Property EncKey() As String
    ''' <summary>
    ''' 引数srcに指定された文字列を暗号化します。
    ''' </summary>
    ''' <param name="src">暗号化したい文字列</param>
    ''' <returns>暗号化文字列</returns>
    Function EncString(src As String) As String
    ''' <summary>
    ''' 引数に指定された文字列を暗号化します。
    ''' </summary>
    ''' <param name="src">暗号化したい文字列</param>
    ''' <param name="mode">暗号化方式を指定してください。</param>
    ''' <param name="key">暗号化技術キーワードを使用したい場合に指定してください</param>
    ''' <returns>暗号化文字列</returns>
    Function EncString(src As String, ByVal mode As C_Encrypter.EncModeType, Optional key As String = C_Encrypter.DEFAULTKEY) As String
End Interface
