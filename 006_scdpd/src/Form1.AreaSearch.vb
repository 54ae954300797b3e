' Drives the area-selection part of the form, from picking a town and street to a free-text
' address search over the M_ADDRESS table. A town commit queries the rows for the chosen
' prefecture sheet, city and town and fills the street combo. A street commit records the group
' and subgroup and passes them to GrpJudge. The search button splits the typed words into city,
' town, street, group and subgroup. A single hit then selects the city, town and street combos in
' that order by calling their commit handlers, and several hits go into a list box. Every query is
' built by string concatenation with EscapeSqlLiteral and runs on a connection newly requested
' from _dbcl.
Option Explicit On
Option Strict On

Imports System.Data.SqlServerCe
Imports GarvaNex

Imports GarvaNex.Common
Imports GarvaNex.Common.DataBaseMinIdx
Imports GarvaNex.Common.DataBaseCommonDef
Imports GarvaNex.Common.TcUserControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 start
    '以下を追加
    '印刷用地名表示用変数
    '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 end

    Private Sub ecmbCom_ExSelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ecmbCom.ExSelectionChangeCommitted

        ' mygroup and mysubgroup are set and passed to GrpJudge before anything can fail, so a
        ' later error or empty result still leaves them reflecting the current city and town
        ' values.
        Try
            '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 start
            mygroup = C_StringConverter.Null2Space(ecmbCity.SelectedValue)
            ' For now the subgroup is the town value; the street handler overwrites it with the
            ' street value and falls back to this same town value when the street has none.
            mysubgroup = C_StringConverter.Null2Space(ecmbCom.SelectedValue)

            '分類の結果を反映
            GrpJudge(mygroup, mysubgroup)
            '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 end

            Dim kenTabeName As String = ConvertTabName(ecmbKen.SelectedText)

            ' Stops before any connection is requested when the prefecture text converts to no
            ' table name.
            If (kenTabeName = "") Then
                MessageBox.Show("データシートが不正です", "エラー", MessageBoxButtons.OK, _
                       MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            ' Each query in this file asks _dbcl for a new SDF connection right before running.
            _dbcl.NewConnection("", "", TcDbClassLite.FILETYPE.SDF)

            '市区町村
            Dim maCityFill As String = ""
            ' The last part is the group. With more parts, the filter joins the first part and the
            ' one before the group, so "X Y 01" and "X  Y 01" (an empty part between) give 'X%Y'.
            ' Text with one or two parts filters on the first part only, so "X 01" filters on 'X'.
            If (ecmbCity.SelectedText.Split(" ".ToCharArray()).Length > 2) Then
                maCityFill = "MA_CITY LIKE '" & EscapeSqlLiteral(ecmbCity.SelectedText.Split(" ".ToCharArray())(0)) _
                           & "%" & EscapeSqlLiteral(ecmbCity.SelectedText.Split(" ".ToCharArray())(ecmbCity.SelectedText.Split(" ".ToCharArray()).Length - 2)) & "'"
            Else
                maCityFill = "MA_CITY LIKE '" & EscapeSqlLiteral(ecmbCity.SelectedText.Split(" ".ToCharArray())(0)) & "'"
            End If

            '町域
            Dim maComFill As String = ""
            ' With three or more parts the town must start with part 0 and end with part 2, so "A
            ' B C" gives 'A%' AND '%C', and "A  C" (parts A, empty, C) also gives '%C'. Text with
            ' one or two parts, such as "A 01", must equal 'A' exactly.
            If (ecmbCom.SelectedText.Split(" ".ToCharArray()).Length > 2) Then
                maComFill = "MA_COM LIKE '" & EscapeSqlLiteral(ecmbCom.SelectedText.Split(" ".ToCharArray())(0)) _
                           & "%' AND MA_COM LIKE '%" & EscapeSqlLiteral(ecmbCom.SelectedText.Split(" ".ToCharArray())(2)) & "'"
            Else
                maComFill = "MA_COM LIKE '" & EscapeSqlLiteral(ecmbCom.SelectedText.Split(" ".ToCharArray())(0)) & "'"
            End If

            ' The MA_GRP condition uses the city combo's value, so the streets offered belong only
            ' to the selected city's group.
            Dim sqlSentence As String = "SELECT MA_STRT, MA_COM,MA_GRP,MA_SUBG FROM M_ADDRESS" _
                                            & " WHERE MA_NAME LIKE '" & EscapeSqlLiteral(kenTabeName) _
                                            & "' AND " & maCityFill _
                                            & " AND " & maComFill _
                                            & " AND MA_GRP LIKE '" & EscapeSqlLiteral(CStr(ecmbCity.SelectedValue)) & "'"

            Dim ds As DataSet = _dbcl.SelectData(sqlSentence, TcDbClassLite.FILETYPE.SDF, TcDbClassLite.TRN_TYPE.NONE)
            ' Returning here keeps the previous street list in ecmbStreet, because the list is
            ' replaced only after a non-empty result.
            If (ds Is Nothing OrElse ds.Tables(0).Rows.Count <= 0) Then
                MessageBox.Show("データがない(緩和対象)か不正です", "エラー", MessageBoxButtons.OK, _
                       MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            Dim str As ExComboBox.ListData
            Dim lst As ArrayList = New ArrayList()

            ' A row with no street is always kept, even when it has no group, while a row with a
            ' street but no group is dropped. Display is "street subgroup", so an empty street
            ' gives a leading space, e.g. " 2". The value is the subgroup, which the street
            ' handler reads into mysubgroup.
            For Each r As DataRow In ds.Tables(0).Rows

                If (C_StringConverter.Null2Space(r.Item("MA_STRT")) = "") Then
                    str = New ExComboBox.ListData()

                    '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 start
                    str.ItemDisplay = C_StringConverter.Null2Space(r.Item("MA_STRT")).Trim & " " & C_StringConverter.Null2Space(r.Item("MA_SUBG")).Trim()
                    str.ItemValue = C_StringConverter.Null2Space(r.Item("MA_SUBG")).Trim()
                    '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 end

                    lst.Add(str)
                ElseIf (C_StringConverter.Null2Space(r.Item("MA_GRP")) = "") Then
                    Continue For
                Else
                    str = New ExComboBox.ListData()

                    '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 start
                    str.ItemDisplay = C_StringConverter.Null2Space(r.Item("MA_STRT")).Trim & " " & C_StringConverter.Null2Space(r.Item("MA_SUBG")).Trim()
                    str.ItemValue = C_StringConverter.Null2Space(r.Item("MA_SUBG")).Trim()
                    '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 end

                    lst.Add(str)
                End If

            Next

            ' The street combo's whole list is replaced, not appended to, before DispInitial runs
            ' for the street box.
            ecmbStreet.ItemList = lst


            DispInitial(sender, e, E_BOXNAME.字丁目)


        Catch ex As Exception
            MessageBox.Show("エラー" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, _
                   MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

    Private Sub ecmbStreet_ExSelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ecmbStreet.ExSelectionChangeCommitted

        ' mygroup stays the city value, so picking a street changes only the subgroup that
        ' GrpJudge receives.
        Try
            '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 start
            mygroup = C_StringConverter.Null2Space(ecmbCity.SelectedValue)
            mysubgroup = C_StringConverter.Null2Space(ecmbStreet.SelectedValue)

            '丁目・町域・大字が空欄の時、町域をサブグループに反映
            If mysubgroup = "" Then
                mysubgroup = C_StringConverter.Null2Space(ecmbCom.SelectedValue)
            End If

            '分類の結果を反映
            GrpJudge(mygroup, mysubgroup)
            '20111107 印刷時に違う項目(頭の1項目のみ)を表示してしまう対応 end

            If (TypeOf (sender) Is ComboBox) Then

                ' SetTimer runs only when the sender has focus. When btnSrch_Click calls this
                ' handler it passes its own sender, so the Button branch applies, and the timer
                ' restarts only if that button's text is one of the two listed.
                Dim combo As ComboBox = CType(sender, ComboBox)

                If combo.Focused Then
                    SetTimer(Form1.STARTMODE.NORMAL)
                End If

            ElseIf (TypeOf (sender) Is Button) Then

                Dim bt As Button = CType(sender, Button)

                If bt.Focused Then
                    Select Case bt.Text
                        Case "リセット", "DB管理"
                            SetTimer(Form1.STARTMODE.NORMAL)
                    End Select
                End If

            ElseIf (TypeOf (sender) Is DateTimePicker) Then

                Dim dtp As DateTimePicker = CType(sender, DateTimePicker)

                ' A focused date picker restarts the timer the same way as a focused combo.
                If dtp.Focused Then
                    SetTimer(Form1.STARTMODE.NORMAL)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("エラー" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, _
                   MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

    Private Sub dtpDay_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDay.ValueChanged

        ' Runs on ValueChanged, not TextChanged. It calls initScd, then initMainInfo, then
        ' DispInitial for the street box, so each date change resets those parts in that order.
        Try
            initScd()
            initMainInfo()
            DispInitial(sender, e, E_BOXNAME.字丁目)

        Catch ex As Exception
            MessageBox.Show("システムエラー" & vbCrLf & ex.Message, "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub

    Private Sub btnSrch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSrch.Click

        Try

            ' Only ASCII spaces split words, so a full-width space stays inside a word and is
            ' turned into % only where the code replaces it. Empty text yields one empty word,
            ' which becomes MA_COM LIKE '%%' and matches every town in the sheet.
            Dim strWord As String() = txtSrchWord.Text.Trim().Split(" "c)

            Dim maCity As String = ""
            Dim maCom As String = ""

            If strWord.Length = 0 Then Exit Sub

            Dim kenTabeName As String = ConvertTabName(ecmbKen.SelectedText)

            If (kenTabeName = "") Then
                MessageBox.Show("データシートが不正です", "エラー", MessageBoxButtons.OK, _
                       MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            ' The connection is requested only after the sheet name has been checked.
            _dbcl.NewConnection("", "", TcDbClassLite.FILETYPE.SDF)

            Dim maGrp As String = ""
            Dim maStrt As String = ""
            Dim maSubG As String = ""

            '一番最後に定義されている数字を探す
            If (strWord.Length = 1) Then
                '１なら無条件で入力された値を検索
                maGrp = ""
                maSubG = ""

                lbxList.DataSource = Nothing   ' Mono: first, else the bound list selects its first entry again and searches it
                ' With the data source cleared, no entry stays selected and the old results are no
                ' longer listed.
                lbxList.SelectedIndex = -1

                'さらに全角空白を"%"に置き換える 20101211
                strWord(0) = strWord(0).Replace("　", "%")

            ElseIf (strWord.Length <= 3) Then

                ' With two or three words, a numeric last word, or one starting with A–Z, becomes
                ' the group, and the query takes word 0 as city and word 1 as town. With two
                ' words, the last word is only the group and any town matches: "X 3" gives city X,
                ' group 3. Otherwise all words are joined into one town pattern: "X Y Z" gives
                ' '%X%Y%Z%'.
                Dim chc As String

                'サブグループを探す
                If IsNumeric(strWord(strWord.Length - 1)) Then
                    '数字ならサブグループとみなす
                    maGrp = strWord(strWord.Length - 1)
                Else
                    '数字以外なら続けて読み込み

                    chc = strWord(strWord.Length - 1).Substring(0, 1)

                    ' Only an uppercase A–Z first character marks the last word as a group; any
                    ' other non-numeric last word makes the words be joined into one town pattern
                    ' instead.
                    If chc >= "A" AndAlso chc <= "Z" Then
                        '英字なら今まで読んだ記号をサブグループとする
                        maGrp = strWord(strWord.Length - 1)
                    Else
                        '20101211！
                        For Each stralp In strWord
                            ' The enumeration reads the original first word first, finds it equal
                            ' to itself and skips it. Later words are compared with the growing
                            ' joined text, so a word identical to that joined text is left out.
                            If strWord(0) = stralp Then
                                Continue For
                            End If
                            strWord(0) = strWord(0) & "%" & stralp
                        Next

                    End If

                End If

            ElseIf (IsNumeric(strWord(strWord.Length - 1)) = True) Then
                '最後が数字(サブグループ)

                maGrp = strWord(strWord.Length - 1)
                ' Four or more words ending in a number give the group, and the word before it
                ' becomes the street. For "X Y 5 12" the group is 12 and the street is 5. The
                ' query reads maCity and maCom only with more than four words, so with exactly
                ' four it takes words 0 and 1 as city and town.
                maSubG = ""

                If (strWord.Length > 3) Then
                    '後の数値がグループなら、その前はストリート
                    maStrt = strWord(strWord.Length - 2)
                    '市区と町域を連結
                    Call GetJoinName(strWord, maCity, maCom)
                End If

            ElseIf (lblCorpName.Text = "九州") Then
                '九州はグループに数字でなく地字が入るので対応

                Dim chc As String

                '数字以外なら続けて読み込み
                chc = strWord(strWord.Length - 1).Substring(0, 1)

                ' The Kyushu branch differs from the general one only here: a last word starting
                ' with A–Z is taken as the group alone, like a number elsewhere.
                If chc >= "A" AndAlso chc <= "Z" Then
                    '英字なら今までの読んだ記号をグループとする
                    maGrp = strWord(strWord.Length - 1)
                    maSubG = ""

                    If (strWord.Length > 3) Then
                        '後の数値がグループなら、その前はストリート
                        maStrt = strWord(strWord.Length - 2)
                        '市区と町域を連結
                        Call GetJoinName(strWord, maCity, maCom)
                    End If

                Else
                    ' Otherwise the last two words are group and subgroup, so "X Y G S" gives
                    ' group G and subgroup S with no street, and the query with subgroup and
                    ' without street is used.
                    maGrp = strWord(strWord.Length - 2)
                    maSubG = strWord(strWord.Length - 1)
                    If (strWord.Length > 4) Then
                        '後の数値がグループなら、その前はストリート
                        maStrt = strWord(strWord.Length - 3)
                        '市区と町域を連結
                        Call GetJoinName(strWord, maCity, maCom)
                    End If
                End If
            Else
                ' All other corporations treat any non-numeric last word of four or more words as
                ' a subgroup after a group.
                maGrp = strWord(strWord.Length - 2)
                maSubG = strWord(strWord.Length - 1)
                If (strWord.Length > 4) Then
                    '後の数値がグループなら、その前はストリート
                    maStrt = strWord(strWord.Length - 3)
                    '市区と町域を連結
                    Call GetJoinName(strWord, maCity, maCom)
                End If
            End If


            Dim sqlSentence As String = ""

            ' The query depends on which parts were found: no group searches the town alone, a
            ' group without subgroup or street adds city and town, a subgroup adds that, and a
            ' street adds every field.
            If (maGrp = "") Then
                ' A substring match on the town alone, ignoring city and group. For "X Y Z" the
                ' pattern built earlier gives '%X%Y%Z%'.
                sqlSentence = "SELECT MA_CITY,MA_COM,MA_STRT, MA_GRP,MA_SUBG FROM M_ADDRESS" _
                                & " WHERE MA_NAME LIKE '" & EscapeSqlLiteral(kenTabeName) _
                                & "' AND MA_COM LIKE '%" & EscapeSqlLiteral(strWord(0)) _
                                & "%'"
            ElseIf (maSubG = "" AndAlso maStrt = "") Then
                ' Two words give no town word, so any town matches: "X 3" searches city X, town
                ' '%', group 3.
                sqlSentence = "SELECT MA_CITY,MA_COM,MA_STRT, MA_GRP,MA_SUBG FROM M_ADDRESS" _
                      & " WHERE MA_NAME LIKE '" & EscapeSqlLiteral(kenTabeName) _
                      & "' AND MA_CITY LIKE '" & EscapeSqlLiteral(strWord(0)) _
                      & "' AND MA_COM LIKE '" & EscapeSqlLiteral(If(strWord.Length > 2, strWord(1), "%")) _
                      & "' AND MA_GRP LIKE '" & EscapeSqlLiteral(maGrp) _
                      & "'"
            ElseIf (maStrt = "") Then
                ' Only this query turns full-width spaces inside the city and town words into
                ' wildcards.
                sqlSentence = "SELECT MA_CITY,MA_COM,MA_STRT, MA_GRP,MA_SUBG FROM M_ADDRESS" _
                      & " WHERE MA_NAME LIKE '" & EscapeSqlLiteral(kenTabeName) _
                      & "' AND MA_CITY LIKE '" & EscapeSqlLiteral(strWord(0).Replace("　", "%")) _
                      & "' AND MA_COM LIKE '" & EscapeSqlLiteral(strWord(1).Replace("　", "%")) _
                      & "' AND MA_GRP LIKE '" & EscapeSqlLiteral(maGrp) _
                      & "' AND MA_SUBG LIKE '" & EscapeSqlLiteral(maSubG) _
                      & "'"
            Else
                If (strWord.Length > 4) Then
                    ' More than four words use the city and town names taken after GetJoinName,
                    ' together with the street, group and subgroup picked from the end.
                    sqlSentence = "SELECT MA_CITY,MA_COM,MA_STRT, MA_GRP,MA_SUBG FROM M_ADDRESS" _
                          & " WHERE MA_NAME LIKE '" & EscapeSqlLiteral(kenTabeName) _
                          & "' AND MA_CITY LIKE '" & EscapeSqlLiteral(maCity) _
                          & "' AND MA_COM LIKE '" & EscapeSqlLiteral(maCom) _
                          & "' AND MA_STRT LIKE '" & EscapeSqlLiteral(maStrt) _
                          & "' AND MA_GRP LIKE '" & EscapeSqlLiteral(maGrp) _
                          & "' AND MA_SUBG LIKE '" & EscapeSqlLiteral(maSubG) _
                          & "'"
                Else
                    ' Exactly four words: "X Y 5 12" gives city X, town Y, street 5, group 12 and
                    ' MA_SUBG LIKE '', which matches only rows whose subgroup is an empty string.
                    sqlSentence = "SELECT MA_CITY,MA_COM,MA_STRT, MA_GRP,MA_SUBG FROM M_ADDRESS" _
                             & " WHERE MA_NAME LIKE '" & EscapeSqlLiteral(kenTabeName) _
                             & "' AND MA_CITY LIKE '" & EscapeSqlLiteral(strWord(0)) _
                             & "' AND MA_COM LIKE '" & EscapeSqlLiteral(strWord(1)) _
                             & "' AND MA_STRT LIKE '" & EscapeSqlLiteral(maStrt) _
                             & "' AND MA_GRP LIKE '" & EscapeSqlLiteral(maGrp) _
                             & "' AND MA_SUBG LIKE '" & EscapeSqlLiteral(maSubG) _
                             & "'"
                End If
            End If

            Dim ds As DataSet = _dbcl.SelectData(sqlSentence, TcDbClassLite.FILETYPE.SDF, TcDbClassLite.TRN_TYPE.NONE)
            ' With no rows the combos and list keep their current state.
            If (ds Is Nothing OrElse ds.Tables(0).Rows.Count <= 0) Then
                MessageBox.Show("大字通称名に含まれないか、不正です", "エラー", MessageBoxButtons.OK, _
                       MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            If (ds.Tables(0).Rows.Count >= 1) Then

                '市区コンボの処理
                lblNoArea.Visible = False

                '2011.02.02 Start
                '現在の選択行を変更する
                Dim lstCity As ArrayList = ecmbCity.ItemList()

                ' The first result row decides which city entry is selected; rowNum tracks the
                ' index while scanning the city list.
                Dim rowNum As Integer
                rowNum = 0

                Dim ctitmp As String
                Dim ctitmp2() As String

                For Each v As ExComboBox.ListData In lstCity
                    ctitmp = v.ItemDisplay
                    ctitmp2 = ctitmp.Split(" ".ToCharArray())

                    If ctitmp2.Length > 2 Then
                        Dim mcitmp As String
                        Dim mcitmp2() As String
                        mcitmp = CType(ds.Tables(0).Rows(0)("MA_CITY"), String)
                        mcitmp2 = mcitmp.Split(" ".ToCharArray())

                        ' Both sides are reduced to "first%second group", using the third part
                        ' when the second is empty. City entry "X Y 01" gives "X%Y 01", and
                        ' MA_CITY "X Y" with MA_GRP "01" gives the same, so that entry is
                        ' selected.
                        If ctitmp2(0) + "%" + (If(ctitmp2(1) = "", ctitmp2(2), ctitmp2(1))) + " " + _
                            ctitmp2(ctitmp2.Length - 1) = _
                            If(mcitmp2.Length > 1, _
                                       mcitmp2(0) + "%" + (If(mcitmp2(1) = "", mcitmp2(2), mcitmp2(1))), mcitmp2(0)) + _
                                       " " + C_StringConverter.Null2Space(ds.Tables(0).Rows(0)("MA_GRP")) Then
                            ecmbCity.SelectedIndex = rowNum
                            Exit For
                        End If
                    Else
                        ' Short entries must equal "MA_CITY MA_GRP" exactly.
                        If v.ItemDisplay = C_StringConverter.Null2Space(ds.Tables(0).Rows(0)("MA_CITY")) & " " & C_StringConverter.Null2Space(ds.Tables(0).Rows(0)("MA_GRP")) Then
                            ecmbCity.SelectedIndex = rowNum
                            Exit For
                        End If
                    End If

                    rowNum = rowNum + 1
                Next

                ' Runs the city commit handler for whatever index is now selected. If no entry
                ' matched, the index is unchanged.
                ecmbCity_ExSelectionChangeCommitted(sender, e)
                '2011.02.02 End

                If (ds.Tables(0).Rows.Count = 1) Then

                    '該当件数が１件なら住所一覧はいじらない
                    If (lbxList.DataSource Is Nothing) Then
                        ' With one hit, a list already bound by an earlier multi-hit search stays
                        ' visible. The list is hidden only when nothing is bound.
                        lbxList.Visible = False
                    End If


                    '町域コンボを選択

                    '2011.02.02 Start
                    '現在の選択行を変更する
                    Dim lstCom As ArrayList = ecmbCom.ItemList()

                    rowNum = 0
                    ' Town entries are matched with the same first%second reduction as cities but
                    ' without the group. A short entry matches when its first part equals MA_COM.
                    For Each v As ExComboBox.ListData In lstCom
                        ctitmp = v.ItemDisplay
                        ctitmp2 = ctitmp.Split(" ".ToCharArray())

                        If ctitmp2.Length > 2 Then
                            Dim mcitmp As String
                            Dim mcitmp2() As String
                            mcitmp = CType(ds.Tables(0).Rows(0)("MA_COM"), String)
                            mcitmp2 = mcitmp.Split(" ".ToCharArray())

                            If ctitmp2(0) + "%" + (If(ctitmp2(1) = "", ctitmp2(2), ctitmp2(1))) = _
                            If(mcitmp2.Length > 1, _
                                       mcitmp2(0) + "%" + (If(mcitmp2(1) = "", mcitmp2(2), mcitmp2(1))), mcitmp2(0)) Then
                                ecmbCom.SelectedIndex = rowNum
                                Exit For
                            End If
                        Else
                            If v.ItemDisplay.Split(" ".ToCharArray())(0) = CStr(ds.Tables(0).Rows(0)("MA_COM")) Then
                                ecmbCom.SelectedIndex = rowNum
                                Exit For
                            End If
                        End If

                        rowNum = rowNum + 1
                    Next
                    ' Must run before the street lookup below, because the town handler rebuilds
                    ' ecmbStreet.ItemList for the newly selected town.
                    ecmbCom_ExSelectionChangeCommitted(sender, e)
                    '2011.02.02 End


                    '丁目コンボを選択
                    If (maStrt = "") Then Exit Sub

                    '2011.02.02 テスト開始
                    rowNum = 0
                    Dim chome As ExComboBox.ListData
                    Dim lstcho As ArrayList = ecmbStreet.ItemList()
                    ' The first street whose display starts with the searched street is selected.
                    ' If none matches, the index is unchanged but the street handler still runs.
                    For Each chome In lstcho
                        If chome.ItemDisplay.Split(" ".ToCharArray())(0) = maStrt Then
                            ecmbStreet.SelectedIndex = rowNum
                            Exit For
                        End If
                        rowNum = rowNum + 1
                    Next
                    ecmbStreet_ExSelectionChangeCommitted(sender, e)
                    '2011.02.02 テスト終了

                Else
                    '該当件数が１件より多い
                    Dim lst As ArrayList = New ArrayList()

                    ' Each hit becomes one line "city town [street] group subgroup", and the
                    ' street is omitted when empty.
                    For Each r As DataRow In ds.Tables(0).Rows

                        If (TcUtilClass.StringConvert.Null2Space(r.Item("MA_STRT")) = "") Then
                            lst.Add(CStr(r.Item("MA_CITY")) & " " & CStr(r.Item("MA_COM")) & " " & _
                                   C_StringConverter.Null2Space(r.Item("MA_GRP")) & " " & _
                                   C_StringConverter.Null2Space(r.Item("MA_SUBG")))
                        Else
                            lst.Add(CStr(r.Item("MA_CITY")) & " " & CStr(r.Item("MA_COM")) & " " & _
                                    CStr(r.Item("MA_STRT")) & " " & _
                                    C_StringConverter.Null2Space(r.Item("MA_GRP")) & " " & _
                                    C_StringConverter.Null2Space(r.Item("MA_SUBG")))
                        End If
                    Next

                    ' Binding the strings replaces any earlier list and shows it.
                    lbxList.DataSource = lst
                    lbxList.Visible = True

                End If

            Else
                lblNoArea.Visible = True
                lbxList.Visible = False

            End If

        Catch ex As Exception
            MessageBox.Show("エラー" & vbCrLf & ex.Message, "エラー", MessageBoxButtons.OK, _
                   MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try

    End Sub


    Private Sub rdoListDirect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                                Handles rdoList.CheckedChanged, rdoDirect.CheckedChanged

        ' Exactly the group box of the checked radio button is enabled, and both events share this
        ' handler.
        grpList.Enabled = rdoList.Checked
        grpDirect.Enabled = rdoDirect.Checked

    End Sub

    'SQL文字列リテラル用に単一引用符をエスケープする
    Private Function EscapeSqlLiteral(ByVal value As String) As String
        ' Nothing passes through unchanged; concatenating it into the query adds no text.
        If value Is Nothing Then Return value
        ' Only single quotes are doubled. % and _ still act as LIKE wildcards, which the searches
        ' rely on for the patterns they build.
        Return value.Replace("'", "''")
    End Function


End Class
