''' <summary>
''' A dialog for editing the rows of the M_LOCATION table in a grid. Load opens the connection,
''' fills a DataSet and binds its first table to the grid. OK gives new rows IDs, saves all changes
''' through the same data adapter, and closes the dialog. Closing with unsaved row changes asks the
''' user to confirm before the changes are dropped.
''' </summary>
Public Class DL_Location

    ' メモ:モデル表示の再生成を容易にするために、
    ' OKボタンおよびキャンセルボタンのハンドラコードは各ファイルに記載します。

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            EndGridRowEdit(dgvList)   ' Mono's grid leaves its row in edit when a button takes the focus
            Dim msgForm As F_AutoCloseMessage
            ' IDs for new rows start at the value returned here and go up by one per added row.
            ' For example, "7" with two added rows gives them 7 and 8. This relies on column 0
            ' being the ID column.
            Dim newId As String = _con.GetNewId("M_LOCATION", "MR_ID", GarvaNex.Common.TcDbClassLite.FILETYPE.SQLCE, GarvaNex.Common.TcDbClassLite.TRN_TYPE.NONE)
            For Each r As DataRow In _ds.Tables(0).Rows
                If (r.RowState = DataRowState.Added) Then
                    r.Item(0) = CInt(newId)
                    newId = (CInt(newId) + 1).ToString()
                End If
            Next

            ' Saved rows are reset to Unchanged, so the Close that follows does not trigger the
            ' unsaved-changes prompt.
            _con.DataAdapterCe.AcceptChangesDuringUpdate = True

            _con.DataAdapterCe.Update(_ds.Tables(0))
            msgForm = New F_AutoCloseMessage()
            msgForm.lblMessage.Text = "更新しました"
            msgForm.ShowDialog(Me)
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            MessageBox.Show("DBエラー", "エラー", _
            MessageBoxButtons.OK, MessageBoxIcon.Error, _
            MessageBoxDefaultButton.Button1)
            ' On failure the rows keep their pending states, so any close that follows still
            ' raises the confirmation prompt.
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private _con As GarvaNex.Common.TcDbClassLite
    Private _ds As DataSet

    Private Sub DL_Location_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' This guard covers a failed Load, where the DataSet may never have been filled.
        If _ds Is Nothing OrElse _ds.Tables.Count = 0 Then Exit Sub

        For Each r As DataRow In _ds.Tables(0).Rows
            ' The first added, modified or deleted row decides. Yes lets the form close, and No
            ' cancels the close.
            If r.RowState <> DataRowState.Unchanged Then
                If MessageBox.Show("変更は反映されません。よろしいですか？", "処理確認", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                            MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes _
                    Then Exit Sub
                e.Cancel = True
                Exit Sub
            End If
        Next

    End Sub

    Private Sub DL_Location_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            _con = New GarvaNex.Common.TcDbClassLite()
            _con.Password = DBPASS
            _con.FileFullPath = DBFILEPATH ' "\Data\DB_KEIKAKUTEIDEN.sdf"
            _con.NewConnection("", "M_LOCATION")

            _ds = New DataSet()
            ' The later setup code indexes columns by position, so it expects the adapter's query
            ' to return at least four columns in ID, URL, date, target order.
            _con.DataAdapterCe.Fill(_ds)

            dgvList.DataSource = _ds.Tables(0)

            dgvList.RowHeadersWidth = 8

            Dim cellStyle As New DataGridViewCellStyle() With {.Alignment = DataGridViewContentAlignment.MiddleCenter}
            dgvList.ColumnHeadersDefaultCellStyle = cellStyle
            dgvList.Columns(0).HeaderText = "ID"
            dgvList.Columns(0).ReadOnly = True
            dgvList.Columns(0).Width = 40
            dgvList.Columns(1).HeaderText = "URL"
            ' The URL column takes the width left over after fixed allowances. For example, a
            ' 600-pixel grid gives 600-20-40-100-90 = 350.
            dgvList.Columns(1).Width = dgvList.Width - 20 - 40 - 100 - 90
            dgvList.Columns(1).DefaultCellStyle = New DataGridViewCellStyle() With {.Alignment = DataGridViewContentAlignment.MiddleRight}
            dgvList.Columns(2).HeaderText = "最終更新日"
            dgvList.Columns(2).Width = 100
            cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvList.Columns(2).DefaultCellStyle = cellStyle
            dgvList.Columns(3).HeaderText = "更新対象"
            dgvList.Columns(3).Width = 80
            dgvList.Columns(3).DefaultCellStyle = cellStyle


        Catch ex As Exception
            MessageBox.Show("DBエラー", "エラー", _
            MessageBoxButtons.OK, MessageBoxIcon.Error, _
            MessageBoxDefaultButton.Button1)
            Me.Close()
        End Try

    End Sub
End Class
