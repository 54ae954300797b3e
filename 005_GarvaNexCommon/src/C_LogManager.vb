' Writes one audit row per call into the TomcatLog table through a TcDbClass instance created by
' the constructor. The parameterised constructor opens it with the given connection string as an
' Access source. SetLog builds the INSERT as plain SQL text, doubling single quotes in each value,
' then runs it through UpdateData. The table-name and key columns are only added when both values
' are given.
Imports GarvaNex.Common.TcDbClass

''' <summary>
''' ログ処理
''' </summary>
''' <remarks></remarks>
Public Class C_LogManager
    ''' <summary>
    ''' データベース処理
    ''' </summary>
    ''' <remarks></remarks>
    Private _dbc As TcDbClass           'データベースクラス

    ''' <summary>
    ''' デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        _dbc = New TcDbClass
    End Sub

    ''' <summary>
    ''' コンストラクタ(オーバーロード）
    ''' </summary>
    ''' <param name="conStr">接続文字列</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal conStr As String)
        _dbc = New TcDbClass(conStr, FILETYPE.ACCESS, "")
    End Sub

    ''' <summary>
    ''' SQL文字列リテラル用に単一引用符をエスケープする
    ''' </summary>
    ''' <param name="value">値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function EscapeSql(ByVal value As String) As String
        ' Each quote is doubled so the value stays inside its quoted literal, for example it's
        ' becomes it''s.
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' ログをデータベーステーブルにセット
    ''' </summary>
    ''' <param name="func">機能名</param>
    ''' <param name="userid">ユーザーID</param>
    ''' <param name="action">アクション</param>
    ''' <param name="ip">接続IPアドレス</param>
    ''' <param name="tbl">テーブル名</param>
    ''' <param name="key">キー</param>
    ''' <remarks></remarks>
    Public Sub SetLog(ByVal func As String, ByVal userid As String, ByVal action As String, ByVal ip As String, Optional ByVal tbl As String = "", Optional ByVal key As String = "")
        Dim sb As System.Text.StringBuilder
        Try
            sb = New System.Text.StringBuilder
            sb.AppendLine("INSERT INTO TomcatLog")
            sb.AppendLine("(")
            sb.AppendLine("tl_function, tl_userid, tl_action, tl_ipaddress, tl_datetime")
            ' Both tbl and key must be non-empty; with only one given, neither column is written.
            ' The matching test when the values are added keeps the column list and the value list
            ' the same length.
            If Not tbl = "" AndAlso Not key = "" Then
                sb.AppendLine(", tl_tablename, tl_tablekey")
            End If
            sb.AppendLine(")")
            sb.AppendLine(" VALUES")
            sb.AppendLine(" (")
            ' tl_datetime receives the current local time as text from Now.ToString, so its format
            ' follows the current culture.
            sb.AppendLine("'" & EscapeSql(func) & "','" & EscapeSql(userid) & "','" & EscapeSql(action) & "','" & EscapeSql(ip) & "','" & Now.ToString & "'")
            If Not tbl = "" AndAlso Not key = "" Then
                sb.AppendLine(",'" & EscapeSql(tbl) & "','" & EscapeSql(key) & "'")
            End If
            sb.AppendLine(")")
            _dbc.UpdateData(sb.ToString, FILETYPE.ACCESS)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


End Class
