' Provides app-wide helpers for speech, logging, grid editing and identifier conversion. The speak
' and stop routines share one lazily created voice tool, and its settings are re-read on every
' speak call. Three conversion functions move between an integer code 0–8, the
' C_PowerInfo.PowerCorpID enum and a Japanese region name. GetKanku looks up a value in the local
' database described by M_Define's path and password constants. Speech, logging and lookup swallow
' exceptions, so callers never see a failure.
Option Explicit On
Option Strict On

Imports GarvaNex.common.TcLogManager
Imports GarvaNex.Common

Module M_Comon


    ''' <summary>
    ''' Shared by ComSubVoice and ComSubVoiceStop; it stays Nothing until ComSubVoice runs with
    ''' speech enabled.
    ''' </summary>
    Dim _vc As C_Media.SoundTool.VoiceTool

    ''' <summary>
    ''' AP共通の音声出力サブ
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <param name="IsWait"></param>
    ''' <remarks></remarks>
    Public Sub ComSubVoice(ByVal msg As String, Optional ByVal IsWait As Boolean = False)
        ' Any exception from configuring or speaking is swallowed, so the caller cannot tell
        ' whether anything was spoken.
        Try
            ' With speech disabled, nothing is created or configured and the call returns at once.
            If My.Settings.ST_音声出力する = True Then
                If _vc Is Nothing Then
                    _vc = New C_Media.SoundTool.VoiceTool
                End If

                ' ISInnerVoice is the inverse of SofTalkを使う, so exactly one branch below sets
                ' parameters; the other branch's values stay as a previous call left them.
                _vc.ISInnerVoice = Not My.Settings.SofTalkを使う

                If My.Settings.SofTalkを使う = True Then
                    '独自使用

                    _vc.OptionParam = My.Settings.ST_オプション
                    _vc.Path = My.Settings.ST_プログラムパス

                Else
                    _vc.InnerVoiceRate = My.Settings.VOP_音速
                    _vc.InnerVoiceVolume = My.Settings.VOP_音量
                End If

                ' Set on every call, so a call that omits IsWait resets waiting to False.
                _vc.IsWaitForExit = IsWait

                _vc.Voice(msg)

            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Ends the edit of the grid's current row, unless it is the grid's untouched new row (all fields empty), which
    ''' stays out of the table as .NET leaves it. Mono's grid adds a row twice as its new row is entered: the first,
    ''' left empty, goes too.
    ''' </summary>
    Public Sub EndGridRowEdit(ByVal grid As DataGridView)
        ' The casts assume the grid is bound to a DataTable whose current item is a DataRowView.
        Dim edited As CurrencyManager = CType(grid.BindingContext(grid.DataSource), CurrencyManager)
        ' Position -1 means no current row. Only a row with at least one non-null field is
        ' committed: fields (DBNull, DBNull) are skipped, (DBNull, "x") is committed.
        If edited.Position >= 0 AndAlso CType(edited.Current, DataRowView).Row.ItemArray.Any(Function(v) v IsNot DBNull.Value) Then edited.EndCurrentEdit()
        ' Empty filter and sort with the Added state return only rows added since the last
        ' AcceptChanges, as an array, so deleting inside the loop does not disturb enumeration;
        ' deleting an Added row removes it from the table outright.
        For Each empty As DataRow In CType(grid.DataSource, DataTable).Select("", "", DataViewRowState.Added).Where(Function(r) r.ItemArray.All(Function(v) v Is DBNull.Value))
            empty.Delete()
        Next
    End Sub

    ''' <summary>
    ''' AP共通の音声中止サブ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ComSubVoiceStop()
        Try
            ' Before the first enabled ComSubVoice call there is no tool, so stopping does
            ' nothing.
            If _vc IsNot Nothing Then
                _vc.VoiceStop()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' 電力会社IDコンバートマイコドからクラスID
    ''' </summary>
    ''' <param name="id"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IDConvertMy2Class(ByVal id As Integer) As C_PowerInfo.PowerCorpID
        ' Integers outside 0–8 match no case and the function returns the enum's zero value.
        Select Case id
            Case 0
                Return C_PowerInfo.PowerCorpID.TOKYO
            Case 1
                Return C_PowerInfo.PowerCorpID.TOHOKU
            Case 2
                Return C_PowerInfo.PowerCorpID.KANSAI
            Case 3
                Return C_PowerInfo.PowerCorpID.QSHUU
            Case 4
                Return C_PowerInfo.PowerCorpID.CHUBU
            Case 5
                Return C_PowerInfo.PowerCorpID.HOKKAIDO
            Case 6
                Return C_PowerInfo.PowerCorpID.SHIKOKU
            Case 7
                Return C_PowerInfo.PowerCorpID.HOKURIKU
            Case 8
                Return C_PowerInfo.PowerCorpID.CHUGOKU
        End Select
    End Function

    ''' <summary>
    ''' 電力会社IDコンバートクラスからマイコドID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IDConvertClass2My(ByVal id As C_PowerInfo.PowerCorpID) As Integer

        ' Inverse of IDConvertMy2Class, for example CHUBU gives 4 and 4 gives CHUBU; an unmatched
        ' value returns 0, which is also the code for TOKYO.
        Select Case id
            Case C_PowerInfo.PowerCorpID.TOKYO
                Return 0
            Case C_PowerInfo.PowerCorpID.TOHOKU
                Return 1
            Case C_PowerInfo.PowerCorpID.KANSAI
                Return 2
            Case C_PowerInfo.PowerCorpID.QSHUU
                Return 3
            Case C_PowerInfo.PowerCorpID.CHUBU
                Return 4
            Case C_PowerInfo.PowerCorpID.HOKKAIDO
                Return 5
            Case C_PowerInfo.PowerCorpID.SHIKOKU
                Return 6
            Case C_PowerInfo.PowerCorpID.HOKURIKU
                Return 7
            Case C_PowerInfo.PowerCorpID.CHUGOKU
                Return 8
        End Select
    End Function

    ''' <summary>
    ''' 電力会社名からコンバートクラス
    ''' </summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IDConvertName2Class(ByVal name As String) As C_PowerInfo.PowerCorpID

        ' Exact string match with no trimming. The results agree with IDConvertName2My followed by
        ' IDConvertMy2Class: "九州" gives QSHUU here and 3 there, and 3 maps back to QSHUU.
        Select Case name
            Case "北海道"
                Return C_PowerInfo.PowerCorpID.HOKKAIDO
            Case "東北"
                Return C_PowerInfo.PowerCorpID.TOHOKU
            Case "東京"
                Return C_PowerInfo.PowerCorpID.TOKYO
            Case "中部"
                Return C_PowerInfo.PowerCorpID.CHUBU
            Case "関西"
                Return C_PowerInfo.PowerCorpID.KANSAI
            Case "四国"
                Return C_PowerInfo.PowerCorpID.SHIKOKU
            Case "九州"
                Return C_PowerInfo.PowerCorpID.QSHUU
            Case "北陸"
                Return C_PowerInfo.PowerCorpID.HOKURIKU
            Case "中国"
                Return C_PowerInfo.PowerCorpID.CHUGOKU
        End Select
    End Function

    ''' <summary>
    ''' 電力会社名からマイコドID
    ''' </summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IDConvertName2My(ByVal name As String) As Integer

        ' An unmatched name returns 0, the same as "東京".
        Select Case name
            Case "東京"
                Return 0
            Case "東北"
                Return 1
            Case "関西"
                Return 2
            Case "九州"
                Return 3
            Case "中部"
                Return 4
            Case "北海道"
                Return 5
            Case "四国"
                Return 6
            Case "北陸"
                Return 7
            Case "中国"
                Return 8
        End Select
    End Function

    ''' <summary>
    ''' ログ出力
    ''' </summary>
    ''' <param name="log"></param>
    ''' <param name="msg"></param>
    ''' <remarks></remarks>
    Public Sub KTWriteLog(ByVal log As GarvaNex.common.TcLogManager.TcLogManager, ByVal msg As String)
        Try
            ' Writes only when the collection setting is on, tagging each entry with the product
            ' name. A Nothing log or a failing write is swallowed.
            If My.Settings.ログを収集する = True Then
                log.WriteLog(My.Application.Info.ProductName, 0, 0, msg)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Kenから管区を取得
    ''' </summary>
    ''' <param name="ken"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetKanku(ByVal ken As String) As String

        Try
            Dim ret As DataSet
            Dim srhstr As String = ""
            ' A new connection is opened on each call, using the file and password constants from
            ' M_Define.
            Dim db As New GarvaNex.Common.TcDbClassLite

            db.FileFullPath = DBFILEPATH
            db.Password = DBPASS
            db.NewConnection("", "M_kentab", TcDbClassLite.FILETYPE.SQLSERVERCE_SDF)

            ' Doubling single quotes keeps ken inside the literal. The surrounding % signs make
            ' this a substring match, and any % or _ in ken still acts as a wildcard.
            srhstr = "SELECT MK_CORP FROM M_kentab WHERE MK_KEN LIKE '%" & Replace(ken, "'", "''") & "%'"

            ret = db.SelectData(srhstr, TcDbClassLite.FILETYPE.SQLSERVERCE_SDF, TcDbClassLite.TRN_TYPE.NOTHING)
            ' When ret is not Nothing, its first table is assumed to exist; of several matching
            ' rows, only the first is read.
            If ret IsNot Nothing AndAlso ret.Tables(0).Rows.Count > 0 Then
                ' Drops the first character of MK_CORP, so "A123" becomes "123". An empty value or
                ' DBNull throws here, which the Catch turns into "".
                Return CStr(ret.Tables(0).Rows(0)(0)).Substring(1, CStr(ret.Tables(0).Rows(0)(0)).Length - 1)
            Else
                Return ""
            End If

        Catch ex As Exception
            ' Failure and no match both return "", so callers cannot tell them apart.
            Return ""
        End Try
    End Function
End Module
