' Edits a table from a SQL CE database in a data grid and writes the changes back. Load fills a
' DataSet through the connection object's data adapter and binds its first table to the grid.
' Update numbers any added rows and sends the table back through the same adapter. Closing warns
' if any row differs from its loaded state. All handlers share _con and _ds, so update and the
' close check depend on Load having filled them.
Imports System.Windows.Forms
Imports GarvaNex.Common

Public Class F_scmaster
    Dim _con As TcDbClassLite
    Dim _ds As DataSet

    Private Sub F_scmaster_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If Load failed before Fill, _ds is Nothing or has no tables, so the form closes without
        ' a prompt.
        If _ds Is Nothing OrElse _ds.Tables.Count = 0 Then
            Exit Sub
        End If
        'DataSetをチェックし、変更かついずれかの行があればキャンセルする
        Dim row As DataRow
        ' Added, modified or deleted rows all count. The first such row asks once: Yes lets the
        ' close go on, No cancels it.
        For Each row In _ds.Tables(0).Rows
            If row.RowState <> DataRowState.Unchanged Then
                If MessageBox.Show("変更は反映されません。よろしいですか？", "処理確認", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                Else
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Next
    End Sub

    Private Sub F_scmaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            _con = New TcDbClassLite
            _con.Password = "<DB_PASSWORD>"
            _con.FileFullPath = DBFILEPATH
            _con.NewConnection("", "M_SCMASTER", TcDbClassLite.FILETYPE.SQLCE)

            'データテーブル用のＤＳを取得する
            _ds = New DataSet
            ' The grid and the update code both rely on Fill placing the result in Tables(0).
            _con.DataAdapterCe.Fill(_ds)

            '画面表示(gridview)
            dgvList.RowHeadersWidth = 8
            'Alignment（並び方向）プロパティに、MiddleCenter（中央上下左右）を設定する
            Dim style As New DataGridViewCellStyle
            style.Alignment = DataGridViewContentAlignment.MiddleCenter

            dgvList.DataSource = _ds.Tables(0)
            'ColumnHeaderの中央寄にする
            dgvList.ColumnHeadersDefaultCellStyle = style

            ' Columns are set by position, so this assumes the query returns the ID first, then
            ' start time, end time and the fourth column. IDs are read-only because update assigns
            ' them.
            dgvList.Columns(0).HeaderText = "ID"
            dgvList.Columns(0).ReadOnly = True
            dgvList.Columns(0).Width = 40
            dgvList.Columns(1).HeaderText = "開始時間"
            dgvList.Columns(1).Width = 70
            dgvList.Columns(1).DefaultCellStyle = style
            dgvList.Columns(2).HeaderText = "終了時間"
            dgvList.Columns(2).Width = 70
            dgvList.Columns(2).DefaultCellStyle = style
            dgvList.Columns(3).HeaderText = "電力会社"
            dgvList.Columns(3).Width = 70


        Catch ex As Exception
            ' Any setup failure closes the form.
            MessageBox.Show("DBエラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Close()
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        Try
            EndGridRowEdit(dgvList)   ' Mono's grid leaves its row in edit when a button takes the focus
            '新規データ向けのID更新
            Dim newid As String = _con.GetNewId("M_SCMASTER", "MS_ID", TcDbClassLite.FILETYPE.SQLCE, TcDbClassLite.TRN_TYPE.NEW_SC)
            Dim row As DataRow
            For Each row In _ds.Tables(0).Rows
                If row.RowState = DataRowState.Added Then
                    row.Item(0) = CInt(newid)
                    newid = (CInt(newid) + 1).ToString
                End If
            Next

            ' Rows that are written become Unchanged, so closing afterwards does not prompt for
            ' them.
            _con.DataAdapterCe.AcceptChangesDuringUpdate = True
            _con.DataAdapterCe.Update(_ds.Tables(0))

            Dim aMsg As New F_AutoCloseMessage
            aMsg.lblMessage.Text = "更新しました"
            aMsg.ShowDialog(Me)

        Catch ex As Exception
            MessageBox.Show("DBエラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing still passes through FormClosing, so unsaved edits are still checked.
        Me.Close()
    End Sub
End Class
