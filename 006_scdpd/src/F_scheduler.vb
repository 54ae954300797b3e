' Keeps a month-and-day schedule table, T_SCHEDULE, for several power companies. On the view side
' the user picks a company, group and subgroup and sees the entries for the date selected in
' mcSchedule. On the insert side the user picks a company, one or more groups, a subgroup and a
' time slot, and rows are added for every bolded calendar date. Every filter change, insert and
' date change ends in lbxGrp_SelectedIndexChanged, which swaps in a freshly queried _dsSchedule
' bound to dgvList. Load must run first, because it creates _dbc and, through BuildList and
' SetTimeTable, fills the list controls and _dsScMaster that the other handlers read.
Public Partial Class F_scheduler
    Private _dsGroup As DS_Group
    ''' <summary>
    ''' Holds the rows shown in dgvList. Each refresh replaces the whole DataSet, so changes not yet
    ''' saved through btnUpd are dropped along with the old set when the filter, date or company
    ''' changes.
    ''' </summary>
    Private _dsSchedule As DataSet
    ''' <summary>
    ''' Holds the time-slot master rows loaded by SetTimeTable. btnIns_Click searches this set by
    ''' MS_ID and copies columns 1 and 2 of the match into each new schedule row.
    ''' </summary>
    Private _dsScMaster As DataSet
    ''' <summary>
    ''' Connection to T_SCHEDULE, created in Load. Its DataAdapterCe both fills _dsSchedule and
    ''' writes it back, and SelectData on it serves the filtered view, so it must exist before any
    ''' refresh or save.
    ''' </summary>
    Private _dbc As GarvaNex.Common.TcDbClassLite
    ''' <summary>
    ''' True while Ctrl is held on the calendar. KeyDown sets it and KeyUp clears it; MouseDown
    ''' reads it to decide whether a click adds a date to the bolded set or replaces the set.
    ''' </summary>
    Private IsCntrolPress As Boolean

    ''' <summary>
    ''' 終了時処理
    ''' </summary>
    Private Sub F_scheduler_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim dr As DataRow
        ' The first row in the current set whose state is not Unchanged raises a single prompt,
        ' whatever the other rows hold. Rows saved by btnUpd or added by btnIns_Click are
        ' Unchanged here because the adapter accepts changes during update. Rows flagged through
        ' cbxAll count as changed.
        If _dsSchedule.Tables(0).Rows.Count > 0 Then
            For Each dr In _dsSchedule.Tables(0).Rows
                If dr.RowState <> DataRowState.Unchanged Then
                    If MessageBox.Show("変更が保存されていません。" + vbCrLf + _
                                       "保存せずに終了しますか？", "処理確認", _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Exclamation, _
                                       MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        ' Yes leaves e.Cancel untouched, so the close goes ahead; the remaining
                        ' rows are not checked.
                        Exit Sub
                    Else
                        ' No cancels the close, so the user can still press btnUpd.
                        e.Cancel = True
                        Exit Sub
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' 本フォーム初期処理
    ''' </summary>
    ''' <param name="sender">起動元</param>
    ''' <param name="e">パラメータ</param>
    Private Sub F_scheduler_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Try
            ' The field connection is bound to T_SCHEDULE here. Every refresh and every save in
            ' the form goes through it.
            _dbc = New GarvaNex.Common.TcDbClassLite
            _dbc.Password = "YOUR_DB_PASSWORD"
            _dbc.FileFullPath = DBFILEPATH
            _dbc.NewConnection("", "T_SCHEDULE", GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)
            ''デフォルトの設定
            BuildList()
            ' This loads the whole table, with no company or date filter. It stays in the grid
            ' until lbxGrp_SelectedIndexChanged is rerun after the company is set below. Setting
            ' an index the list already has does not raise SelectedIndexChanged.
            GetSchedule()
            '電力会社をデフォルトの物に設定
            Select Case IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)
                ' Indices 0 to 5 follow the row order BuildList gives both company tables: TOKYO,
                ' TOHOKU, KANSAI, QSHUU, SHIKOKU, HOKKAIDO. Both lists take the same index, so the
                ' view and insert sides start on the same company. When the index changes, the
                ' companies' SelectedIndexChanged handlers rebuild the group lists and the time
                ' slots.
                Case C_PowerInfo.PowerCorpID.TOKYO
                    lbxKanku.SelectedIndex = 0
                    lbxInsKanku.SelectedIndex = 0
                Case C_PowerInfo.PowerCorpID.TOHOKU
                    lbxKanku.SelectedIndex = 1
                    lbxInsKanku.SelectedIndex = 1
                Case C_PowerInfo.PowerCorpID.KANSAI
                    lbxKanku.SelectedIndex = 2
                    lbxInsKanku.SelectedIndex = 2
                Case C_PowerInfo.PowerCorpID.QSHUU
                    lbxKanku.SelectedIndex = 3
                    lbxInsKanku.SelectedIndex = 3
                Case C_PowerInfo.PowerCorpID.SHIKOKU
                    lbxKanku.SelectedIndex = 4
                    lbxInsKanku.SelectedIndex = 4
                Case C_PowerInfo.PowerCorpID.HOKKAIDO
                    lbxKanku.SelectedIndex = 5
                    lbxInsKanku.SelectedIndex = 5
                ' Any ID not matched above falls back to the first company.
                Case Else
                    lbxKanku.SelectedIndex = 0
                    lbxInsKanku.SelectedIndex = 0
            End Select
            ' The refresh runs after the Select whichever branch was taken, so the company and
            ' date filter always replaces the full-table load.
            lbxGrp_SelectedIndexChanged(sender, e)
            ' Ctrl starts out treated as released.
            IsCntrolPress = False

        Catch ex As Exception
            ' A failure anywhere in setup is reported here and the form stays open.
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        ' Close passes through F_scheduler_FormClosing, so unsaved rows still raise the prompt.
        Me.Close()
    End Sub

    Private Sub btnIns_Click(sender As System.Object, e As System.EventArgs) Handles btnIns.Click
        Try
            Dim ct As Integer
            Dim dr As DataRow
            Dim drScMaster() As DataRow
            Dim dr1 As DataRowView
            Dim id As Integer = 0

            ' Unchecking in code leaves TS_DISC alone, because cbxAll_CheckedChanged acts only
            ' when the box has focus.
            cbxAll.Checked = False
            ' Looks up the chosen time slot's master row by MS_ID. If lbxInsTime has no selection,
            ' ToString on Nothing throws into the Catch below. If no master row matches,
            ' drScMaster(0) throws in the same way when a row is built.
            drScMaster = _dsScMaster.Tables(0).Select("MS_ID =" + lbxInsTime.SelectedValue.ToString)

            ' BoldedDates is the date set built by clicks in mcSchedule_MouseDown. With no dates,
            ' a self-closing notice is shown and nothing is written.
            If mcSchedule.BoldedDates.Count <= 0 Then
                Dim f As New F_AutoCloseMessage
                f.lblMessage.Text = "日付を選択してください"
                f.StartPosition = FormStartPosition.CenterParent
                f.ShowDialog(Me)
                Exit Sub
            End If

            ' 東京, 関西 and 四国 write rows for the single selected group, per date and subgroup. 東北,
            ' 九州 and 北海道 write rows per selected group and date, with an empty subgroup. Any other
            ' company text writes nothing and only refreshes.
            Select Case lbxInsKanku.Text
                Case "東京", "関西", "四国"
                    ' Index 0 is the 全て entry, which here means one row for every real subgroup.
                    If lbxInsSubGroup.SelectedIndex = 0 Then
                        ' For example, 東京 has 全て plus A to E, so Count is 6 and ct runs from 1 to
                        ' 5. With 2 bolded dates that gives 5 × 2 = 10 rows, each saved as soon as
                        ' it is added.
                        For ct = 1 To lbxInsSubGroup.Items.Count - 1

                            For Each d As DateTime In mcSchedule.BoldedDates
                                dr = _dsSchedule.Tables(0).NewRow
                                ' A new TS_ID is requested for every row. An empty result becomes
                                ' -1 and stops the run with a warning; rows from earlier passes
                                ' are already saved, so the table keeps those rows. A non-numeric
                                ' result fails the implicit string-to-Integer assignment and goes
                                ' to the Catch.
                                Dim newid As String = _dbc.GetNewId("T_SCHEDULE", _
                                                         "TS_ID", _
                                                         GarvaNex.Common.TcDbClassLite.FILETYPE.SDF, _
                                                         GarvaNex.Common.TcDbClassLite.TRN_TYPE.SD)
                                If newid <> "" Then
                                    id = newid
                                Else
                                    id = -1
                                End If
                                If id >= 0 Then
                                    dr.Item(0) = id
                                Else
                                    MessageBox.Show("追加できません。" + vbCrLf + _
                                                    "不要なスケジュールを削除してください。", "処理確認", MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                    Exit Sub
                                End If
                                ' The day key holds month and day only: 5 March gives "0305". The
                                ' view query and btnOldDelete_Click compare against this same
                                ' four-character form.
                                dr.Item(1) = d.ToString("MMdd")
                                ' Columns 1 and 2 of the master row fill columns 2 and 3, which
                                ' SetGridFormat labels as start and end time.
                                dr.Item(2) = drScMaster(0).Item(1)
                                dr.Item(3) = drScMaster(0).Item(2)
                                ' The group is stored by its type value and the subgroup by its
                                ' display text, which is how BuildFilter builds its TS_GRP and
                                ' TS_SUBG conditions.
                                dr.Item(4) = CType(lbxInsGroup.SelectedValue, String)
                                ' The subgroup list is moved to ct only so that its Text can be
                                ' read; the selection returns to 全て after the loops.
                                lbxInsSubGroup.SelectedIndex = ct
                                dr.Item(5) = lbxInsSubGroup.Text
                                dr.Item(6) = cbxSuspend.Checked
                                dr.Item(7) = lbxInsKanku.Text
                                ' Update right after Add sends each row on its own.
                                ' AcceptChangesDuringUpdate then leaves the row Unchanged, so
                                ' F_scheduler_FormClosing does not flag it.
                                _dsSchedule.Tables(0).Rows.Add(dr)
                                _dbc.DataAdapterCe.AcceptChangesDuringUpdate = True
                                _dbc.DataAdapterCe.Update(_dsSchedule)

                            Next

                        Next
                        lbxInsSubGroup.SelectedIndex = 0
                    Else
                        ' With one specific subgroup chosen, each bolded date gets one row, tagged
                        ' with that subgroup's text.
                        For Each d As DateTime In mcSchedule.BoldedDates
                            dr = _dsSchedule.Tables(0).NewRow
                            Dim newid As String = _dbc.GetNewId("T_SCHEDULE", _
                                                                     "TS_ID", _
                                                                     GarvaNex.Common.TcDbClassLite.FILETYPE.SDF, _
                                                                     GarvaNex.Common.TcDbClassLite.TRN_TYPE.SD)
                            If newid <> "" Then
                                id = newid
                            Else
                                id = -1
                            End If
                            If id >= 0 Then
                                dr.Item(0) = id
                            Else
                                MessageBox.Show("追加できません。" + vbCrLf + _
                                                "不要なスケジュールを削除してください。", "処理確認", MessageBoxButtons.OK, _
                                                MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                Exit Sub
                            End If

                            dr.Item(1) = d.ToString("MMdd")
                            dr.Item(2) = drScMaster(0).Item(1)
                            dr.Item(3) = drScMaster(0).Item(2)
                            dr.Item(4) = CType(lbxInsGroup.SelectedValue, String)

                            ' This is the current selection's display name, the same text
                            ' BuildFilter compares with TS_SUBG.
                            dr.Item(5) = lbxInsSubGroup.Text

                            dr.Item(6) = cbxSuspend.Checked
                            dr.Item(7) = lbxInsKanku.Text
                            _dsSchedule.Tables(0).Rows.Add(dr)
                            _dbc.DataAdapterCe.AcceptChangesDuringUpdate = True
                            _dbc.DataAdapterCe.Update(_dsSchedule)

                        Next

                    End If
                Case "東北", "九州", "北海道"
                    ' Each selected group is crossed with every bolded date; for example, 2
                    ' selected groups and 4 dates give 8 rows. With no group selected, no row is
                    ' written.
                    For Each dr1 In lbxInsGroup.SelectedItems
                        For Each d As DateTime In mcSchedule.BoldedDates
                            dr = _dsSchedule.Tables(0).NewRow
                            Dim newid As String = _dbc.GetNewId("T_SCHEDULE", _
                                                                     "TS_ID", _
                                                                     GarvaNex.Common.TcDbClassLite.FILETYPE.SDF, _
                                                                     GarvaNex.Common.TcDbClassLite.TRN_TYPE.SD)
                            If newid <> "" Then
                                id = newid
                            Else
                                id = -1
                            End If
                            If id >= 0 Then
                                dr.Item(0) = id
                            Else
                                MessageBox.Show("追加できません。" + vbCrLf + _
                                                "不要なスケジュールを削除してください。", "処理確認", MessageBoxButtons.OK, _
                                                MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                                Exit Sub
                            End If

                            dr.Item(1) = d.ToString("MMdd")
                            dr.Item(2) = drScMaster(0).Item(1)
                            dr.Item(3) = drScMaster(0).Item(2)
                            ' TS_GRP takes the first column of each selected group row view.
                            dr.Item(4) = dr1(0)

                            ' These companies have no subgroup list in use, so the subgroup column
                            ' is stored empty.
                            dr.Item(5) = ""
                            dr.Item(6) = cbxSuspend.Checked

                            dr.Item(7) = lbxInsKanku.Text
                            _dsSchedule.Tables(0).Rows.Add(dr)
                            _dbc.DataAdapterCe.AcceptChangesDuringUpdate = True
                            _dbc.DataAdapterCe.Update(_dsSchedule)

                        Next
                    Next

                    ' Clears every group selection, so the next insert starts with none chosen.
                    For ct = 0 To lbxInsGroup.Items.Count - 1
                        lbxInsGroup.SetSelected(ct, False)
                    Next

            End Select


            ' The requery shows the new rows if they fall on the viewed date and match the view
            ' filters.
            lbxGrp_SelectedIndexChanged(sender, e)

        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub btnUpd_Click(sender As System.Object, e As System.EventArgs) Handles btnUpd.Click
        Try
            EndGridRowEdit(dgvList)   ' Mono's grid leaves its row in edit when a button takes the focus
            ' Writes every pending change in the current set and accepts it; in the grid only the
            ' 中止 column is left editable. Afterwards the rows are Unchanged, so the close prompt
            ' no longer fires.
            _dbc.DataAdapterCe.AcceptChangesDuringUpdate = True
            _dbc.DataAdapterCe.Update(_dsSchedule)
            ' A self-closing notice confirms the save.
            Dim f As New F_AutoCloseMessage
            f.lblMessage.Text = "更新しました"
            f.ShowDialog(Me)
        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a new DataSet through the field adapter and binds its first table to dgvList. The grid
    ''' is shown when there are rows; otherwise the no-schedule label is shown. Errors are rethrown
    ''' so the caller reports them.
    ''' </summary>
    Private Sub GetSchedule()
        Try
            _dsSchedule = New DataSet
            _dbc.DataAdapterCe.AcceptChangesDuringUpdate = True
            ' With AcceptChangesDuringUpdate set, later btnUpd saves leave these rows Unchanged.
            _dbc.DataAdapterCe.Fill(_dsSchedule)
            dgvList.RowHeadersWidth = 20
            dgvList.DataSource = _dsSchedule.Tables(0)
            If _dsSchedule.Tables(0).Rows.Count > 0 Then
                SetGridFormat()
            Else
                ' An empty result hides the grid panel and shows the label; SetGridFormat does the
                ' reverse.
                pnlGrid.Visible = False
                lblNoSchedule.Visible = True

            End If

        Catch ex As Exception
            ' Passes the failure on to the Catch of Load or of the delete handlers.
            Throw ex
        End Try
    End Sub

    Private Sub mcSchedule_DateChanged(sender As System.Object, e As System.Windows.Forms.DateRangeEventArgs) Handles mcSchedule.DateChanged
        Try
            ' A new calendar date clears the all-rows box and requeries for the new
            ' SelectionStart.
            cbxAll.Checked = False
            lbxGrp_SelectedIndexChanged(sender, e)

        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    ''' <summary>
    ''' Central refresh. The query filters on the company text, the MMdd of the calendar's
    ''' SelectionStart and BuildFilter's condition, orders by TS_START, and rebinds dgvList. For 東京,
    ''' 5 March, group 3 and subgroup B it reads WHERE TS_KANKU LIKE '東京' AND TS_SCDAY LIKE '0305'
    ''' AND TS_GRP LIKE '3' AND TS_SUBG LIKE 'B' ORDER BY TS_START.
    ''' </summary>
    Private Sub lbxGrp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbxGrp.SelectedIndexChanged
        Try

            Dim sql As String
            ' Doubling a single quote keeps it inside the SQL literal. With no % or _ in a value,
            ' LIKE compares the exact string.
            sql = "SELECT * FROM T_SCHEDULE WHERE TS_KANKU LIKE '" + lbxKanku.Text.Replace("'", "''") + _
                   "' AND TS_SCDAY LIKE '" + mcSchedule.SelectionStart.ToString("MMdd") + "'"

            Dim f As String = BuildFilter()
            If f <> "" Then sql = sql + " AND " + f
            sql = sql + " ORDER BY TS_START"
            ' The old set is replaced outright, so btnUpd and F_scheduler_FormClosing no longer
            ' see its pending changes.
            _dsSchedule = _dbc.SelectData(sql, GarvaNex.Common.TcDbClassLite.FILETYPE.SDF, GarvaNex.Common.TcDbClassLite.TRN_TYPE.SD)
            dgvList.DataSource = _dsSchedule.Tables(0)

            ' This uses the same show-or-hide rule as GetSchedule.
            If _dsSchedule.Tables(0).Rows.Count > 0 Then
                SetGridFormat()
            Else
                pnlGrid.Visible = False
                lblNoSchedule.Visible = True

            End If

        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    Private Sub lbxSubGrp_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbxSubGrp.SelectedIndexChanged
        Try
            ' A subgroup change takes the same refresh path as a group change.
            lbxGrp_SelectedIndexChanged(sender, e)

        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the view-side group and subgroup lists for the chosen company, using a new table
    ''' per list that starts with its 全て row. Subgroups are enabled only for 東京, 関西 and 四国. For the
    ''' other companies the subgroup list holds only 全て, so BuildFilter adds no TS_SUBG condition.
    ''' </summary>
    Private Sub lbxKanku_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbxKanku.SelectedIndexChanged
        Try

            Dim dr As DS_Group.GroupRow
            Dim srdr As DS_Group.SubGroupRow
            Dim tblGrp As New DS_Group.GroupDataTable
            Dim tblSubGrp As New DS_Group.SubGroupDataTable
            dr = tblGrp.NewGroupRow
            srdr = tblSubGrp.NewSubGroupRow
            ' The group 全て has an empty type and the subgroup 全て has type 0. BuildFilter tests the
            ' list index, not these values.
            dr.type = ""
            dr.name = "全て"
            tblGrp.AddGroupRow(dr)
            srdr.type = 0
            srdr.name = "全て"
            tblSubGrp.AddSubGroupRow(srdr)

            Select Case lbxKanku.Text
                Case "東京"
                    lbxSubGrp.Enabled = True

                    ' Passing Nothing as the second argument fills only the view-side table.
                    ' lbxInsKanku_SelectedIndexChanged passes the tables the other way round.
                    GetTokyoGList(tblGrp, Nothing)
                    GetTokyoSubGList(tblSubGrp, Nothing)
                Case "東北"
                    ' 東北 has groups only, so the subgroup list is disabled and stays on 全て.
                    lbxSubGrp.Enabled = False
                    GetTohokuGList(tblGrp, Nothing)
                Case "関西"
                    lbxSubGrp.Enabled = True

                    GetKanGList(tblGrp, Nothing)
                    GetKanSubGList(tblSubGrp, Nothing)
                Case "九州"
                    lbxSubGrp.Enabled = False
                    GetQGList(tblGrp, Nothing)
                Case "四国"
                    lbxSubGrp.Enabled = True
                    GetYonGList(tblGrp, Nothing)
                    GetYonSubGList(tblSubGrp, Nothing)
                Case "北海道"
                    lbxSubGrp.Enabled = False
                    GetHokkaiGList(tblGrp, Nothing)
            End Select
            ' The new tables go in through the binding sources, so lbxGrp and lbxSubGrp follow
            ' them.
            GroupBindingSource.DataSource = tblGrp
            SubGroupBindingSource.DataSource = tblSubGrp

            lbxGrp.DataSource = GroupBindingSource
            lbxSubGrp.DataSource = SubGroupBindingSource
            lbxGrp.ValueMember = "type"
            lbxGrp.DisplayMember = "name"
            lbxSubGrp.ValueMember = "type"
            lbxSubGrp.DisplayMember = "name"
            ' Both view lists return to 全て, so the new company starts unfiltered by group.
            lbxGrp.SelectedIndex = 0
            lbxSubGrp.SelectedIndex = 0
            ' Requeries explicitly, so the grid follows the new company even when neither list's
            ' selection event fires.
            lbxGrp_SelectedIndexChanged(sender, e)


        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    Private Sub cbxAll_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbxAll.CheckedChanged

        ' Acts only on a user click: when the box is changed in code it has no focus, and the rows
        ' are left alone.
        If cbxAll.Focused Then
            Dim dr As DataRow
            For Each dr In _dsSchedule.Tables(0).Rows
                ' Sets TS_DISC on every row of the current set, marking the rows Modified until
                ' btnUpd saves them.
                dr.Item("TS_DISC") = cbxAll.Checked
            Next
        End If
    End Sub

    Private Sub mcSchedule_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mcSchedule.KeyDown
        Try
            ' Modifiers is a bit field; masking it with Control detects Ctrl whether or not other
            ' modifiers are held.
            If (e.Modifiers And Keys.Control) = Keys.Control Then
                IsCntrolPress = True
            Else
                IsCntrolPress = False
            End If

        Catch ex As Exception
        End Try
    End Sub


    Private Sub mcSchedule_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles mcSchedule.KeyUp
        ' Releasing any key clears the flag, not only releasing Ctrl.
        IsCntrolPress = False
    End Sub

    Private Sub mcSchedule_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles mcSchedule.MouseDown
        Try
            ' With Ctrl held, a left click adds SelectionStart to the bolded set, building the
            ' list of dates that btnIns_Click writes for.
            If IsCntrolPress Then
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If IsDate(mcSchedule.SelectionStart) Then
                        mcSchedule.AddBoldedDate(mcSchedule.SelectionStart)
                    End If
                End If
            Else
                ' Without Ctrl, a left click replaces the set with that one date.
                If e.Button = Windows.Forms.MouseButtons.Left _
                   AndAlso IsDate(mcSchedule.SelectionStart) Then
                    mcSchedule.RemoveAllBoldedDates()   ' Mono's BoldedDates = Nothing throws
                    mcSchedule.AddBoldedDate(mcSchedule.SelectionStart)
                End If
            End If

            ' Redraws the calendar so the bold dates shown match the set btnIns_Click will read.
            mcSchedule.UpdateBoldedDates()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btlDel_Click(sender As System.Object, e As System.EventArgs) Handles btlDel.Click
        Try
            ' After Yes, every row in T_Schedule is removed with no condition.
            If MessageBox.Show("全件削除します。(戻せません)" + vbCrLf + _
                               "よろしいですか？", "処理確認", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                ' This local _dbc shadows the form field, so the delete runs on its own connection
                ' and the field connection is left as it was.
                Dim _dbc As New GarvaNex.Common.TcDbClassLite
                _dbc.FileFullPath = DBFILEPATH
                _dbc.Password = "YOUR_DB_PASSWORD"
                _dbc.NewConnection("", "T_Schedule", GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)
                Dim s As String = "DELETE FROM T_Schedule"
                _dbc.UpdateData(s, GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)
                Dim f As New F_AutoCloseMessage
                f.lblMessage.Text = "削除しました"
                f.ShowDialog(Me)
                ' Reloads through the field adapter, which fills the whole table rather than the
                ' filtered view, until the next filter change.
                GetSchedule()
            End If


        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    Private Sub btnOldDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnOldDelete.Click
        Try
            If MessageBox.Show("本日より以前のスケジュールを削除します。(戻せません)" + vbCrLf + _
                               "よろしいですか？", "処理確認", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                ' Today's MMdd is the cut-off: rows whose day key sorts below it as a string are
                ' removed. For example, on 0305 the rows for 0101 to 0304 go. When this runs in
                ' January, a row for 1231 sorts higher and is kept.
                Dim d As String = Now.ToString("MMdd")
                Dim _dbc As New GarvaNex.Common.TcDbClassLite
                _dbc.FileFullPath = DBFILEPATH
                _dbc.Password = "YOUR_DB_PASSWORD"
                _dbc.NewConnection("", "T_Schedule", GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)
                ' The day key is always four digits, so string order matches calendar order within
                ' one year.
                Dim s As String = "DELETE FROM T_Schedule WHERE TS_SCDAY < '" + d + "'"
                _dbc.UpdateData(s, GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)
                Dim f As New F_AutoCloseMessage
                f.lblMessage.Text = "削除しました"
                f.ShowDialog(Me)
                ' As after a full delete, the grid then shows the whole table until the next
                ' filter change.
                GetSchedule()
            End If


        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

    ''' <summary>
    ''' Insert-side counterpart of lbxKanku_SelectedIndexChanged: rebuilds lbxInsGroup and
    ''' lbxInsSubGroup for the chosen company, binding the tables directly rather than through
    ''' binding sources, and then reloads the time slots.
    ''' </summary>
    Private Sub lbxInsKanku_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lbxInsKanku.SelectedIndexChanged
        Try

            Dim dr As DS_Group.GroupRow
            Dim srdr As DS_Group.SubGroupRow
            Dim tblGrp As New DS_Group.GroupDataTable
            Dim tblSubGrp As New DS_Group.SubGroupDataTable
            dr = tblGrp.NewGroupRow
            srdr = tblSubGrp.NewSubGroupRow
            dr.type = ""
            dr.name = "全て"
            tblGrp.AddGroupRow(dr)
            srdr.type = 0
            srdr.name = "全て"
            tblSubGrp.AddSubGroupRow(srdr)

            ' The cases must match the company names BuildList puts in the company list. Text that
            ' matches no case leaves both lists holding only 全て.
            Select Case lbxInsKanku.Text
                Case "東京"
                    lbxInsSubGroup.Enabled = True

                    GetTokyoGList(Nothing, tblGrp)
                    GetTokyoSubGList(Nothing, tblSubGrp)
                Case "東北"
                    lbxInsSubGroup.Enabled = False
                    GetTohokuGList(Nothing, tblGrp)
                Case "関西"
                    lbxInsSubGroup.Enabled = True

                    GetKanGList(Nothing, tblGrp)
                    GetKanSubGList(Nothing, tblSubGrp)
                Case "九州"
                    lbxInsSubGroup.Enabled = False
                    GetQGList(Nothing, tblGrp)
                Case "四国"
                    lbxInsSubGroup.Enabled = True
                    GetYonGList(Nothing, tblGrp)
                    GetYonSubGList(Nothing, tblSubGrp)
                Case "北海道"
                    lbxInsSubGroup.Enabled = False
                    GetHokkaiGList(Nothing, tblGrp)
            End Select

            ' New tables per change, so any earlier group selection is dropped.
            lbxInsGroup.DataSource = tblGrp
            lbxInsSubGroup.DataSource = tblSubGrp


            lbxInsGroup.ValueMember = "type"
            lbxInsSubGroup.ValueMember = "type"
            lbxInsGroup.DisplayMember = "name"
            lbxInsSubGroup.DisplayMember = "name"
            lbxInsGroup.SelectedIndex = 0
            lbxInsSubGroup.SelectedIndex = 0
            ' Time slots depend on the company through MS_KANKU, so they are reloaded here.
            ' lbxInsTime's selected value feeds the MS_ID lookup in btnIns_Click.
            SetTimeTable()

        Catch ex As Exception
            MessageBox.Show("システムエラー" + vbCrLf + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

#Region "リスト取得関数(グループ)"

    ''' <summary>
    ''' Each group builder adds the company's groups to whichever of the two tables is not Nothing;
    ''' BuildList passes both and fills both in one pass. Tokyo gets types and names "1" to "5".
    ''' </summary>
    Private Sub GetTokyoGList(ByRef tblG As DS_Group.GroupDataTable, ByRef tblInsG As DS_Group.GroupDataTable)
        Try
            Dim dr As DS_Group.GroupRow
            Dim k As Integer

            For k = 1 To 5

                If tblG IsNot Nothing Then
                    dr = tblG.NewGroupRow
                    dr.type = k.ToString
                    dr.name = k.ToString
                    tblG.AddGroupRow(dr)
                End If

                If tblInsG IsNot Nothing Then
                    dr = tblInsG.NewGroupRow
                    dr.type = k.ToString
                    dr.name = k.ToString
                    tblInsG.AddGroupRow(dr)
                End If

            Next
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Tohoku gets "1" to "30", without zero padding.
    ''' </summary>
    Private Sub GetTohokuGList(ByRef tblG As DS_Group.GroupDataTable, ByRef tblInsG As DS_Group.GroupDataTable)
        Try
            Dim dr As DS_Group.GroupRow
            Dim k As Integer
            For k = 1 To 30

                If tblG IsNot Nothing Then
                    dr = tblG.NewGroupRow
                    dr.type = k.ToString
                    dr.name = k.ToString
                    tblG.AddGroupRow(dr)
                End If

                If tblInsG IsNot Nothing Then
                    dr = tblInsG.NewGroupRow
                    dr.type = k.ToString
                    dr.name = k.ToString
                    tblInsG.AddGroupRow(dr)
                End If

            Next


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Kyushu builds three blocks. For block i, k runs from 10i-9 to 10i, first with an A prefix
    ''' and then with a B prefix. The order is A1–A10, B1–B10, A11–A20, B11–B20, A21–A30, B21–B30:
    ''' 60 rows in all.
    ''' </summary>
    Private Sub GetQGList(ByRef tblG As DS_Group.GroupDataTable, ByRef tblInsG As DS_Group.GroupDataTable)
        Try
            Dim dr As DS_Group.GroupRow
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim n As Integer = 10
            For i = 1 To 3

                ' For i = 2 the range is 11 to 20.
                For k = n * i - 9 To n * i

                    If tblG IsNot Nothing Then
                        dr = tblG.NewGroupRow
                        dr.type = "A" + k.ToString
                        dr.name = "A" + k.ToString
                        tblG.AddGroupRow(dr)
                    End If

                    If tblInsG IsNot Nothing Then
                        dr = tblInsG.NewGroupRow
                        dr.type = "A" + k.ToString
                        dr.name = "A" + k.ToString
                        tblInsG.AddGroupRow(dr)
                    End If
                Next

                For j = n * i - 9 To n * i

                    If tblG IsNot Nothing Then
                        dr = tblG.NewGroupRow
                        dr.type = "B" + j.ToString
                        dr.name = "B" + j.ToString
                        tblG.AddGroupRow(dr)
                    End If

                    If tblInsG IsNot Nothing Then
                        dr = tblInsG.NewGroupRow
                        dr.type = "B" + j.ToString
                        dr.name = "B" + j.ToString
                        tblInsG.AddGroupRow(dr)
                    End If
                Next
            Next


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shikoku gets "1" to "7".
    ''' </summary>
    Private Sub GetYonGList(ByRef tblG As DS_Group.GroupDataTable, ByRef tblInsG As DS_Group.GroupDataTable)
        Try
            Dim dr As DS_Group.GroupRow
            Dim k As Integer
            For k = 1 To 7

                If tblG IsNot Nothing Then
                    dr = tblG.NewGroupRow
                    dr.type = k.ToString
                    dr.name = k.ToString
                    tblG.AddGroupRow(dr)
                End If

                If tblInsG IsNot Nothing Then
                    dr = tblInsG.NewGroupRow
                    dr.type = k.ToString
                    dr.name = k.ToString
                    tblInsG.AddGroupRow(dr)
                End If

            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Kansai groups are padded to two digits, "01" to "06", so TS_GRP values stored for Kansai
    ''' carry the leading zero.
    ''' </summary>
    Private Sub GetKanGList(ByRef tblG As DS_Group.GroupDataTable, ByRef tblInsG As DS_Group.GroupDataTable)
        Try
            Dim dr As DS_Group.GroupRow
            Dim k As Integer
            For k = 1 To 6

                If tblG IsNot Nothing Then
                    dr = tblG.NewGroupRow()
                    dr.type = k.ToString("00")
                    dr.name = k.ToString("00")
                    tblG.AddGroupRow(dr)
                End If

                If tblInsG IsNot Nothing Then
                    dr = tblInsG.NewGroupRow()
                    dr.type = k.ToString("00")
                    dr.name = k.ToString("00")
                    tblInsG.AddGroupRow(dr)
                End If

            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hokkaido gets "01" to "60", padded to two digits.
    ''' </summary>
    Private Sub GetHokkaiGList(ByRef tblG As DS_Group.GroupDataTable, ByRef tblInsG As DS_Group.GroupDataTable)
        Try
            Dim dr As DS_Group.GroupRow
            Dim k As Integer
            For k = 1 To 60

                If tblG IsNot Nothing Then
                    dr = tblG.NewGroupRow()
                    dr.type = k.ToString("00")
                    dr.name = k.ToString("00")
                    tblG.AddGroupRow(dr)
                End If

                If tblInsG IsNot Nothing Then
                    dr = tblInsG.NewGroupRow()
                    dr.type = k.ToString("00")
                    dr.name = k.ToString("00")
                    tblInsG.AddGroupRow(dr)
                End If

            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "リスト取得関数(サブグループ)"
    ''' <summary>
    ''' Subgroup lists pair an integer type with a letter name. Only the name is stored and filtered
    ''' on, through the lists' Text. Tokyo gets A to E as types 1 to 5.
    ''' </summary>
    Private Sub GetTokyoSubGList(ByRef tblSG As DS_Group.SubGroupDataTable, ByRef tblInsSG As DS_Group.SubGroupDataTable)
        Try
            Dim dr As DS_Group.SubGroupRow
            If tblSG IsNot Nothing Then
                dr = tblSG.NewSubGroupRow
                dr.type = 1
                dr.name = "A"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 2
                dr.name = "B"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 3
                dr.name = "C"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 4
                dr.name = "D"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 5
                dr.name = "E"
                tblSG.AddSubGroupRow(dr)
            End If
            If tblInsSG IsNot Nothing Then
                dr = tblInsSG.NewSubGroupRow
                dr.type = 1
                dr.name = "A"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 2
                dr.name = "B"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 3
                dr.name = "C"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 4
                dr.name = "D"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 5
                dr.name = "E"
                tblInsSG.AddSubGroupRow(dr)
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Kansai gets A to H as types 1 to 8.
    ''' </summary>
    Private Sub GetKanSubGList(ByRef tblSG As DS_Group.SubGroupDataTable, ByRef tblInsSG As DS_Group.SubGroupDataTable)
        Try
            Dim dr As DS_Group.SubGroupRow

            If tblSG IsNot Nothing Then
                dr = tblSG.NewSubGroupRow
                dr.type = 1
                dr.name = "A"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 2
                dr.name = "B"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 3
                dr.name = "C"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 4
                dr.name = "D"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 5
                dr.name = "E"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 6
                dr.name = "F"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 7
                dr.name = "G"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 8
                dr.name = "H"
                tblSG.AddSubGroupRow(dr)
            End If

            If tblInsSG IsNot Nothing Then
                dr = tblInsSG.NewSubGroupRow
                dr.type = 1
                dr.name = "A"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 2
                dr.name = "B"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 3
                dr.name = "C"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 4
                dr.name = "D"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 5
                dr.name = "E"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 6
                dr.name = "F"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 7
                dr.name = "G"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 8
                dr.name = "H"
                tblInsSG.AddSubGroupRow(dr)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shikoku gets A to D as types 1 to 4.
    ''' </summary>
    Private Sub GetYonSubGList(ByRef tblSG As DS_Group.SubGroupDataTable, ByRef tblInsSG As DS_Group.SubGroupDataTable)
        Try
            Dim dr As DS_Group.SubGroupRow

            If tblSG IsNot Nothing Then
                dr = tblSG.NewSubGroupRow
                dr.type = 1
                dr.name = "A"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 2
                dr.name = "B"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 3
                dr.name = "C"
                tblSG.AddSubGroupRow(dr)
                dr = tblSG.NewSubGroupRow
                dr.type = 4
                dr.name = "D"
                tblSG.AddSubGroupRow(dr)
            End If

            If tblInsSG IsNot Nothing Then
                dr = tblInsSG.NewSubGroupRow
                dr.type = 1
                dr.name = "A"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 2
                dr.name = "B"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 3
                dr.name = "C"
                tblInsSG.AddSubGroupRow(dr)
                dr = tblInsSG.NewSubGroupRow
                dr.type = 4
                dr.name = "D"
                tblInsSG.AddSubGroupRow(dr)
            End If

        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets up all six lists with the first company, Tokyo, as the default, then loads that
    ''' company's time slots. Both group lists and both subgroup lists open with a 全て row.
    ''' </summary>
    Private Sub BuildList()
        _dsGroup = New DS_Group

        Dim drG As DS_Group.GroupRow
        Dim srdr As DS_Group.SubGroupRow
        Dim KankuDr As DS_Group.KankuRow

        Dim GrpDT As New DS_Group.GroupDataTable
        Dim InsGrpDT As DS_Group.GroupDataTable
        Dim InsSubGrpDT As DS_Group.SubGroupDataTable

        Dim SubGrpDT As New DS_Group.SubGroupDataTable
        Dim KankuDT1 As New DS_Group.KankuDataTable
        Dim KankuDT2 As DS_Group.KankuDataTable

        ' The insert side gets its own group and subgroup tables. List controls bound to the same
        ' source on one form share a current position, so separate tables keep the two sides'
        ' selections independent.
        InsGrpDT = New DS_Group.GroupDataTable
        InsSubGrpDT = New DS_Group.SubGroupDataTable
        drG = GrpDT.NewGroupRow
        srdr = SubGrpDT.NewSubGroupRow
        KankuDr = KankuDT1.NewKankuRow
        drG.type = ""
        drG.name = "全て"
        GrpDT.AddGroupRow(drG)

        drG = InsGrpDT.NewGroupRow
        drG.type = ""
        drG.name = "全て"
        InsGrpDT.AddGroupRow(drG)
        GetTokyoGList(GrpDT, InsGrpDT)

        srdr.type = 0
        srdr.name = "全て"
        SubGrpDT.AddSubGroupRow(srdr)
        srdr = InsSubGrpDT.NewSubGroupRow
        srdr.type = 0
        srdr.name = "全て"
        InsSubGrpDT.AddSubGroupRow(srdr)

        GetTokyoSubGList(SubGrpDT, InsSubGrpDT)
        ' Company rows take types 0 to 5 in the order Load's Select Case depends on. Their names
        ' come from GetCorpName. The SelectedIndexChanged handlers and btnIns_Click compare the
        ' selected name as text, and btnIns_Click stores it in TS_KANKU.
        KankuDr = KankuDT1.NewKankuRow
        KankuDr.type = 0
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.TOKYO, C_PowerInfo.NameType.NAMEONLY)
        KankuDT1.AddKankuRow(KankuDr)
        KankuDr = KankuDT1.NewKankuRow
        KankuDr.type = 1
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.TOHOKU, C_PowerInfo.NameType.NAMEONLY)
        KankuDT1.AddKankuRow(KankuDr)
        KankuDr = KankuDT1.NewKankuRow
        KankuDr.type = 2
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.KANSAI, C_PowerInfo.NameType.NAMEONLY)
        KankuDT1.AddKankuRow(KankuDr)
        KankuDr = KankuDT1.NewKankuRow
        KankuDr.type = 3
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.QSHUU, C_PowerInfo.NameType.NAMEONLY)
        KankuDT1.AddKankuRow(KankuDr)
        KankuDr = KankuDT1.NewKankuRow
        KankuDr.type = 4
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.SHIKOKU, C_PowerInfo.NameType.NAMEONLY)
        KankuDT1.AddKankuRow(KankuDr)
        KankuDr = KankuDT1.NewKankuRow
        KankuDr.type = 5
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.HOKKAIDO, C_PowerInfo.NameType.NAMEONLY)
        KankuDT1.AddKankuRow(KankuDr)

        ' lbxInsKanku gets a second, identical company table, for the same independent-selection
        ' reason.
        KankuDT2 = New DS_Group.KankuDataTable
        KankuDr = KankuDT2.NewKankuRow
        KankuDr.type = 0
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.TOKYO, C_PowerInfo.NameType.NAMEONLY)
        KankuDT2.AddKankuRow(KankuDr)
        KankuDr = KankuDT2.NewKankuRow
        KankuDr.type = 1
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.TOHOKU, C_PowerInfo.NameType.NAMEONLY)
        KankuDT2.AddKankuRow(KankuDr)
        KankuDr = KankuDT2.NewKankuRow
        KankuDr.type = 2
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.KANSAI, C_PowerInfo.NameType.NAMEONLY)
        KankuDT2.AddKankuRow(KankuDr)
        KankuDr = KankuDT2.NewKankuRow
        KankuDr.type = 3
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.QSHUU, C_PowerInfo.NameType.NAMEONLY)
        KankuDT2.AddKankuRow(KankuDr)
        KankuDr = KankuDT2.NewKankuRow
        KankuDr.type = 4
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.SHIKOKU, C_PowerInfo.NameType.NAMEONLY)
        KankuDT2.AddKankuRow(KankuDr)
        KankuDr = KankuDT2.NewKankuRow
        KankuDr.type = 5
        KankuDr.name = C_PowerInfo.GetCorpName(C_PowerInfo.PowerCorpID.HOKKAIDO, C_PowerInfo.NameType.NAMEONLY)
        KankuDT2.AddKankuRow(KankuDr)

        ' The view lists bind through binding sources, which lbxKanku_SelectedIndexChanged later
        ' re-points at new tables.
        GroupBindingSource.DataSource = GrpDT
        SubGroupBindingSource.DataSource = SubGrpDT
        KankuBindingSource.DataSource = KankuDT1
        lbxGrp.DataSource = GroupBindingSource
        lbxSubGrp.DataSource = SubGroupBindingSource
        lbxKanku.DataSource = KankuBindingSource
        lbxGrp.ValueMember = "type"
        lbxGrp.DisplayMember = "name"
        lbxSubGrp.ValueMember = "type"
        lbxSubGrp.DisplayMember = "name"
        lbxKanku.ValueMember = "type"
        lbxKanku.DisplayMember = "name"

        ' The insert lists bind straight to their tables, as lbxInsKanku_SelectedIndexChanged also
        ' does.
        lbxInsGroup.DataSource = InsGrpDT
        lbxInsSubGroup.DataSource = InsSubGrpDT
        lbxInsKanku.DataSource = KankuDT2
        lbxInsGroup.ValueMember = "type"
        lbxInsSubGroup.ValueMember = "type"
        lbxInsKanku.ValueMember = "type"
        lbxInsGroup.DisplayMember = "name"
        lbxInsSubGroup.DisplayMember = "name"
        lbxInsKanku.DisplayMember = "name"

        ' Both sides start on the first company and on the 全て entries.
        lbxKanku.SelectedIndex = 0
        lbxInsKanku.SelectedIndex = 0

        lbxGrp.SelectedIndex = 0
        lbxSubGrp.SelectedIndex = 0
        lbxInsGroup.SelectedIndex = 0
        lbxInsSubGroup.SelectedIndex = 0
        SetTimeTable()

    End Sub

    ''' <summary>
    ''' Returns the extra WHERE condition for the view filters, or "" when both lists are on 全て at
    ''' index 0. The group matches on its selected type value and the subgroup on its display text.
    ''' For example, group 全て with subgroup C gives TS_SUBG LIKE 'C', and group "02" with subgroup
    ''' 全て gives TS_GRP LIKE '02'.
    ''' </summary>
    Private Function BuildFilter() As String
        Dim filter As String = ""
        ' Index 0 is the 全て row, so it adds no condition.
        If lbxGrp.SelectedIndex <> 0 Then
            filter = "TS_GRP LIKE '" + Replace(CType(lbxGrp.SelectedValue, String), "'", "''") + "'"
            If lbxSubGrp.SelectedIndex <> 0 Then
                filter = filter + " AND TS_SUBG LIKE '" + lbxSubGrp.Text.Replace("'", "''") + "'"
            End If
        Else
            If lbxSubGrp.SelectedIndex <> 0 Then
                filter = "TS_SUBG LIKE '" + lbxSubGrp.Text.Replace("'", "''") + "'"
            End If
        End If

        Return filter

    End Function

    ''' <summary>
    ''' The column indexes assume T_SCHEDULE's column order as btnIns_Click writes it: 0 id, 1 day
    ''' key, 2 and 3 times, 4 group, 5 subgroup, 6 中止, 7 company.
    ''' </summary>
    Private Sub SetGridFormat()
        Dim st As New DataGridViewCellStyle(dgvList.DefaultCellStyle)   ' font and colours: Mono does not fill them in as .NET does
        st.Alignment = DataGridViewContentAlignment.MiddleCenter
        st.BackColor = Color.LightYellow
        dgvList.DefaultCellStyle = st
        dgvList.RowHeadersWidth = 20
        dgvList.ColumnHeadersDefaultCellStyle = st
        With dgvList.Columns
            ' The id and day key are hidden; the day is already given by the calendar selection.
            .Item(0).Visible = False
            .Item(1).Visible = False
            .Item(2).HeaderText = "開始時間"
            .Item(2).Width = 76
            .Item(2).ReadOnly = True
            .Item(3).HeaderText = "終了時間"
            .Item(3).Width = 76
            .Item(3).ReadOnly = True
            .Item(4).HeaderText = "G"
            .Item(4).Width = 24
            .Item(4).ReadOnly = True
            .Item(5).HeaderText = "SG"
            .Item(5).Width = 24
            .Item(5).ReadOnly = True
            ' 中止 is the only visible column not made read-only, so it is what btnUpd normally
            ' saves.
            .Item(6).HeaderText = "中止"
            .Item(6).Width = 36
            .Item(7).Visible = False
        End With

        ' Shows the grid and hides the no-schedule label, the reverse of the empty-result
        ' branches.
        pnlGrid.Visible = True
        lblNoSchedule.Visible = False
        dgvList.Refresh()
    End Sub

    ''' <summary>
    ''' Reads M_scmaster twice: a filtered query of the company's slots to fill lbxInsTime, and an
    ''' adapter fill of _dsScMaster that btnIns_Click searches by MS_ID.
    ''' </summary>
    Private Sub SetTimeTable()
        Try
            ''TIMETABLE
            Dim _dbc1 = New GarvaNex.Common.TcDbClassLite
            _dbc1.FileFullPath = DBFILEPATH
            _dbc1.Password = "YOUR_DB_PASSWORD"
            _dbc1.NewConnection("", "M_scmaster", GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)
            ' MS_START and MS_END are read as four-character hhmm strings; for example, 0930 and
            ' 1200 display as 09:30～12:00.
            Dim ds As DataSet = _dbc1.SelectData("SELECT MS_ID, substring(MS_START,1,2) + ':' + " + _
                                                 "substring(MS_START,3,2) + '～' + " + _
                                                 "substring(MS_END,1,2) + ':' + substring(MS_END,3,2) AS ST " + _
                                                 "FROM M_scmaster WHERE MS_KANKU LIKE '" + _
                                                 lbxInsKanku.Text.Replace("'", "''") + "'", _
                                                 GarvaNex.Common.TcDbClassLite.FILETYPE.SDF, _
                                                 GarvaNex.Common.TcDbClassLite.TRN_TYPE.SD)

            _dsScMaster = New DataSet
            ' Reconnects before filling _dsScMaster through the adapter, separately from the query
            ' above.
            _dbc1.NewConnection("", "M_scmaster", GarvaNex.Common.TcDbClassLite.FILETYPE.SDF)
            _dbc1.DataAdapterCe.Fill(_dsScMaster)

            Dim dr As DataRow

            Dim TimeTable As ArrayList
            TimeTable = New ArrayList
            ' If the query returns Nothing, lbxInsTime keeps its previous list.
            If Not ds Is Nothing Then
                If ds.Tables(0).Rows.Count > 0 Then
                    ' Copies the id and display text into a typed table, so the list shows the
                    ' time range and gives back the id as SelectedValue.
                    Dim dt As New DS_Group.ScheduleDataTable
                    Dim drt As DS_Group.ScheduleRow
                    For Each dr In ds.Tables(0).Rows
                        drt = dt.NewScheduleRow()
                        drt.Id = CStr(dr.Item(0))
                        drt.time = CStr(dr.Item(1))
                        dt.AddScheduleRow(drt)
                    Next
                    ' The table goes in through ScheduleTimeBindingSource, and lbxInsTime binds to
                    ' the same table.
                    Me.ScheduleTimeBindingSource.DataSource = dt
                    lbxInsTime.DataSource = Me.ScheduleTimeBindingSource.DataSource
                    lbxInsTime.DisplayMember = "time"
                    lbxInsTime.ValueMember = "id"
                Else
                    ' When the company has no slots, lbxInsTime is left empty.
                    lbxInsTime.DataSource = Nothing
                End If

            End If
        Catch ex As Exception
            ' Failures here are shown as a DB error rather than passed on to the caller.
            MessageBox.Show("DBエラー" + vbCrLf + ex.Message, "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub


End Class
