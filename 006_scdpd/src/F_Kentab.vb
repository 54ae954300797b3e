' Edits the M_kentab table of the local database in a grid. Load opens a TcDbClassLite connection,
' fills the DataSet `_ds` through its data adapter, binds table 0 to dgvList and labels the
' columns. Update gives new rows their IDs, then writes every pending change back through the same
' adapter. Closing warns when any row still holds unsaved changes. Both handlers depend on the
' `_conl` and `_ds` set up by Load.
Imports GarvaNex.Common

Public Class F_Kentab

    Private _conl As TcDbClassLite
    Private _ds As DataSet

    Private Sub F_Kentab_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' If Load failed before or during Fill, there is no table to check, so the form closes
        ' without a prompt.
        If _ds Is Nothing OrElse _ds.Tables.Count = 0 Then
            Exit Sub
        End If

        For Each val As DataRow In _ds.Tables(0).Rows
            ' The first changed row shows a single prompt. Yes closes the form and drops the
            ' edits. No cancels the close.
            If val.RowState <> DataRowState.Unchanged Then
                If MessageBox.Show("変更は反映されません。よろしいですか？", "処理確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                Else
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' 画面初期化
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub F_Kentab_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            '接続情報の初期化
            _conl = New TcDbClassLite
            _conl.Password = "YOUR_DB_PASSWORD"
            _conl.FileFullPath = DBFILEPATH
            _conl.NewConnection("", "M_kentab", TcDbClassLite.FILETYPE.GENERAL)

            '全データ取得
            _ds = New DataSet
            _conl.DataAdapterCe.Fill(_ds)
            Me.dgvList.RowHeadersWidth = 20
            Dim colorStyle As DataGridViewCellStyle = New DataGridViewCellStyle
            colorStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            ' The column settings below go by position, so the table must have at least seven
            ' columns in this order. ID is read-only because Update assigns it.
            Me.dgvList.DataSource = _ds.Tables(0)
            Me.dgvList.Columns(0).HeaderText = "ID"
            Me.dgvList.Columns(0).ReadOnly = True
            Me.dgvList.Columns(0).Width = 30
            Me.dgvList.Columns(1).HeaderText = "県名"
            Me.dgvList.Columns(1).Width = 80
            Me.dgvList.Columns(2).HeaderText = "TAB名"
            Me.dgvList.Columns(2).Width = 80
            Me.dgvList.Columns(3).HeaderText = "開始Cell"
            Me.dgvList.Columns(3).Width = 80
            Me.dgvList.Columns(4).HeaderText = "終了Cell"
            Me.dgvList.Columns(4).Width = 80
            Me.dgvList.Columns(5).HeaderText = "ファイル名"
            Me.dgvList.Columns(5).Width = 100
            Me.dgvList.Columns(6).HeaderText = "電力会社"
            Me.dgvList.Columns(6).Width = 80
        Catch ex As Exception
            MessageBox.Show("DBエラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Me.Close()
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            EndGridRowEdit(dgvList)   ' Mono's grid leaves its row in edit when a button takes the focus
            ' New rows get consecutive IDs in table order. For example, if this returns "12" and
            ' two rows were added, they become 12 and 13.
            Dim id As String = _conl.GetNewId("M_kentab", "MK_ID", TcDbClassLite.FILETYPE.GENERAL, TcDbClassLite.TRN_TYPE.CREATE)

            For Each val As DataRow In _ds.Tables(0).Rows
                If val.RowState = DataRowState.Added Then
                    val(0) = CInt(id)
                    id = (CInt(id) + 1).ToString
                End If
            Next

            '強制変更
            _conl.DataAdapterCe.AcceptChangesDuringUpdate = True

            ' Accepting changes during Update marks each written row Unchanged, so closing
            ' afterwards raises no prompt.
            _conl.DataAdapterCe.Update(_ds.Tables(0))

            Dim f As New F_AutoCloseMessage
            f.lblMessage.Text = "更新しました"
            f.ShowDialog(Me)
        Catch ex As Exception
            ' Rows that were not written keep their changed state, so a later close still warns
            ' about them.
            MessageBox.Show("DBエラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
