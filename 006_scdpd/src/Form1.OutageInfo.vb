' Fills the outage part of the main form from the shared schedule table scd_dt. initMainInfo sums
' up which groups are out at the current time. GrpJudge lists up to five time slots for one chosen
' group and subgroup. DispInitial restores saved area choices into the combo boxes, then calls
' each box's selection-committed handler so the follow-on work runs as if the user had chosen it.
' ConvertTabName and GetJoinName turn area names into LIKE patterns, with full-width spaces
' becoming "%" wildcards.
Imports GarvaNex.Common


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub initMainInfo()
        Try

            lblDownInfo.Visible = True

            Dim nowTime As DateTime = Now
            Dim rd As DataRow
            Dim IsDiscDryUp As Boolean
            Dim ret_str As String
            Dim grp As String
            Dim IsKanku As String

            Dim rowsCnt As Integer
            Dim iStartDateTime As Integer
            Dim iEndDateTime As Integer

            rowsCnt = 0
            ret_str = ""
            IsDiscDryUp = False
            IsKanku = ""
            grp = ""
            iStartDateTime = 0
            iEndDateTime = 0

            For Each rd In scd_dt.Rows

                ' Builds comparable MMddHHmm numbers from the row's day and times. For example,
                ' TS_SCDAY 315 and TS_START 930 give 3150930, the same scale as CInt("03151000") =
                ' 3151000 for the current time; the leading zero drops out on both sides.
                iStartDateTime = (CInt(rd.Item("TS_SCDAY")) * 10000) + CInt(rd.Item("TS_START"))
                iEndDateTime = (CInt(rd.Item("TS_SCDAY")) * 10000) + CInt(rd.Item("TS_END"))

                ' A row counts only when the current time lies inside its inclusive window and
                ' TS_DISC is false. No year takes part in the comparison.
                If iStartDateTime <= CInt(nowTime.ToString("MMddHHmm")) And CInt(nowTime.ToString("MMddHHmm")) <= iEndDateTime And
                                     Not CBool(rd.Item("TS_DISC")) Then
                    ' Active rows are bracketed by TS_KANKU as "kanku[...]". A new value closes
                    ' the open block with "] " and clears grp so its first group gets a full
                    ' prefix. This relies on rows with the same TS_KANKU being adjacent.
                    If IsKanku <> CStr(rd.Item("TS_KANKU")) Then
                        If IsKanku = "" Then
                            IsKanku = CStr(rd.Item("TS_KANKU"))
                            ret_str &= IsKanku & "["
                        Else
                            IsKanku = CStr(rd.Item("TS_KANKU"))
                            ret_str = ret_str.TrimEnd(" "c) & "] " & IsKanku & "["
                            grp = ""
                        End If
                    End If
                    ' Subgroups of one group run together after a single "grp-" prefix: rows 1/A,
                    ' 1/B, 2/A give "1-AB 2-A". Rows without a subgroup append the group and a
                    ' space, which TrimEnd removes before a bracket closes.
                    If CStr(rd.Item("TS_SUBG")) <> "" Then
                        If grp <> CStr(rd.Item("TS_GRP")) Then
                            If grp <> "" Then
                                ret_str &= " "
                            End If

                            ret_str &= CStr(rd.Item("TS_GRP")) & "-" & CStr(rd.Item("TS_SUBG"))
                            grp = CStr(rd.Item("TS_GRP"))
                        Else
                            ret_str &= CStr(rd.Item("TS_SUBG"))
                        End If
                    Else
                        ret_str &= CStr(rd.Item("TS_GRP")) & " "
                        'グループのあとにスペース
                    End If
                ElseIf CBool(rd.Item("TS_DISC")) Then
                    IsDiscDryUp = True
                End If

                rowsCnt += 1

            Next

            ' An empty string means no active, non-discontinued row. The label then shows the
            ' no-outage text plus the peak window from _pi for the configured company ID.
            If ret_str.Length = 0 Then
                lblDownInfo.Text = "計画停電の予定なし"
                If IsDiscDryUp = True Then
                    lblDownInfo.Text &= "(中止含む)"
                End If
                Dim max As String = " ピークタイム[" & _pi.GetMaxTimeZoneStartTime(M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)) _
                                    & "～" & _pi.GetMaxTimeZoneEndTime(M_Comon.IDConvertMy2Class(My.Settings.でんき予報対象電力会社ID)) & "]"

                lblDownInfo.Text &= max

                Return
            End If

            ' With kanku K and the rows above, the label reads "グループ K[1-AB 2-A] 停電中" when dtpDay
            ' is today and "停電予定" otherwise. Only MMdd is compared.
            ret_str = ret_str.TrimEnd(" "c) & "] "
            If Now.ToString("MMdd") = dtpDay.Value.ToString("MMdd") Then
                lblDownInfo.Text = "グループ " & ret_str & "停電中"
            Else
                lblDownInfo.Text = "グループ " & ret_str & "停電予定"
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Restores one combo box from saved settings, then calls that box's committed handler. i
    ''' tracks the position in ItemList and is used as SelectedIndex. If no item matches,
    ''' SelectedIndex keeps its previous value.
    ''' </summary>
    Private Sub DispInitial(ByVal sender As System.Object, ByVal e As System.EventArgs, ByVal cboxName As E_BOXNAME)
        Try
            Dim i As Integer = 0

            Select Case cboxName
                Case E_BOXNAME.都県
                    If My.Settings.my都県 = "" Then
                        ecmbKen.SelectedIndex = 0
                    Else
                        For Each item As TcUserControl.ExComboBox.ListData In ecmbKen.ItemList
                            If item.ItemDisplay = My.Settings.my都県 Then
                                ecmbKen.SelectedIndex = i
                                Exit For
                            End If
                            i += 1
                        Next
                    End If
                    ecmbKen_ExSelectionChangeCommitted(sender, e)

                Case E_BOXNAME.市区郡
                    If My.Settings.my市区郡 = "" Then
                        ecmbCity.SelectedIndex = 0
                    Else
                        For Each item As TcUserControl.ExComboBox.ListData In ecmbCity.ItemList
                            Dim arr As String() = item.ItemDisplay.Split(" "c)
                            If arr.Length > 2 Then
                                If arr(0) & "%" & arr(2) & " " & arr(arr.Length - 1) <> My.Settings.my市区郡.Replace("　", "%") & " " & My.Settings.myグループ.ToString() Then
                                    i += 1
                                    Continue For
                                End If
                                ecmbCity.SelectedIndex = i
                                Exit For
                            End If

                            ' Items with two parts or fewer must equal the saved name, a space and
                            ' the group exactly.
                            If item.ItemDisplay = My.Settings.my市区郡 & " " & My.Settings.myグループ.ToString Then
                                ecmbCity.SelectedIndex = i
                                Exit For
                            End If

                            i += 1
                        Next
                    End If
                    ecmbCity_ExSelectionChangeCommitted(sender, e)
                Case E_BOXNAME.大字通称
                    ' A saved value of "Z" selects the first item without searching. The street
                    ' box instead treats an empty value as no choice and clears its selection with
                    ' -1.
                    If My.Settings.my大字通称 = "Z" Then
                        ecmbCom.SelectedIndex = 0
                    Else
                        For Each item As TcUserControl.ExComboBox.ListData In ecmbCom.ItemList
                            Dim arr As String() = item.ItemDisplay.Split(" "c)
                            If arr.Length > 2 Then
                                ' Same part-0/part-2 matching as the city box, but the saved
                                ' subgroup replaces the group.
                                If arr(0) & "%" & arr(2) & " " & arr(arr.Length - 1) <> My.Settings.my大字通称.Replace("　", "%") & " " & My.Settings.myサブグループ Then
                                    i += 1
                                    Continue For
                                End If
                                ecmbCom.SelectedIndex = i
                                Exit For
                            End If

                            If item.ItemDisplay = My.Settings.my大字通称 & " " & My.Settings.myサブグループ Then
                                ecmbCom.SelectedIndex = i
                                Exit For
                            End If

                            i += 1
                        Next

                    End If
                    ecmbCom_ExSelectionChangeCommitted(sender, e)

                Case E_BOXNAME.字丁目
                    If My.Settings.my字丁目 = "" Then
                        ecmbStreet.SelectedIndex = -1
                    Else
                        For Each item As TcUserControl.ExComboBox.ListData In ecmbStreet.ItemList
                            If item.ItemDisplay = My.Settings.my字丁目 & " " & My.Settings.myサブグループ Then
                                ecmbStreet.SelectedIndex = i
                                Exit For
                            End If
                            i += 1
                        Next

                    End If
                    ecmbStreet_ExSelectionChangeCommitted(sender, e)

            End Select
            ' With automatic power-off checked, the status bar is left as it is. Otherwise a red
            ' reminder replaces it and the countdown is hidden.
            If cbxAutoPowerOff.Checked = True Then
                Return
            End If
            tspLblMessage.ForeColor = Color.Red
            tspLblMessage.Text = "停電前にPCの電源を切りましょう(残電力OK?)"
            tspLblCountDown.Visible = False
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Resets the five slot labels to hidden with default colors. It then fills them in row order
    ''' with the scd_dt slots whose group and subgroup equal grpNo and subGrp exactly. Each label
    ''' takes one slot, so at most five show and later matches are dropped; discontinued slots turn
    ''' light gray. With nothing selected in ecmbCom it stops after the reset, leaving startTime
    ''' unchanged.
    ''' </summary>
    Private Sub GrpJudge(ByVal grpNo As String, ByVal subGrp As String)
        lblL1.Visible = False
        lblL2.Visible = False
        lblL3.Visible = False
        lblL4.Visible = False
        lblL5.Visible = False
        lblL1.BackColor = Color.LightCyan
        lblL2.BackColor = Color.LightGreen
        lblL3.BackColor = Color.LemonChiffon
        lblL4.BackColor = Color.LightPink
        lblL5.BackColor = Color.LightSalmon

        If ecmbCom.SelectedIndex = -1 Then
            Exit Sub
        End If

        startTime = ""
        ' An empty subGrp shows the group alone; otherwise the text reads "grp－sub".
        If subGrp <> "" Then
            lblGrpNoInfo.Text = "選択した地域は " & grpNo & "－" & subGrp & " です"
        Else
            lblGrpNoInfo.Text = "選択した地域は " & grpNo & " です"
        End If

        Dim i As Integer = 0
        Dim rd As DataRow
        For Each rd In scd_dt.Rows
            If CStr(rd.Item("TS_GRP")) = grpNo And CStr(rd.Item("TS_SUBG")) = subGrp Then
                ' The first hidden label is the next free slot, because each label becomes visible
                ' as soon as it is filled.
                If lblL1.Visible = False Then 'レーベルの空を検索
                    ' TS_START and TS_END are read as HHmm strings of at least four characters:
                    ' "0930" and "1210" give "09:30～12:10". startTime keeps only the first matched
                    ' slot's raw start.
                    lblL1.Text = CStr(rd.Item("TS_START")).Substring(0, 2) & ":" & CStr(rd.Item("TS_START")).Substring(2, 2) & "～" & _
                                 CStr(rd.Item("TS_END")).Substring(0, 2) & ":" & CStr(rd.Item("TS_END")).Substring(2, 2)
                    lblL1.Visible = True
                    If CBool(rd.Item("TS_DISC")) Then lblL1.BackColor = Color.LightGray
                    startTime = CStr(rd.Item("TS_START"))
                    Continue For
                ElseIf lblL2.Visible = False Then
                    lblL2.Text = CStr(rd.Item("TS_START")).Substring(0, 2) & ":" & CStr(rd.Item("TS_START")).Substring(2, 2) & "～" & _
                                 CStr(rd.Item("TS_END")).Substring(0, 2) & ":" & CStr(rd.Item("TS_END")).Substring(2, 2)
                    If CBool(rd.Item("TS_DISC")) Then lblL2.BackColor = Color.LightGray
                    lblL2.Visible = True
                    Continue For
                ElseIf lblL3.Visible = False Then
                    lblL3.Text = CStr(rd.Item("TS_START")).Substring(0, 2) & ":" & CStr(rd.Item("TS_START")).Substring(2, 2) & "～" & _
                                 CStr(rd.Item("TS_END")).Substring(0, 2) & ":" & CStr(rd.Item("TS_END")).Substring(2, 2)
                    If CBool(rd.Item("TS_DISC")) Then lblL3.BackColor = Color.LightGray
                    lblL3.Visible = True
                    Continue For
                ElseIf lblL4.Visible = False Then
                    lblL4.Text = CStr(rd.Item("TS_START")).Substring(0, 2) & ":" & CStr(rd.Item("TS_START")).Substring(2, 2) & "～" & _
                                 CStr(rd.Item("TS_END")).Substring(0, 2) & ":" & CStr(rd.Item("TS_END")).Substring(2, 2)
                    If CBool(rd.Item("TS_DISC")) Then lblL4.BackColor = Color.LightGray
                    lblL4.Visible = True
                    Continue For
                ElseIf lblL5.Visible = False Then
                    lblL5.Text = CStr(rd.Item("TS_START")).Substring(0, 2) & ":" & CStr(rd.Item("TS_START")).Substring(2, 2) & "～" & _
                                 CStr(rd.Item("TS_END")).Substring(0, 2) & ":" & CStr(rd.Item("TS_END")).Substring(2, 2)
                    If CBool(rd.Item("TS_DISC")) Then lblL5.BackColor = Color.LightGray
                    lblL5.Visible = True
                    Continue For
                End If

            End If
            i += 1
        Next

    End Sub

    ''' <summary>
    ''' Maps subgroup letters A to H onto 0 to 7, with an empty code treated as A. Any other code
    ''' leaves the Select without a Return, so the function gives Integer's default of 0.
    ''' </summary>
    Private Function ConvertSubGroupCode2Idx(ByVal code As String) As Integer
        Select Case code
            Case "A", ""
                Return 0
            Case "B"
                Return 1
            Case "C"
                Return 2
            Case "D"
                Return 3
            Case "E"
                Return 4
            Case "F"
                Return 5
            Case "G"
                Return 6
            Case "H"
                Return 7
        End Select
    End Function

    ''' <summary>
    ''' Takes the first two keywords as the city and district names and turns full-width spaces into
    ''' "%" for LIKE matching. keywords needs at least two entries.
    ''' </summary>
    Private Sub GetJoinName(ByVal keywords() As String, ByRef city As String, ByRef com As String)
        city = keywords(0).Replace("　", "%")
        com = keywords(1).Replace("　", "%")
    End Sub

    Private Function ConvertTabName(ByVal ken As String) As String
        Dim ds As DataSet
        Dim sql As String
        Try
            ' Single quotes in ken are doubled so the name stays inside the SQL literal. ken
            ' itself serves as the LIKE pattern.
            sql = "SELECT * FROM M_kentab WHERE MK_KEN LIKE '" & Replace(ken, "'", "''") & "'"
            ds = _dbcl.SelectData(sql, TcDbClassLite.FILETYPE.CORE, 0)

            If Not ds Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                ' Only the first matched row is used. When its MK_TAB is "全体集約", the caller gets
                ' ken plus "%" as a prefix pattern instead of MK_TAB.
                If CStr(ds.Tables(0).Rows(0).Item("MK_TAB")) = "全体集約" Then
                    Return ken & "%"
                End If

                Return CStr(ds.Tables(0).Rows(0).Item("MK_TAB"))
            End If

            ' Reached when the query gives no dataset or no rows. An error box is shown and "" is
            ' returned, so callers must cope with an empty result.
            MessageBox.Show("ＤＢエラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return ""
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
