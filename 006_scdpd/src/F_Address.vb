' Imports address-group spreadsheets and CSV files into the M_ADDRESS table of the local database,
' shows the imported rows in a grid, and can refresh every registered source in one run. A manual
' import looks up the sheet tab and cell range in M_kentab by file name, reads the file, and hands
' the rows to the bgwDBAccess worker. The worker deletes and reinserts the tab's rows inside a
' transaction on the shared _dbc2 connection, and the completion handler ends that transaction
' according to _IsCancell. The bulk refresh runs bgwDownLoad over M_LOCATION to collect newer
' files in _UpdateList, rewrites M_kentab through UpdateMaster, then passes each file back through
' the import button handler one at a time with _IsAllUpdate set. GetTabName must run before _ds is
' read, because it refills that field.
Imports GarvaNex
Imports GarvaNex.Common

Public Class F_Address

#Region "専用構造体"
    ''' <summary>
    ''' One entry per source file whose date is later than its M_LOCATION record. id is the row's
    ''' key, looked up as MR_ID in UpdateDateLocation; name is the local path under the current
    ''' directory; newDate is the date read from the file. Entries are matched back by exact string
    ''' equality on name, so the path built in bgwDownLoad_DoWork and the one later placed in
    ''' txtFile must agree.
    ''' </summary>
    Private Structure S_UpdateList
        Dim id As Integer
        Dim name As String
        Dim newDate As Date
    End Structure

    ''' <summary>
    ''' Boxed into RunWorkerAsync and unboxed in bgwDBAccess_DoWork. As a structure it is copied by
    ''' value, but dsFrom still refers to the DataSet read on the UI thread.
    ''' </summary>
    Public Structure ST_ThredArg
        ''' <summary>
        ''' 各社のグループのテーブル名
        ''' </summary>
        ''' <remarks></remarks>
        Dim tblName As String
        ''' <summary>
        ''' Excel/CSVデータソース
        ''' </summary>
        ''' <remarks></remarks>
        Dim dsFrom As DataSet
    End Structure
#End Region

#Region "メンバー変数"
    ''' <summary>
    ''' M_kentab rows for the current file, replaced by every GetTabName or GetKenName call.
    ''' btnInport_Click and btnView_Click read row 0 of it (MK_CT, MK_CE, MK_TAB), so it only
    ''' describes the current file after GetTabName has succeeded for the same txtFile value.
    ''' </summary>
    Private _ds As DataSet
    ''' <summary>
    ''' M_LOCATION rows. btnAllUpdate_Click fills it and bgwDownLoad_DoWork walks it;
    ''' UpdateDateLocation reloads it before writing dates back.
    ''' </summary>
    Private _dsURL As System.Data.DataSet
    ''' <summary>
    ''' Connection shared by the UI thread and bgwDBAccess. btnInport_Click opens it, DoWork begins
    ''' the transaction and runs every delete and insert on it, and bgwDBAccess_RunWorkerCompleted
    ''' ends that same transaction.
    ''' </summary>
    Private _dbc2 As GarvaNex.Common.TcDbClassLite = New GarvaNex.Common.TcDbClassLite
    ''' <summary>
    ''' Set by either worker when it stops early for cancellation, a missing ID or an error. The
    ''' completion handlers read it to choose between the False and True transaction end, or to skip
    ''' the follow-up import. Reset at the start of each manual import and each bulk refresh.
    ''' </summary>
    Private _IsCancell As Boolean
    ''' <summary>
    ''' True only while bgwDownLoad_RunWorkerCompleted is feeding downloaded files through
    ''' btnInport_Click. It makes the import write the file's new date to M_LOCATION and show
    ''' F_AutoCloseMessage, or nothing, in place of the message boxes.
    ''' </summary>
    Private _IsAllUpdate As Boolean
    ''' <summary>
    ''' Excel helper created on first need by bgwDownLoad_DoWork or UpdateMaster. Its LastRow for
    ''' the file most recently opened supplies the range end that UpdateMaster writes.
    ''' </summary>
    Private _dlc As GarvaNex.common.TcOfficeTool.ExcelToolV14
    ''' <summary>
    ''' Files found newer during a bulk refresh, held as S_UpdateList values. btnAllUpdate_Click
    ''' creates the list, bgwDownLoad_DoWork fills it, and UpdateMaster, UpdateDateLocation and the
    ''' per-file import loop read it.
    ''' </summary>
    Private _UpdateList As ArrayList
#End Region

    ''' <summary>
    ''' Each busy worker gets its own prompt. Yes requests cancellation and lets the close continue;
    ''' No sets e.Cancel. When both workers are busy both prompts appear, and a No to either one
    ''' keeps the form open, because nothing resets e.Cancel afterward.
    ''' </summary>
    Private Sub F_Address_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '処理中の場合、中断するか確認する
        If Me.bgwDownLoad.IsBusy Then
            If MessageBox.Show("ダウンロード中です。" & vbCrLf & _
                               "中断して終了しますか？", _
                               "処理確認", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Exclamation, _
                               MessageBoxDefaultButton.Button1) _
                               = Windows.Forms.DialogResult.Yes Then
                Me.bgwDownLoad.CancelAsync()
            Else
                e.Cancel = True
            End If
        End If
        If Me.bgwDBAccess.IsBusy Then
            If MessageBox.Show("DB処理中です。" & vbCrLf & _
                               "中断して終了しますか？", _
                               "処理確認", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Exclamation, _
                               MessageBoxDefaultButton.Button1) _
                               = Windows.Forms.DialogResult.Yes Then
                Me.bgwDBAccess.CancelAsync()
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the import worker's progress and cancellation flags are set here; bgwDownLoad gets its
    ''' flags in btnAllUpdate_Click just before it starts. ChangeStatusVisible with no argument
    ''' enables the buttons and hides the progress parts of the status bar.
    ''' </summary>
    Private Sub F_Address_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        _ds = New DataSet
        '追加、非表示設定
        bgwDBAccess.WorkerReportsProgress = True
        bgwDBAccess.WorkerSupportsCancellation = True
        Me.ChangeStatusVisible()

        _IsCancell = False
        _IsAllUpdate = False
        _dlc = Nothing
    End Sub

    Private Sub btnFileSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFileSelect.Click
        Try
            'ダイアログ初期化
            Me.ofdData.DefaultExt = ".xls"
            ' The filter line picked only narrows the browsing. The import later branches on the
            ' chosen file's extension and first letter, not on which filter was used.
            Me.ofdData.Filter = "(東京/関西)Excelファイル(.xls)|*.xls" & "|" & _
                                "(東北)CSVファイル(HP_*.csv)|HP_*.csv" & "|" & _
                                "(九州)CSVファイル(p*.csv)|p*.csv"
            Me.ofdData.Multiselect = False
            Me.ofdData.Title = "各社のグループ分けファイルを選択します"
            If Me.ofdData.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Me.txtFile.Text = Me.ofdData.FileName
            End If
        Catch ex As Exception
            'エラー
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Runs either when the user clicks the button or once per downloaded file from
    ''' bgwDownLoad_RunWorkerCompleted. It resolves the tab through GetTabName, reads the source
    ''' into dsDst, sets the progress range and starts bgwDBAccess. The inserts and the transaction
    ''' end happen later, in the worker and its completion handler.
    ''' </summary>
    Private Sub btnInport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInport.Click
        Me.tspProg.Value = 0
        _IsCancell = False
        Try
            'ファイル指定チェック
            If Not System.IO.File.Exists(Me.txtFile.Text.Trim) Then
                MessageBox.Show("ファイルを指定してください。", "処理確認", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                                MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            Dim _dbc As GarvaNex.Common.TcDbClassLite
            ' This connection lives in a field because the worker begins its transaction on it and
            ' the completion handler ends that transaction on the same object.
            _dbc2.FileFullPath = DBFILEPATH
            _dbc2.Password = "YOUR_DB_PASSWORD"
            'トランザクションテーブルを指定しておく(トランザクション名として使う)
            _dbc2.NewConnection("", "M_ADDRESS", 1)

            'データ取得
            Dim dsSrc As New DataSet
            Dim dsDst As New DataSet
            Dim strTab As String = ""

            _dbc = New GarvaNex.Common.TcDbClassLite
            ' The comparison is case-sensitive, so only a lowercase .csv takes the CSV branch:
            ' mode 3 with no header rows. Everything else is read as Excel with mode 2, IMEX and
            ' header use on, and the same mode number is passed to SelectData.
            If IO.Path.GetExtension(Me.txtFile.Text.Trim) = ".csv" Then
                'DB接続
                strTab = Me.GetTabName()
                _dbc.IsHeaderFieldUse = False
                _dbc.FileFullPath = Me.txtFile.Text.Trim
                _dbc.NewConnection("", "", 3)
                'ＣＳＶは、シート名が都道府県なので、決め打ち
                dsDst = _dbc.SelectData("SELECT * FROM [" & IO.Path.GetFileName(Me.txtFile.Text.Trim) & "]", 3, 0)
            Else
                'エクセルは取得した座標を基にする

                'DB接続
                strTab = Me.GetTabName()
                _dbc.IsIMEX = True
                _dbc.IsHeaderFieldUse = True
                _dbc.FileFullPath = Me.txtFile.Text.Trim
                _dbc.NewConnection("", "", 2)
                ' The range comes from row 0 of _ds, which GetTabName has just filled. For
                ' example, tab T with MK_CT A3 and MK_CE F500 gives SELECT * FROM [T$A3:F500], so
                ' only that block of the sheet is read.
                dsDst = _dbc.SelectData("SELECT * FROM [" & strTab & _
                                        "$" & CStr(_ds.Tables(0).Rows(0).Item("MK_CT")) & _
                                        ":" & CStr(_ds.Tables(0).Rows(0).Item("MK_CE")) & "]", 2, 0)
            End If
            ' The date is written before the import starts: SQLite, unlike SQL CE, would make this write
            ' wait for the import's transaction, which only ends on this thread.
            If _IsAllUpdate = True Then
                ' UpdateDateLocation writes MR_DATE only for _UpdateList entries whose path equals
                ' this file's path.
                Call UpdateDateLocation(Me.txtFile.Text.Trim)
            End If
            ' The progress maximum depends on the file type. For 100 CSV rows it is 98 for a file
            ' starting with p and 97 for other CSVs; an Excel range uses its full row count.
            If dsDst IsNot Nothing AndAlso dsDst.Tables(0).Rows.Count > 0 Then
                '件数セット
                If IO.Path.GetExtension(Me.txtFile.Text.Trim) = ".csv" Then
                    'CSVの削除件数を引く必要あり
                    If IO.Path.GetFileName(Me.txtFile.Text.Trim).Substring(0, 1) = "p" Then
                        Me.tspProg.Maximum = dsDst.Tables(0).Rows.Count - 2
                    Else
                        Me.tspProg.Maximum = dsDst.Tables(0).Rows.Count - 3
                    End If
                Else
                    Me.tspProg.Maximum = dsDst.Tables(0).Rows.Count
                End If
                Me.tspCnt.Text = "0"
                Me.tspTotal.Text = "/ " & Me.tspProg.Maximum.ToString("#,##0") & " >>取込中<<"
                'ファイル名非表示
                Me.tspFileName.Visible = False
                ' Disables the file, import and view buttons until bgwDBAccess_RunWorkerCompleted
                ' calls ChangeStatusVisible again.
                Me.ChangeStatusVisible(True)

                'カーソル制御
                Me.Cursor = Cursors.WaitCursor
                'バックグラウンド処理用パラメータを設定
                Dim args As ST_ThredArg
                args.dsFrom = dsDst
                args.tblName = strTab
                ' RunWorkerAsync returns at once, so this handler ends while the worker is still
                ' inserting.
                Me.bgwDBAccess.RunWorkerAsync(args)
            Else
                ' With no rows nothing is started, and in bulk mode the loop moves on to the next
                ' file. In bulk mode F_AutoCloseMessage is shown in place of the message box.
                If _IsAllUpdate = False Then
                    MessageBox.Show("取込データがありません。", "処理確認", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                                    MessageBoxDefaultButton.Button1)
                Else
                    Dim frm As New F_AutoCloseMessage
                    frm.lblMessage.Text = "取込データなし"
                    frm.ShowDialog(Me)
                End If
            End If
        Catch ex As Exception
            ' Errors from GetTabName, the file read or the range lookup end up here. In bulk mode
            ' they are not shown; in both modes the buttons are enabled again.
            Me.Cursor = Cursors.Default
            If _IsAllUpdate = False Then
                MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "エラー", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                MessageBoxDefaultButton.Button1)
            End If
            Me.ChangeStatusVisible()
        End Try
        
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows what M_ADDRESS holds for the selected file's tab, both on demand and after each import
    ''' through bgwDBAccess_RunWorkerCompleted. GetTabName refreshes _ds first. MK_TAB then selects
    ''' either the fixed nine-prefecture list for the aggregate tab or a LIKE match on the tab name
    ''' with single quotes doubled.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnView.Click
        Try
            Dim strTab As String = GetTabName()
            Dim _dbc As New GarvaNex.Common.TcDbClassLite
            Dim ds As DataSet

            'DB接続
            _dbc.Password = "YOUR_DB_PASSWORD"
            _dbc.FileFullPath = DBFILEPATH
            _dbc.NewConnection("", "M_ADDRESS", 1)

            'データ取得
            If CStr(Me._ds.Tables(0).Rows(0).Item("MK_TAB")) = "全体集約" Then
                ' These nine names must stay identical to the list in bgwDBAccess_DoWork. That
                ' list decides which rows are deleted before an aggregate import, and this one
                ' decides which rows are shown.
                ds = _dbc.SelectData("SELECT MA_ID, MA_NAME, MA_CITY, MA_COM, " & _
                                          "MA_STRT, MA_GRP, MA_SUBG " & _
                                          "FROM M_ADDRESS " & _
                                          "WHERE MA_NAME IN ('大阪府','京都府','奈良県','和歌山県'," & _
                                                            "'岐阜県','三重県','滋賀県','福井県','兵庫県')", 1, 0)
            Else
                ds = _dbc.SelectData("SELECT MA_ID, MA_NAME, MA_CITY, MA_COM, " & _
                                          "MA_STRT, MA_GRP, MA_SUBG " & _
                                          "FROM M_ADDRESS " & _
                                          "WHERE MA_NAME LIKE '" & Replace(CStr(Me._ds.Tables(0).Rows(0).Item("MK_TAB")), "'", "''") & "'", 1, 0)
            End If
            ' SetGridFormat sets up the grid by column index, so it relies on the seven-column
            ' order of the SELECT above.
            If ds IsNot Nothing Then
                Me.dgvList.DataSource = ds.Tables(0)
                Me.SetGridFormat()
                Me.tspCnt.Text = ds.Tables(0).Rows.Count.ToString("#,##0") & " 件"
                Me.tspCnt.Visible = True
            Else
                MessageBox.Show("対象ファイルの取込済みデータはありません。", "処理確認", _
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation, _
                                MessageBoxDefaultButton.Button1)
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "エラー", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error, _
                            MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Cancellation only takes effect when a worker next checks CancellationPending, which happens
    ''' between rows or between files. The current insert or download therefore finishes first, and
    ''' any exception is ignored.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            If Me.bgwDBAccess.IsBusy Then
                Me.bgwDBAccess.CancelAsync()
            End If
            If Me.bgwDownLoad.IsBusy Then
                Me.bgwDownLoad.CancelAsync()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnURLConfig_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnURLConfig.Click
        Try
            ' DL_Location is shown modally; btnAllUpdate_Click also opens it when M_LOCATION has
            ' no rows.
            Dim frm As New DL_Location
            frm.ShowDialog(Me)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts the bulk refresh by loading M_LOCATION into _dsURL through the helper's data adapter.
    ''' When there are rows, the cancel flag and _UpdateList are reset before bgwDownLoad starts, so
    ''' nothing from an earlier run carries over. The rest of the chain runs from
    ''' bgwDownLoad_RunWorkerCompleted.
    ''' </summary>
    Private Sub btnAllUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAllUpdate.Click
        Try
            Me._dsURL = New DataSet
            Dim _dbc As New GarvaNex.Common.TcDbClassLite
            _dbc.FileFullPath = DBFILEPATH
            _dbc.Password = "YOUR_DB_PASSWORD"
            'トランザクションテーブルを指定しておく(トランザクション名として使う)
            _dbc.NewConnection("", "M_LOCATION", 1)
            _dbc.DataAdapterCe.Fill(Me._dsURL)

            If Me._dsURL IsNot Nothing AndAlso Me._dsURL.Tables(0).Rows.Count > 0 Then
                Me._IsCancell = False
                Me._UpdateList = New ArrayList
                '処理実行
                Me.bgwDownLoad.WorkerReportsProgress = True
                Me.bgwDownLoad.WorkerSupportsCancellation = True
                Me.bgwDownLoad.RunWorkerAsync()
            Else
                'URLマスタがない場合、確認を行う
                If MessageBox.Show("URLデータがありません。" & vbCrLf & _
                                   "登録しますか？", "処理確認", MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    ' Reuses the configuration button's handler with the same sender and e.
                    ' Nothing is retried afterward, so the user starts the refresh again by hand.
                    Me.btnURLConfig_Click(sender, e)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "ファンクション"
    ''' <summary>
    ''' シートタブ名称の取得
    ''' </summary>
    ''' <returns>シート(タブ)名称</returns>
    ''' <remarks>
    ''' 引数として取得したファイル名を元に環境マスタから参照する
    ''' 属性別にファイル名でユニークに振ってある
    ''' </remarks>
    Private Function GetTabName() As String
        ' Looks up M_kentab by the selected file's name without its extension. The name is used as
        ' a LIKE pattern with quotes doubled, so % and _ inside it act as wildcards. As a side
        ' effect the result replaces the _ds field, which later code reads. When no row matches,
        ' an exception is thrown and the Catch rethrows it, so the caller's handler reports it.
        Try
            Dim _dbc As New GarvaNex.Common.TcDbClassLite
            Dim strFile As String = IO.Path.GetFileNameWithoutExtension(Me.txtFile.Text.Trim)

            _dbc.FileFullPath = DBFILEPATH
            _dbc.Password = "YOUR_DB_PASSWORD"
            _dbc.NewConnection("", "", 1)
            'シート名取得
            _ds = _dbc.SelectData("SELECT * FROM M_kentab " & _
                                         "WHERE MK_FILENAME LIKE '" & Replace(strFile, "'", "''") & "'", 1, 0)
            If _ds IsNot Nothing AndAlso _ds.Tables(0).Rows.Count > 0 Then
                ' Only row 0 is used when several rows match the pattern.
                Return C_StringConverter.Null2Space(_ds.Tables(0).Rows(0).Item("MK_TAB"))
            Else
                Dim ex As New Exception("環境マスタに取込データの情報がありません。")
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 県の取得を行う
    ''' </summary>
    ''' <returns>県名</returns>
    Private Function GetKenName() As String
        ' Same lookup as GetTabName, and it also overwrites _ds, but it returns MK_KEN in place of
        ' MK_TAB.
        Try
            Dim _dbc As New GarvaNex.Common.TcDbClassLite
            Dim strFile As String = IO.Path.GetFileNameWithoutExtension(Me.txtFile.Text.Trim)

            _dbc.FileFullPath = DBFILEPATH
            _dbc.Password = "YOUR_DB_PASSWORD"
            _dbc.NewConnection("", "", 1)
            'シート名取得
            _ds = _dbc.SelectData("SELECT * FROM M_kentab " & _
                                         "WHERE MK_FILENAME LIKE '" & Replace(strFile, "'", "''") & "'", 1, 0)
            If _ds IsNot Nothing AndAlso _ds.Tables(0).Rows.Count > 0 Then
                Return C_StringConverter.Null2Space(_ds.Tables(0).Rows(0).Item("MK_KEN"))
            Else
                Dim ex As New Exception("環境マスタに取込データの情報がありません。")
                Throw ex
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' グリッドの表記を整える
    ''' </summary>
    Private Sub SetGridFormat()
        ' Column indexes follow the SELECT in btnView_Click: 0 MA_ID (hidden), 1 MA_NAME, 2
        ' MA_CITY, 3 MA_COM, 4 MA_STRT, 5 MA_GRP, 6 MA_SUBG. A single header style object is
        ' shared by every header cell set here.
        Try
            Dim strFile As String = System.IO.Path.GetFileNameWithoutExtension(Me.txtFile.Text.Trim)
            'ヘッダー
            Dim headerStyle As New DataGridViewCellStyle
            headerStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            '非表示
            Me.dgvList.RowHeadersVisible = False
            '非表示プロパティ
            Me.dgvList.Columns(0).Visible = False
            '項目名設定
            Me.dgvList.Columns(1).HeaderText = "県名"
            Me.dgvList.Columns(1).Width = 60
            Me.dgvList.Columns(1).HeaderCell.Style = headerStyle
            Me.dgvList.Columns(2).HeaderText = "市区町村名"
            Me.dgvList.Columns(2).Width = 100
            Me.dgvList.Columns(2).HeaderCell.Style = headerStyle
            Me.dgvList.Columns(4).HeaderText = "字・丁目"
            Me.dgvList.Columns(4).Width = 90
            Me.dgvList.Columns(4).HeaderCell.Style = headerStyle
            ' Files starting with p get a narrower column 3 and a wider G column: 100 and 40
            ' pixels, against 120 and 20. With an empty txtFile, Substring(0, 1) throws, the error
            ' is swallowed, and columns 3, 5 and 6 keep their default headers.
            If strFile.Substring(0, 1) = "p" Then
                Me.dgvList.Columns(3).HeaderText = "大字通称名"
                Me.dgvList.Columns(3).Width = 100
                Me.dgvList.Columns(3).HeaderCell.Style = headerStyle
                Me.dgvList.Columns(5).HeaderText = "G"
                Me.dgvList.Columns(5).Width = 40
                Me.dgvList.Columns(5).HeaderCell.Style = headerStyle
            Else
                Me.dgvList.Columns(3).HeaderText = "大字通称名"
                Me.dgvList.Columns(3).Width = 120
                Me.dgvList.Columns(3).HeaderCell.Style = headerStyle
                Me.dgvList.Columns(5).HeaderText = "G"
                Me.dgvList.Columns(5).Width = 20
                Me.dgvList.Columns(5).HeaderCell.Style = headerStyle
            End If
            Me.dgvList.Columns(6).HeaderText = "SG"
            Me.dgvList.Columns(6).Width = 20
            Me.dgvList.Columns(6).HeaderCell.Style = headerStyle
        Catch ex As Exception
            'イベント発生時のため、エラーは無視
        End Try
    End Sub

    ''' <summary>
    ''' 状態表示によるボタン制御
    ''' </summary>
    ''' <remarks>
    ''' - 標準制御であり、取込中の制御については、引数に「isview」を追加
    ''' </remarks>
    Private Sub ChangeStatusVisible(Optional ByVal isview As Boolean = False)
        ' isview True is the busy state: the file, import and view buttons are disabled and the
        ' counter, total and progress bar are shown. The default False reverses all six.
        ' tspFileName and the cancel, close and bulk-refresh buttons are not touched.
        Me.btnFileSelect.Enabled = Not isview
        Me.btnInport.Enabled = Not isview
        Me.btnView.Enabled = Not isview
        Me.tspCnt.Visible = isview
        Me.tspTotal.Visible = isview
        Me.tspProg.Visible = isview
    End Sub

    ''' <summary>
    ''' ダウンロード一覧に合わせて、環境マスタを更新する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateDateLocation(ByVal file As String)
        ' Saves the new dates from a bulk refresh back to M_LOCATION for one file. The table is
        ' reloaded and MR_ID made the key for Rows.Find; each _UpdateList entry whose path equals
        ' file sets MR_DATE on its row, and then the adapter saves the changes. Any failure is
        ' swallowed, including an id with no matching row, so the import continues without the
        ' date being stored.
        Try
            Me._dsURL = New DataSet
            Dim _dbc As New GarvaNex.Common.TcDbClassLite
            Dim updateRow As S_UpdateList
            _dbc.FileFullPath = DBFILEPATH
            _dbc.Password = "YOUR_DB_PASSWORD"
            'トランザクションテーブルを指定しておく(トランザクション名として使う)
            _dbc.NewConnection("", "M_LOCATION", 1)
            _dbc.DataAdapterCe.Fill(Me._dsURL)

            Me._dsURL.Tables(0).PrimaryKey = New DataColumn() {Me._dsURL.Tables(0).Columns("MR_ID")}
            For Each updateRow In Me._UpdateList
                If updateRow.name = file Then
                    '同じURLの場合は更新
                    Me._dsURL.Tables(0).Rows.Find(updateRow.id).Item("MR_DATE") = updateRow.newDate
                End If
            Next
            _dbc.DataAdapterCe.AcceptChangesDuringUpdate = True
            _dbc.DataAdapterCe.Update(Me._dsURL)

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' マスタの環境マスタの更新を行う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateMaster() As Boolean
        ' Rewrites M_kentab after downloads so that later imports find each file. For every
        ' _UpdateList entry the file is opened through _dlc to learn its last row. A CSV entry
        ' writes its name into column 5 of the first matching row; any other file writes a range
        ' end into column 4 of every matching row. All edits stay in the local DataSet until the
        ' single Update at the end, so a False return partway through saves nothing.
        Try
            Dim _dbc As GarvaNex.Common.TcDbClassLite
            Dim _ds As DataSet
            _ds = New DataSet
            _dbc = New GarvaNex.Common.TcDbClassLite
            _dbc.FileFullPath = DBFILEPATH
            _dbc.Password = "YOUR_DB_PASSWORD"
            'トランザクションテーブルを指定しておく(トランザクション名として使う)
            _dbc.NewConnection("", "M_kentab", 1)
            _dbc.DataAdapterCe.Fill(_ds)
            'プライマリキーセット
            _ds.Tables(0).PrimaryKey = New DataColumn() {_ds.Tables(0).Columns("MK_ID")}

            '座標の算出
            If Me._dlc Is Nothing Then
                Me._dlc = New GarvaNex.common.TcOfficeTool.ExcelToolV14
            End If

            Dim updateRow As S_UpdateList
            Dim _name As String
            Dim resDrs As DataRow()
            Dim keneigyoDrs() As DataRow
            Dim keneigyoDr As DataRow
            Me.Cursor = Cursors.WaitCursor
            ' InitLocalFileInfo runs for every entry, CSV included, before the extension is
            ' checked, which sets LastRow for the file just opened.
            For Each updateRow In Me._UpdateList
                'ファイルからファイル個別名を取得
                'ダウンロードを行ったので、自分自身から
                Me._dlc.InitLocalFileInfo(updateRow.name)
                _name = IO.Path.GetFileNameWithoutExtension(updateRow.name)

                'ＣＳＶである場合
                If IO.Path.GetExtension(updateRow.name) = ".csv" Then
                    'ないところから検索
                    resDrs = Nothing
                    ' A p file is searched by its whole name. Other files are searched by their
                    ' first two underscore-separated parts, so HP_area_01 searches %HP_area%. A
                    ' name without an underscore makes Split(...)(1) throw, which ends in the
                    ' Catch and returns False.
                    If IO.Path.GetFileName(_name).Substring(0, 1) = "p" Then
                        resDrs = _ds.Tables(0).Select("MK_FILENAME LIKE '%" & _name & "%'")
                    Else
                        resDrs = _ds.Tables(0).Select("MK_FILENAME LIKE '%" & _name.Split("_"c)(0) & "_" & _name.Split("_"c)(1) & "%'")
                    End If
                    If resDrs.Count > 0 Then
                        ' The first column's value of the first match is passed to Find, which
                        ' searches the MK_ID key; only that one row changes.
                        _ds.Tables(0).Rows.Find(resDrs(0)(0)).Item(5) = _name
                    Else
                        'なければ中止
                        Me._dlc.Dispose()
                        ' One file with no M_kentab row stops the update for all files, not just
                        ' that one.
                        Return False
                    End If
                Else
                    'ファイル名をもとに「♯」の検索を行う
                    keneigyoDrs = _ds.Tables(0).Select("MK_FILENAME LIKE '%" & _name & "%'")
                    If keneigyoDrs.Count > 0 Then
                        'すべての営業所を抽出し、専用処理を行う必要あり
                        For Each keneigyoDr In keneigyoDrs
                            ' The aggregate workbook's range ends in column G and every other
                            ' workbook's in column F, at the last row of the file just opened. A
                            ' LastRow of 512 gives G512 or F512.
                            If _name = "all-area" Then
                                _ds.Tables(0).Rows.Find(keneigyoDr(0)).Item(4) = "G" & CStr(Me._dlc.LastRow)
                            Else
                                _ds.Tables(0).Rows.Find(keneigyoDr(0)).Item(4) = "F" & CStr(Me._dlc.LastRow)
                            End If
                        Next
                    Else
                        '無い場合、中止
                        Me._dlc.Dispose()
                        Return False
                    End If
                End If

            Next
            Me._dlc.Dispose()

            ' With AcceptChangesDuringUpdate on, rows are marked unchanged as soon as they are
            ' saved.
            _dbc.DataAdapterCe.AcceptChangesDuringUpdate = True
            _dbc.DataAdapterCe.Update(_ds)
            Return True

        Catch ex As Exception
            If Me._dlc IsNot Nothing Then
                Me._dlc.Dispose()
            End If
            Return False
        Finally
            ' Finally resets the cursor on every return path, including the early False returns.
            Me.Cursor = Cursors.Default
        End Try
        
    End Function

#End Region

    ''' <summary>
    ''' Runs on the worker thread, inside the transaction begun on _dbc2. It deletes the tab's
    ''' existing rows, then inserts each source row under an ID from GetNewId. Every early Exit Sub,
    ''' and the outer Catch, sets _IsCancell, which makes the completion handler call
    ''' DoEndTransactionAuto with False; a run that reaches the end leaves the flag False and gets
    ''' True.
    ''' </summary>
    Private Sub bgwDBAccess_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwDBAccess.DoWork
        Try
            '変数の受け渡し
            Dim args As ST_ThredArg = CType(e.Argument, ST_ThredArg)

            'トランザクション開始
            Me._dbc2.DoBeginTransactionAuto("M_ADDRESS", 1)
            '全削除
            If args.tblName = "全体集約" Then
                ' The aggregate tab clears every row of the nine listed prefectures. Any other tab
                ' removes the rows whose MA_NAME is LIKE the tab name, with quotes doubled.
                Me._dbc2.UpdateDataAuto("DELETE FROM M_ADDRESS " & _
                                       "WHERE MA_NAME IN ('大阪府','京都府','奈良県','和歌山県'," & _
                                                         "'岐阜県','三重県','滋賀県','福井県','兵庫県')", 1)
            Else
                Me._dbc2.UpdateDataAuto("DELETE FROM M_ADDRESS " & _
                                       "WHERE MA_NAME LIKE '" & Replace(args.tblName, "'", "''") & "'", 1)
            End If

            'insert用のID取得
            Dim getID As String = Me._dbc2.GetNewId("M_ADDRESS", "MA_ID", 1, 1)
            ' An empty ID stops the run before any insert, after the delete has already executed
            ' inside the transaction.
            If getID = "" Then
                'IDが取得できていない場合、中止する
                MessageBox.Show("新規IDが取得できないため中止します。", "処理確認", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error, _
                                MessageBoxDefaultButton.Button1)
                Me._IsCancell = True
                Exit Sub
            End If

            Dim updDR As DataRow
            Dim updSQL As String = ""

            '更新
            If IO.Path.GetExtension(Me.txtFile.Text.Trim) = ".csv" Then
                ' txtFile cannot change during the import: the UI buttons are disabled, and the
                ' bulk loop sets the next file only after this worker has finished.
                Dim strFile As String = IO.Path.GetFileNameWithoutExtension(Me.txtFile.Text.Trim)
                ' Rows with an empty first column are skipped without a progress step. After that,
                ' a p file keeps a row only when column 1 starts with the tab name, and other CSVs
                ' only when column 0 does, comparing as many characters as the tab name has. A
                ' value shorter than the tab name makes Substring throw outside the inner Try, so
                ' the outer Catch cancels the whole import.
                For Each updDR In args.dsFrom.Tables(0).Rows
                    'キャンセル抜け
                    If bgwDBAccess.CancellationPending = True Then
                        Me._IsCancell = True
                        Exit Sub
                    End If
                    '空の場合、次の処理をskip
                    If updDR(0) Is DBNull.Value Then
                        Continue For
                    ElseIf CType(updDR(0), String) = "" Then
                        Continue For
                    End If

                    '処理対象の切り替え
                    If strFile.Substring(0, 1) = "p" Then
                        '「p」スタートの場合自治体毎
                        '引数テーブルから設定ファイル
                        If CType(updDR(1), String).Substring(0, args.tblName.Length) <> args.tblName Then
                            '自治体合致しない場合はskip
                            Continue For
                        End If
                    ElseIf CType(updDR(0), String).Substring(0, args.tblName.Length) <> args.tblName Then
                        '該当エリアでない場合、continue
                        Continue For
                    End If

                    Try
                        If strFile.Substring(0, 1) = "p" Then
                            ' p-file mapping: column 1 goes to MA_NAME, 2 to MA_CITY, 3 to MA_COM,
                            ' 0 to MA_GRP and 4 to MA_STRT, with MA_SUBG left empty. Text values
                            ' have single quotes doubled before they are placed in the SQL.
                            updSQL = "INSERT INTO M_ADDRESS " & _
                                        "(MA_ID, MA_NAME, MA_CITY, MA_COM, MA_GRP, MA_SUBG, MA_STRT) " & _
                                        "VALUES (" & getID & ", '" & _
                                                     Replace(CType(updDR(1), String), "'", "''") & "', '" & _
                                                     Replace(CType(updDR(2), String), "'", "''") & "', '" & _
                                                     Replace(TcUtilClass.StringConvert.Null2Space(updDR(3)), "'", "''") & "', '" & _
                                                     Replace(C_StringConverter.Null2Space(updDR(0)), "'", "''") & "', '', '" & _
                                                     Replace(C_StringConverter.Null2Space(updDR(4)), "'", "''") & "')"
                            Me._dbc2.UpdateDataAuto(updSQL, 1)
                        Else
                            ' Other CSV mapping: columns 0, 1 and 2 go to name, city and MA_COM,
                            ' and column 3 to MA_STRT. Column 4 is narrowed before Null2Int0 (Mono's
                            ' IsNumeric takes no full-width digits), so MA_GRP holds half-width digits.
                            updSQL = "INSERT INTO M_ADDRESS " & _
                                        "(MA_ID, MA_NAME, MA_CITY, MA_COM, MA_GRP, MA_SUBG, MA_STRT) " & _
                                        "VALUES (" & getID & ", '" & _
                                                     Replace(CType(updDR(0), String), "'", "''") & "', '" & _
                                                     Replace(CType(updDR(1), String), "'", "''") & "', '" & _
                                                     Replace(TcUtilClass.StringConvert.Null2Space(updDR(2)), "'", "''") & "', '" & _
                                                     TcUtilClass.ValueConvert.Null2Int0(StrConv(TcUtilClass.StringConvert.Null2Space(updDR(4)), VbStrConv.Narrow)).ToString() & "', '', '" & _
                                                     Replace(TcUtilClass.StringConvert.Null2Space(updDR(3)), "'", "''") & "')"
                            Me._dbc2.UpdateDataAuto(updSQL, 1)
                        End If

                        ' The next ID is fetched only after an insert succeeds, so a skipped row
                        ' does not use up an ID.
                        getID = Me._dbc2.GetNewId("M_ADDRESS", "MA_ID", 1, 1)
                    Catch ex As Exception
                        ' Yes skips the failing row without a progress step. No reports 10 to hide
                        ' the bar and marks the run cancelled.
                        If MessageBox.Show("データエラー" & vbCrLf & _
                                           ex.Message & vbCrLf & _
                                           "データをスキップして継続しますか？", _
                                           "処理確認", MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Error, _
                                           MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            Continue For
                        Else
                            bgwDBAccess.ReportProgress(10)
                            Me._IsCancell = True
                            Exit Sub
                        End If
                    End Try
                    ' Reporting 20 makes the UI thread show the missing-ID message before the loop
                    ' stops.
                    If getID = "" Then
                        'IDが取得できていない場合、中止する
                        bgwDBAccess.ReportProgress(20)
                        Me._IsCancell = True
                        Exit Sub
                    End If
                    ' Each inserted row reports 1, which advances the bar and the counter.
                    bgwDBAccess.ReportProgress(1)
                Next
            Else
                ' Excel rows are not filtered by tab name. Every row of the read range with a
                ' non-empty first column is inserted, except the aggregate's note rows.
                For Each updDR In args.dsFrom.Tables(0).Rows
                    'キャンセル抜け
                    If bgwDBAccess.CancellationPending = True Then
                        Me._IsCancell = True
                        Exit Sub
                    End If
                    '空の場合、次の処理をskip
                    If updDR(0) Is DBNull.Value Then
                        Continue For
                    ElseIf CType(updDR(0), String) = "" Then
                        Continue For
                    End If
                    Try
                        If args.tblName = "全体集約" Then
                            ' The cell is narrowed and trimmed before the comparison, so character
                            ' width and surrounding spaces do not affect the match.
                            If StrConv(C_StringConverter.Null2Space(updDR(5)), VbStrConv.Narrow).Trim = "緩和対象" Then
                                '全体集約の場合、「緩和対象」説明文の列があるので、それを除外する
                                Continue For
                            End If
                        End If
                        ' Excel mapping: column 0 goes to MA_NAME, 1 to MA_CITY, 2 to MA_COM and 3
                        ' to MA_STRT. Columns 4 and 5, narrowed and trimmed, go to MA_GRP and
                        ' MA_SUBG.
                        updSQL = "INSERT INTO M_ADDRESS " & _
                                    "(MA_ID, MA_NAME, MA_CITY, MA_COM, MA_GRP, MA_SUBG, MA_STRT) " & _
                                    "VALUES (" & getID & ", '" & _
                                                 Replace(CType(updDR(0), String), "'", "''") & "', '" & _
                                                 Replace(CType(updDR(1), String), "'", "''") & "', '" & _
                                                 Replace(TcUtilClass.StringConvert.Null2Space(updDR(2)), "'", "''") & "', '" & _
                                                 Replace(StrConv(TcUtilClass.StringConvert.Null2Space(updDR(4)), VbStrConv.Narrow).Trim, "'", "''") & "', '" & _
                                                 Replace(StrConv(TcUtilClass.StringConvert.Null2Space(updDR(5)), VbStrConv.Narrow).Trim, "'", "''") & "', '" & _
                                                 Replace(TcUtilClass.StringConvert.Null2Space(updDR(3)), "'", "''") & "')"
                        Me._dbc2.UpdateDataAuto(updSQL, 1)

                        getID = Me._dbc2.GetNewId("M_ADDRESS", "MA_ID", 1, 1)
                    Catch ex As Exception
                        If MessageBox.Show("データエラー" & vbCrLf & _
                                           ex.Message & vbCrLf & _
                                           "データをスキップして継続しますか？", _
                                           "処理確認", MessageBoxButtons.YesNo, _
                                           MessageBoxIcon.Error, _
                                           MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                            Continue For
                        Else
                            bgwDBAccess.ReportProgress(10)
                            Me._IsCancell = True
                            Exit Sub
                        End If
                    End Try
                    If getID = "" Then
                        'IDが取得できていない場合、中止する
                        bgwDBAccess.ReportProgress(20)
                        Me._IsCancell = True
                        Exit Sub
                    End If
                    bgwDBAccess.ReportProgress(1)
                Next
            End If
        Catch ex As Exception
            'エラー
            Me._IsCancell = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for the import's progress codes. Code 1 steps the bar and copies its
    ''' value into the counter; 10 hides the bar before a refused row stops the import; 20 shows the
    ''' missing-ID message. Any other value only resets visibility.
    ''' </summary>
    Private Sub bgwDBAccess_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwDBAccess.ProgressChanged
        '状況確認
        Me.tspCnt.Visible = True
        Me.tspTotal.Visible = True
        Me.tspProg.Visible = True
        Me.tspFileName.Visible = False

        '進行状況を更新
        Select Case e.ProgressPercentage
            Case 1
                '取得行数分プログレスバーを進める
                Me.tspProg.PerformStep()
                Me.tspCnt.Text = Me.tspProg.Value.ToString("#,##0")
            Case 10
                'プログレスバーの非表示
                Me.tspProg.Visible = False
            Case 20
                'エラーインサートできない場合
                MessageBox.Show("新規IDが取得できないため中止します。", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Select
        
    End Sub

    ''' <summary>
    ''' Ends the transaction begun in DoWork: False after a cancel or error, True otherwise. It then
    ''' unlocks the buttons and reloads the grid through btnView_Click. During a bulk refresh this
    ''' runs inside the DoEvents wait in bgwDownLoad_RunWorkerCompleted, which then moves on to the
    ''' next file.
    ''' </summary>
    Private Sub bgwDBAccess_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwDBAccess.RunWorkerCompleted
        If Me._IsCancell = True Then
            Me._dbc2.DoEndTransactionAuto(False, 1)
            Dim frm1 As New F_AutoCloseMessage
            frm1.lblMessage.Text = "キャンセル/中止しました"
            frm1.ShowDialog(Me)

        Else
            Me._dbc2.DoEndTransactionAuto(True, 1)
            Dim frm2 As New F_AutoCloseMessage
            frm2.lblMessage.Text = "取込完了しました"
            frm2.ShowDialog(Me)
        End If
        Me.ChangeStatusVisible()
        Me.btnView_Click(sender, e)
        'カーソル制御
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Walks M_LOCATION on the worker thread. Column 3 is the enabled flag, column 0 the id, column
    ''' 1 the source location and column 2 the stored date. Each enabled file is opened with a local
    ''' path and its date is read; only files dated later than the stored date go into _UpdateList.
    ''' Files that cannot be opened or dated are skipped, and an exception ends the loop quietly,
    ''' keeping what was already listed.
    ''' </summary>
    Private Sub bgwDownLoad_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgwDownLoad.DoWork
        Try

            Dim dr As DataRow
            Dim dlc As C_GroupAnlyzerForCSV
            Dim newDate As Date
            If Me._dlc Is Nothing Then
                Me._dlc = New GarvaNex.common.TcOfficeTool.ExcelToolV14
            End If
            For Each dr In Me._dsURL.Tables(0).Rows
                If bgwDownLoad.CancellationPending = True Then
                    Me._IsCancell = True
                    Exit For
                End If
                'チェックがない場合は対象外
                If CBool(dr.Item(3)) = False Then
                    Continue For
                End If

                Dim _value As New S_UpdateList
                _value.id = CType(dr.Item(0), Integer)
                ' The local path is the current directory plus the file name taken from column 1.
                ' The import and UpdateDateLocation later compare against this exact string.
                _value.name = System.IO.Path.Combine(System.Environment.CurrentDirectory, System.IO.Path.GetFileName(CStr(dr.Item(1))))
                'ダウンロード開始を伝える
                bgwDownLoad.ReportProgress(10, _value.name)


                If IO.Path.GetExtension(_value.name) = ".xls" Then
                    If Not _dlc.InitRemoteFileInfo(CStr(dr.Item(1)), _value.name, True, "", "", True) Then

                        _dlc.BookClose()
                        Continue For
                    End If

                    ' The date comes from GetCellValue(1, 5, 1) and is narrowed before Date.Parse,
                    ' so full-width digits still parse. An empty cell is accepted only for
                    ' all-area.xls, which takes the current time and jumps past the CSV branch.
                    ' Any other workbook without a date is closed and skipped.
                    Dim lastName As String = CType(Me._dlc.GetCellValue(1, 5, 1), String)
                    If lastName = Nothing Then
                        If System.IO.Path.GetFileName(_value.name) = "all-area.xls" Then
                            '全体集約
                            newDate = Now
                            GoTo SKIP_DAY
                        Else
                            '別名ファイル
                            _dlc.BookClose()
                            Continue For
                        End If
                    Else
                        newDate = Date.Parse(StrConv(lastName, VbStrConv.Narrow))
                    End If
                Else
                    dlc = New C_GroupAnlyzerForCSV(_value.name)
                    If Not dlc.InitRemoteFileInfo(CStr(dr.Item(1)), "", True, "", "", True) Then
                        Continue For
                    Else
                        newDate = dlc.GetUpdateDate()
                    End If
                End If


SKIP_DAY:
                ' Nothing compared with a Date means its default value, so a file whose date comes
                ' back as that default is skipped.
                If newDate = Nothing Then
                    Continue For
                End If
                ' Only strictly newer files are listed; a file whose date equals the stored one is
                ' left out.
                If CDate(dr.Item(2)) < newDate Then
                    '更新対象
                    _value.newDate = newDate
                    Me._UpdateList.Add(_value)

                End If
            Next
            Me._dlc.Dispose()
        Catch ex As Exception
            '無視
        End Try
    End Sub

    ''' <summary>
    ''' While files are fetched, the counter and bar are hidden, and the status text names the file
    ''' passed as UserState with code 10.
    ''' </summary>
    Private Sub bgwDownLoad_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwDownLoad.ProgressChanged
        Try
            Me.tspProg.Visible = False
            Me.tspCnt.Visible = False
            Me.tspTotal.Visible = False
            Me.tspFileName.Text = CStr(e.UserState) & "　ダウンロード中"
            Me.tspFileName.Visible = True
        Catch ex As Exception
            'プログレスバーですから無視
        End Try
    End Sub

    ''' <summary>
    ''' Continues the bulk refresh on the UI thread. Unless the run was cancelled, it updates
    ''' M_kentab through UpdateMaster, then imports each listed file in order by setting txtFile,
    ''' turning on _IsAllUpdate and calling btnInport_Click. Each import runs on bgwDBAccess, so the
    ''' loop waits with DoEvents and 100 ms sleeps until the previous import finishes. A pending
    ''' cancellation stops the remaining files.
    ''' </summary>
    Private Sub bgwDownLoad_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwDownLoad.RunWorkerCompleted
        Try
            'キャンセル時は、取込を行わない
            If Me._IsCancell = True Then
                Dim frm1 As New F_AutoCloseMessage()
                frm1.lblMessage.Text = "キャンセル/中止しました"
                frm1.ShowDialog(Me)
            Else
                Dim frm2 As New F_AutoCloseMessage()
                frm2.lblMessage.Text = "ダウンロード完了"
                frm2.ShowDialog(Me)

                '更新対象がない場合は終了
                If Me._UpdateList.Count = 0 Then
                    ' With nothing newer, the refresh ends here without touching M_kentab.
                    Me.tspFileName.Text = "更新対象はありません。"
                    Exit Sub
                End If

                Me.tspCnt.Visible = False
                Me.tspTotal.Visible = False
                Me.tspProg.Visible = False
                Me.tspFileName.Text = "更新対象： " & CStr(Me._UpdateList.Count) & " 件"
                Me.tspFileName.Visible = True

                'DBの更新
                'ファイル→データベース→環境マスタ(ファイル別)更新
                If Not Me.UpdateMaster() Then
                    'ＤＢの場合、分割せず実行した場合、分割数が異なることがあるようだ
                    '余計な実行が走るかもしれないので、ダウンロードできなかったものは実行しないことにする

                    '中止
                    Dim msg As String = "環境マスタの更新に失敗しました。"
                    ' A failed master update stops the refresh before any import, because each
                    ' import reads its tab and range from M_kentab.
                    MessageBox.Show(msg, "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    Exit Sub
                Else
                    frm2.lblMessage.Text = "環境マスタ更新完了"
                    frm2.ShowDialog(Me)
                End If

                'ファイルをオープン後、処理実行を行う
                Dim task As Boolean = False
                For Each tmpFile As S_UpdateList In Me._UpdateList
                    ' Exit For inside this While leaves the whole file loop. task records that
                    ' exit, so the final wait and the completion message are skipped.
                    While Me.bgwDBAccess.IsBusy
                        '排他処理
                        Application.DoEvents()
                        'タスク終了中
                        If Me.bgwDBAccess.CancellationPending = True Then
                            task = True
                            Exit For
                        End If
                        System.Threading.Thread.Sleep(100)
                    End While


                    Me.txtFile.Text = tmpFile.name
                    '全更新区分をON
                    Me._IsAllUpdate = True
                    ' btnInport_Click returns as soon as the worker starts, so the next pass waits
                    ' in the While above.
                    Me.btnInport_Click(sender, e)
                Next

                ' Waits for the last file's import to finish before the completion message is
                ' shown and before _IsAllUpdate is cleared.
                If task = False Then
                    '終了を確認する
                    While Me.bgwDBAccess.IsBusy
                        '排他処理
                        Application.DoEvents()
                        If Me.bgwDBAccess.CancellationPending = True Then
                            task = True
                            Exit While
                        End If
                        System.Threading.Thread.Sleep(100)
                    End While
                End If

                If task = False Then
                    frm2.lblMessage.Text = "全て更新完了"
                    frm2.ShowDialog(Me)
                End If
                ' Cleared after the loop so that later manual imports neither write M_LOCATION
                ' dates nor replace their usual messages.
                Me._IsAllUpdate = False
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
