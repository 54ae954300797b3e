' Builds a message-compiler source file (messages.mc) from the category and message configuration
' that TcLogManager holds, then shows the result in the text view. Other buttons run builddll.cmd
' and ask TcLogManager to write XML or create an enum. The shared configuration object is created
' on form load, and the MC and XML handlers depend on that.
Imports System.IO
Imports System.Text

Public Class F_MakeMC
    Dim evName(,) As String = {{"APIエラー", "DLLエラー", "その他エラー", ""}, {"環境変数エラー", "その他エラー", "", ""}, {"入力エラー", "その他エラー", "", ""}, _
                {"環境エラー", "タイムアウト", "リモート拒否", "その他エラー"}, {"その他エラー", "", "", ""}}

    ''' <summary>
    ''' Created in F_MakeMC_Load and read by the MC and XML handlers.
    ''' </summary>
    Dim _configLog As TcLogManager
    ''' <summary>
    ''' MC作成用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnMCMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMCMake.Click
        Try
            ' Any previous messages.mc in the current directory is deleted before it is rebuilt.
            If System.IO.File.Exists(Environment.CurrentDirectory & "\messages.mc") = True Then
                Dim fs As New FileInfo(Environment.CurrentDirectory & "\messages.mc")
                fs.Delete()
            End If
            Dim sb As New Text.StringBuilder
            Dim sr As StreamReader
            Dim sw As StreamWriter
            Dim enc As Encoding = Encoding.GetEncoding("shift-jis")
            Dim i As Integer

            lblToolStripStatus.Text = "ファイル作成中"
            'まずエラーカテゴリーから
            sb.AppendLine("LanguageNames=(English=0x409:MSG00409)")
            sb.AppendLine("LanguageNames=(Japanese=0x411:MSG00411)")
            sb.AppendLine("")
            sb.AppendLine("MessageIdTypedef=WORD")
            sb.AppendLine("")


            ' Category MessageIds are array positions, but the symbolic names use the hex ID. For
            ' example, a category with ID 26 at index 0 gives MessageId=0 and GRP_1A.
            For i = 0 To _configLog.Category.Length - 1
                sb.AppendLine("MessageId=" & i)
                sb.AppendLine("SymbolicName=GRP_" & Hex(_configLog.Category(i).ID))
                sb.AppendLine("Language=Japanese")
                sb.AppendLine(_configLog.Category(i).Name)
                sb.AppendLine(".")
                sb.AppendLine("")
            Next
            ' The message entries that follow use the DWORD typedef and take their own IDs.
            sb.AppendLine("MessageIdTypedef=DWORD")
            sb.AppendLine("")

            For Each cat As C_Category In _configLog.Category
                ' If ErrMessage is Nothing, this throws, and the empty Catch leaves the status at
                ' "ファイル作成中".
                For Each msg As C_Message In cat.ErrMessage
                    sb.AppendLine("MessageId=" & msg.ID)
                    sb.AppendLine("SymbolicName=MSG_" & Hex(msg.ID))
                    sb.AppendLine("Language=Japanese")
                    ' The message text is followed by a blank line, then the %1 insertion
                    ' placeholder. A lone "." ends the entry.
                    sb.AppendLine(msg.Message & vbCrLf)
                    sb.AppendLine("%1")
                    sb.AppendLine(".")
                    sb.AppendLine("")
                Next
            Next
            ' The file is written in Shift-JIS for the Japanese text and read back below with the
            ' same encoding.
            sw = New StreamWriter(Environment.CurrentDirectory & "\messages.mc", False, Encoding.GetEncoding("shift-jis"))
            sw.Write(sb.ToString)
            sw.Close()
            'メッセージ更新
            sr = New StreamReader(Environment.CurrentDirectory & "\messages.mc", enc)
            rtxtView.Text = sr.ReadToEnd
            sr.Close()
            lblToolStripStatus.Text = "準備完了"
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' ＤＬＬ作成用
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnDllMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDllMake.Click
        Try
            ' Blocks the UI thread until the batch script exits.
            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.Start(Environment.CurrentDirectory & "\builddll.cmd")
            p.WaitForExit()
            p.Dispose()
            lblToolStripStatus.Text = "完了"
        Catch ex As Exception
        End Try
    End Sub

    Private Sub F_MakeMC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _configLog = New TcLogManager
    End Sub

    Private Sub btnXMLMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXMLMake.Click
        Try
            _configLog.WriteXML()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnEnumMake_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnumMake.Click
        ' Uses a new TcLogManager, not the shared _configLog.
        Dim Tcl As New TcLogManager
        Tcl.CreateEnum()
    End Sub
End Class
