' Shows the mail log table from the local database in a grid and lets the user delete log rows.
' The load handler opens the connection, fills the dataset and shows the first row's header text.
' Clicking a row shows that row's header text. The delete handler removes either the selected rows
' or all rows from the bound table and writes the change back through the same adapter. The form
' must load before any delete can run.
Imports GarvaNex.Common
Public Class F_MailLog
    ''' <summary>
    ''' Created in the load handler and reused by the delete handler, whose Update call relies on
    ''' the adapter that filled _ds.
    ''' </summary>
    Dim _dbc As TcDbClassLite
    Dim _ds As DataSet

    Private Sub F_MailLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            _dbc = New TcDbClassLite
            _dbc.Password = "YOUR_DB_PASSWORD"
            _dbc.FileFullPath = DBFILEPATH
            _dbc.NewConnection("", "T_MAILLOG", TcDbClassLite.FILETYPE.SDF_TABLE)

            _ds = New DataSet()
            _dbc.DataAdapterCe.Fill(_ds)
            dgvList.DataSource = _ds.Tables(0)
            dgvList.RowHeadersVisible = False

            ' Columns are addressed by position, so the table must have at least five columns in
            ' this order; with fewer, an exception is raised and the error box is shown.
            dgvList.Columns(0).Width = 40
            dgvList.Columns(0).HeaderText = "ID"
            dgvList.Columns(1).Width = 80
            dgvList.Columns(1).HeaderText = "From"
            dgvList.Columns(2).Width = 80
            dgvList.Columns(2).HeaderText = "Subject"
            dgvList.Columns(3).Width = 160
            dgvList.Columns(3).HeaderText = "Header"
            dgvList.Columns(4).Width = 100
            dgvList.Columns(4).HeaderText = "受信時間"

            If _ds.Tables(0).Rows.Count > 0 Then
                dgvList.Rows.GetFirstRow(DataGridViewElementStates.Displayed)
                ' Shows the first row's header on open, so the text box matches the grid's initial
                ' row before any click.
                txtHeaders.Text = C_StringConverter.Null2Space(_ds.Tables(0).Rows(0)("TM_HEADER"))
            End If
            ' Deletion defaults to selected rows only.
            rdoSelectDel.Checked = True
        Catch ex As Exception
            MessageBox.Show("システムエラー" + ControlChars.CrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub dgvList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvList.Click
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)

            Dim workRow As DataGridViewRow

            ' With several rows selected, each one overwrites the text box, so the last row
            ' enumerated is the one shown.
            For Each workRow In dgv.SelectedRows
                If workRow.Selected = True Then
                    txtHeaders.Text = C_StringConverter.Null2Space(dgv.Rows(workRow.Index).Cells("TM_HEADER").Value)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim res As DialogResult = MessageBox.Show( _
               "ログを削除します。(戻せません)" + ControlChars.CrLf + "よろしいですか？", "処理確認", _
                   MessageBoxButtons.YesNo, _
                   MessageBoxIcon.Question, _
                   MessageBoxDefaultButton.Button1)

            If res = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            If dgvList.Rows.Count > 0 Then
                If rdoAllDel.Checked Then
                    ' Deleting a bound row takes it out of the grid and shifts the rows after it,
                    ' so the loop runs from the end to keep the remaining indexes valid.
                    For i = dgvList.Rows.Count - 1 To 0 Step -1
                        CType(dgvList.Rows(i).DataBoundItem, DataRowView).Delete()   ' the bound row (Mono's RemoveAt drops only the grid's)
                    Next
                Else
                    For i = dgvList.Rows.Count - 1 To 0 Step -1
                        If dgvList.Rows(i).Selected Then
                            CType(dgvList.Rows(i).DataBoundItem, DataRowView).Delete()
                        End If
                    Next
                End If

                ' Update must run first, because it writes the Deleted rows to the database.
                ' AcceptChanges then drops them from the table. In the reverse order, the
                ' deletions would be discarded without being saved.
                _dbc.DataAdapterCe.Update(_ds.Tables(0))
                _ds.Tables(0).AcceptChanges()

                Dim f As New F_AutoCloseMessage
                f.lblMessage.Text = "削除しました"
                f.ShowDialog(Me)
            End If
        Catch ex As Exception
            MessageBox.Show("システムエラー" + ControlChars.CrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

End Class
