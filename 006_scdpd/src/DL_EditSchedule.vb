' Loads the schedule CSV from the Data folder under the start-up path into a DataTable and shows
' it in a grid for editing. On OK, it writes the grid's table back over the same file. The load
' fills the shared field scd_dt, which is both the grid's data source and the target of keyboard
' pasting, so copy, paste and save rely on a successful load. Ctrl+C records a row range in two
' fields, and Ctrl+V inserts copies of that range at the current row.
Imports GarvaNex.Common

Public Class DL_EditSchedule
    ''' <summary>
    ''' Table read from the CSV and bound to dgvList, so grid edits and pasted rows land here, and
    ''' csvWrite reads the same rows back through DataSource.
    ''' </summary>
    Private scd_dt As DataTable
    ''' <summary>
    ''' Inclusive row range recorded by Ctrl+C, with the smaller index here; -1 in both means there
    ''' is nothing to paste.
    ''' </summary>
    Private copyStartIndex As Integer
    Private copyEndIndex As Integer

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Marks all edits and pasted rows as accepted before the file is rewritten from them.
        scd_dt.AcceptChanges()
        If csvWrite() = True Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            ' A failed write closes with Abort instead of OK, so the caller can tell the file was
            ' not saved.
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' Nothing is written on this path; the file keeps its previous contents.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub DL_EditSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim tableName As String = "schedule.csv"
            Dim cs As String
            Dim dbCls As New TcDbClassLite

            dbCls.IsHeaderFieldUse = True

            ' Same fixed path that csvWrite overwrites on OK.
            dbCls.FileFullPath = Application.StartupPath & "\Data\" & tableName
            ' The header row supplies the column names, and the whole file is selected as one
            ' table.
            dbCls.NewConnection("", "", TcDbClassLite.FILETYPE.CSV)
            cs = "SELECT * FROM [" & tableName & "]"

            ''レコードデータを返されたデータセットにフィルしていく
            Dim ds As DataSet = dbCls.SelectData(cs, TcDbClassLite.FILETYPE.CSV, TcDbClassLite.TRN_TYPE.NONE)

            ''データがない場合はnothingが入るのでnothingの場合はエラー
            If Not ds Is Nothing AndAlso _
               ds.Tables(0).Rows.Count >= 0 Then
                scd_dt = ds.Tables(0)
            Else
                MessageBox.Show("システムDBエラー", _
                                "エラー", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error, _
                                MessageBoxDefaultButton.Button1)
            End If

            ' An empty file shows a warning and returns with the grid left unbound.
            If scd_dt.Rows.Count <= 0 Then
                MessageBox.Show("指定日のデータがありません", _
                                "エラー", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning, _
                                MessageBoxDefaultButton.Button1)

                Return
            End If

            dgvList.Rows(0).Frozen = True

            Dim style As New DataGridViewCellStyle()

            dgvList.DataSource = scd_dt
            style.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvList.ColumnHeadersDefaultCellStyle = style
            dgvList.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Sunken

        Catch ex As Exception
            ' Any exception during loading closes the dialog with Abort.
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            Me.Close()
        End Try

    End Sub

    Private Function csvWrite() As Boolean
        Try
            Dim dt As DataTable = dgvList.DataSource
            Dim filename As String = Application.StartupPath & "\Data\schedule.csv"

            Dim sjisEnc As System.Text.Encoding = _
                System.Text.Encoding.GetEncoding("Shift_JIS")

            ' False overwrites the file instead of appending, and the file is encoded as
            ' Shift_JIS; any exception in the write makes the method return False.
            Using sw As New System.IO.StreamWriter( _
                filename, _
                False, _
                sjisEnc)

                Dim columnCount As Integer = dt.Columns.Count
                Dim lastColumnIdx As Integer = columnCount - 1

                'ヘッダを書き込む
                For i As Integer = 0 To columnCount - 1
                    ' Each header is taken from the column Caption and always quoted; with three
                    ' columns, lastColumnIdx is 2, so commas follow only columns 0 and 1.
                    Dim columnHName As String = dt.Columns(i).Caption

                    'ダブルクォート付与
                    columnHName = """" & columnHName & """"

                    sw.Write(columnHName)
                    '最後のヘッダでなければ，カンマを書き込む
                    If lastColumnIdx > i Then
                        sw.Write(","c)
                    End If
                Next
                '改行
                sw.Write(vbCrLf)

                'レコードを書き込む
                For Each dr As DataRow In dt.Rows
                    For i As Integer = 0 To columnCount - 1
                        Dim record As String

                        record = dr(i).ToString()

                        ' Only columns 0, 1, 2 and 4 are quoted, so a row a,b,c,d,e is written as
                        ' "a","b","c",d,"e".
                        Select Case i
                            Case 0, 1, 2, 4
                                record = """" & record & """"   '文字列は引用符をまいておく
                        End Select

                        sw.Write(record)
                        '最後のレコードでなければ，カンマを書き込む
                        If lastColumnIdx > i Then
                            sw.Write(","c)
                        End If
                    Next
                    '改行
                    sw.Write(vbCrLf)
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    Private Sub dgvList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvList.KeyDown
        Try
            If e.Modifiers = Keys.Control Then


                Select Case e.KeyCode
                    Case Keys.C
                        If dgvList.SelectedRows.Count > 0 Then
                            ' SelectedRows follows selection order, so its first and last entries
                            ' are swapped when needed; selecting rows 5 up to 3 gives start 3 and
                            ' end 5, and the range includes every row in between, selected or not.
                            copyStartIndex = dgvList.SelectedRows(dgvList.SelectedRows.Count - 1).Index
                            copyEndIndex = dgvList.SelectedRows(0).Index
                            If copyEndIndex < copyStartIndex Then
                                Dim kk As Integer = copyEndIndex
                                copyEndIndex = copyStartIndex
                                copyStartIndex = kk
                            End If
                        Else
                            ' With no selection, the range is cleared and Ctrl+V does nothing.
                            copyEndIndex = -1
                            copyStartIndex = -1
                        End If

                    Case Keys.V
                        If copyStartIndex >= 0 And copyEndIndex >= 0 Then
                            Dim BaseIndex As Integer = dgvList.CurrentRow.Index
                            ' Source rows are captured before any insert, because each InsertAt
                            ' shifts the indices of later rows and could make the loop copy newly
                            ' inserted rows.
                            Dim srcRows As New List(Of DataRow)
                            For k As Integer = copyStartIndex To copyEndIndex
                                srcRows.Add(scd_dt.Rows(k))
                            Next
                            For i As Integer = copyStartIndex To copyEndIndex
                                Dim row As DataRow = scd_dt.NewRow
                                For j As Integer = 0 To scd_dt.Columns.Count - 1
                                    row.Item(j) = srcRows(i - copyStartIndex).Item(j)
                                Next
                                ' With range 3..5 and current row 7, copies go to 7, 8 and 9, and
                                ' the old row 7 moves to 10.
                                scd_dt.Rows.InsertAt(row, BaseIndex)
                                BaseIndex = BaseIndex + 1
                            Next

                        End If

                End Select
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cmsRightClick_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsRightClick.Click
        Try

        Catch ex As Exception


        End Try
    End Sub
End Class
