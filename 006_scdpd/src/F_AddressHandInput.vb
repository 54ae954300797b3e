' Lets a user add or remove one row of the M_ADDRESS table in a local database file by typing the
' address parts by hand. The insert and delete buttons both run CheckInput first, then normalize
' the prefecture, city, community, street, group and subgroup text in the same way, so the lookup
' in IsReged compares exactly the values that would be stored. IsReged returns True when no
' matching row exists and False when one does, and in that case hands back its MA_ID. Insert goes
' ahead only on True and delete only on False. Each database step opens its own connection to
' DBFILEPATH, and all results are reported through tssMessage.
Imports GarvaNex.Common

Public Class F_AddressHandInput

    ''' <summary>
    ''' Opens the form with every field empty and the required-input prompt showing.
    ''' </summary>
    Private Sub F_AddressHandInput_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ClearControl()
    End Sub

    Private Sub btnClr_Click(sender As Object, e As EventArgs) Handles btnClr.Click
        ClearControl()
    End Sub

    ''' <summary>
    ''' Validates, normalizes, looks for a duplicate, and only then takes a new MA_ID and inserts
    ''' the row.
    ''' </summary>
    Private Sub btnInsert_Click(sender As Object, e As EventArgs) Handles btnInsert.Click
        Try
            If CheckInput() = False Then
                Exit Sub
            End If

            Dim ken As String
            Dim city As String
            Dim com As String
            Dim street As String
            Dim grp As String
            Dim subg As String

            ' Half-width spaces become full-width, and a missing suffix is added. Three or more
            ' characters not ending in 県, 府 or 都 get 府 for Osaka or Kyoto and 県 otherwise, with
            ' 北海道 left as is. Shorter input gets 道, 都, 府 or 県 by name, so "大阪" becomes "大阪府" and
            ' "東京" becomes "東京都", while "東京都" stays unchanged.
            ken = txtKen.Text.Trim.Replace(" ", "　")       '都道府県
            If ken.Length >= 3 Then
                If ken <> "北海道" Then
                    If ken.Last = "県" Or ken.Last = "府" Or ken.Last = "都" Then
                    Else
                        If ken.Contains("大阪") Or ken.Contains("京都") Then
                            ken &= "府"
                        Else
                            ken &= "県"
                        End If
                    End If
                End If
            Else
                If ken.Contains("北海") Then
                    ken &= "道"
                ElseIf ken.Contains("東京") Then
                    ken &= "都"
                ElseIf ken.Contains("大阪") Or ken.Contains("京都") Then
                    ken &= "府"
                Else
                    ken &= "県"
                End If
            End If

            city = txtCity.Text.Trim.Replace(" ", "").Replace("　", "")     '市区郡
            If txtCity2.Text.Trim.Length > 0 Then
                city &= "　" & txtCity2.Text.Trim.Replace(" ", "").Replace("　", "")
            End If
            com = txtCom.Text.Trim.Replace(" ", "").Replace("　", "")       '大字通称名
            If txtCom2.Text.Trim.Length > 0 Then
                com &= "　" & txtCom2.Text.Trim.Replace(" ", "").Replace("　", "")
            End If
            ' Unlike city and community, inner spaces in the street are kept and widened to
            ' full-width rather than removed.
            street = C_StringConverter.Null2Space(txtStreet.Text.Trim).Replace(" ", "　")     '字・丁目
            ' Narrow turns full-width letters and digits into half-width, so "ＡＢ" is stored as
            ' "AB".
            grp = StrConv(txtGrp.Text.Trim, VbStrConv.Narrow)   'グループ
            subg = StrConv(C_StringConverter.Null2Space(txtSubG.Text.Trim), VbStrConv.Narrow)   'サブグループ

            ' True here means no matching row was found, so the address is new.
            If IsReged(ken, city, com, street, grp, subg) = True Then
                Me.Cursor = Cursors.WaitCursor
                Dim sql As String = "INSERT INTO M_ADDRESS VALUES("
                Dim dba As New GarvaNex.Common.TcDbClassLite
                dba.FileFullPath = DBFILEPATH
                dba.Password = "<db-password>"
                dba.NewConnection("", "M_ADDRESS", GarvaNex.Common.TcDbClassLite.FILETYPE.FILE_MOBILE)
                ' An empty result means no further ID can be issued, and nothing is inserted.
                Dim newID As String = dba.GetNewId("M_ADDRESS", "MA_ID", GarvaNex.Common.TcDbClassLite.FILETYPE.FILE_MOBILE, GarvaNex.Common.TcDbClassLite.TRN_TYPE.MAIN)
                If newID <> "" Then
                    ' VALUES is positional: ID, prefecture, city, community, group, subgroup,
                    ' street. This must follow the table's column order, which differs from the
                    ' order of the form fields. Single quotes are doubled so names containing them
                    ' stay inside the literals.
                    sql &= newID & ", '" & Replace(ken, "'", "''") & "', '" & Replace(city, "'", "''") & "', '" & Replace(com, "'", "''") & "', '" & _
                           Replace(grp, "'", "''") & "', '" & Replace(subg, "'", "''") & "', '" & Replace(street, "'", "''") & "')"
                    ' A positive count from UpdateData is taken as success, and zero rows as
                    ' failure.
                    If dba.UpdateData(sql, GarvaNex.Common.TcDbClassLite.FILETYPE.FILE_MOBILE) > 0 Then
                        tssMessage.Text = "登録しました。"
                    Else
                        tssMessage.Text = "登録失敗。"
                    End If
                Else
                    tssMessage.Text = "これ以上新規登録できません。"
                End If

                Me.Cursor = Cursors.Default
            Else
                tssMessage.Text = "登録済みのデータです。"
            End If
        Catch ex As Exception
            ' IsReged rethrows its exceptions, so lookup errors end up here as well as insert
            ' errors.
            tssMessage.Text = "システムエラー"
            MessageBox.Show("システムエラー", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the same normalization as insert, so a row can be deleted by typing it exactly as it
    ''' was entered. The two copies must be changed together.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            If CheckInput() = False Then
                Exit Sub
            End If

            Dim ken As String
            Dim city As String
            Dim com As String
            Dim street As String
            Dim grp As String
            Dim subg As String
            Dim rtn As String

            ken = txtKen.Text.Trim.Replace(" ", "　")       '都道府県
            If ken.Length >= 3 Then
                If ken <> "北海道" Then
                    If ken.Last = "県" Or ken.Last = "府" Or ken.Last = "都" Then
                    Else
                        If ken.Contains("大阪") Or ken.Contains("京都") Then
                            ken &= "府"
                        Else
                            ken &= "県"
                        End If
                    End If
                End If
            Else
                If ken.Contains("北海") Then
                    ken &= "道"
                ElseIf ken.Contains("東京") Then
                    ken &= "都"
                ElseIf ken.Contains("大阪") Or ken.Contains("京都") Then
                    ken &= "府"
                Else
                    ken &= "県"
                End If
            End If

            city = txtCity.Text.Trim.Replace(" ", "").Replace("　", "")     '市区郡
            If txtCity2.Text.Trim.Length > 0 Then
                city &= "　" & txtCity2.Text.Trim.Replace(" ", "").Replace("　", "")
            End If
            com = txtCom.Text.Trim.Replace(" ", "").Replace("　", "")       '大字通称名
            If txtCom2.Text.Trim.Length > 0 Then
                com &= "　" & txtCom2.Text.Trim.Replace(" ", "").Replace("　", "")
            End If
            street = C_StringConverter.Null2Space(txtStreet.Text.Trim).Replace(" ", "　")     '字・丁目
            grp = StrConv(txtGrp.Text.Trim, VbStrConv.Narrow)   'グループ
            subg = StrConv(C_StringConverter.Null2Space(txtSubG.Text.Trim), VbStrConv.Narrow)   'サブグループ

            rtn = ""
            ' False means a match exists, and rtn now holds the MA_ID of the first matching row.
            If IsReged(ken, city, com, street, grp, subg, rtn) = False Then
                Me.Cursor = Cursors.WaitCursor
                ' Deletes by ID alone, so exactly the row found by IsReged is removed even if
                ' other rows also matched.
                Dim sql As String = "DELETE FROM M_ADDRESS " & _
                                    "WHERE MA_ID = " & rtn
                Dim dba As New GarvaNex.Common.TcDbClassLite
                dba.FileFullPath = DBFILEPATH
                dba.Password = "<db-password>"
                dba.NewConnection("", "M_ADDRESS", GarvaNex.Common.TcDbClassLite.FILETYPE.FILE_MOBILE)
                If dba.UpdateData(sql, GarvaNex.Common.TcDbClassLite.FILETYPE.FILE_MOBILE) > 0 Then
                    tssMessage.Text = "削除しました。"
                Else
                    tssMessage.Text = "削除失敗。"
                End If
                Me.Cursor = Cursors.Default
            Else
                tssMessage.Text = "未登録のデータです。"
            End If
        Catch ex As Exception
            tssMessage.Text = "システムエラー"
            MessageBox.Show("システムエラー", "処理確認", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Resets the message colour to black because the CheckInput failures leave it red.
    ''' </summary>
    Private Sub ClearControl()
        txtKen.Text = ""        '都道府県
        txtCity.Text = ""       '市区郡
        txtCom.Text = ""        '大字通称名
        txtCity2.Text = ""       '市区郡
        txtCom2.Text = ""        '大字通称名
        txtStreet.Text = ""     '字・丁目
        txtGrp.Text = ""        'グループ
        txtSubG.Text = ""       'サブグループ
        tssMessage.ForeColor = Color.Black
        tssMessage.Text = "必須項目を入力してください。"
    End Sub

    ''' <summary>
    ''' Returns False and shows a red message on the first rule broken. Limits are Shift-JIS byte
    ''' counts of the trimmed, unnormalized text, so a full-width character counts as 2 bytes.
    ''' </summary>
    Private Function CheckInput() As Boolean
        Try

            ' Prefecture, city, community and group are required, while the second boxes, street
            ' and subgroup may be empty. This check sets no focus, unlike the ones below.
            If txtKen.Text.Trim.Length = 0 Or txtCity.Text.Trim.Length = 0 Or _
               txtCom.Text.Trim.Length = 0 Or txtGrp.Text.Trim.Length = 0 Then
                tssMessage.ForeColor = Color.Red
                tssMessage.Text = "必須項目が入力されていません。"
                Return False
            End If

            ' Fifty bytes allow 25 full-width characters. City and community apply 100 bytes to
            ' the sum of their two boxes.
            If C_ByteLength.GetByteLength(txtKen.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) > 50 Then
                tssMessage.ForeColor = Color.Red
                tssMessage.Text = "都道府県名が長すぎます。(全角 25)"
                Me.ActiveControl = txtKen : txtKen.Focus()
                Return False
            End If
            If C_ByteLength.GetByteLength(txtCity.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) + C_ByteLength.GetByteLength(txtCity2.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) > 100 Then
                tssMessage.ForeColor = Color.Red
                tssMessage.Text = "市区郡名が長すぎます。(計、全角 50)"
                Me.ActiveControl = txtCity : txtCity.Focus()
                Return False
            End If
            If C_ByteLength.GetByteLength(txtCom.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) + C_ByteLength.GetByteLength(txtCom2.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) > 100 Then
                tssMessage.ForeColor = Color.Red
                tssMessage.Text = "大字通称名が長すぎます。(計、全角 50)"
                Me.ActiveControl = txtCom : txtCom.Focus()
                Return False
            End If
            If C_ByteLength.GetByteLength(txtStreet.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) > 100 Then
                tssMessage.ForeColor = Color.Red
                tssMessage.Text = "字・長目名が長すぎます。(全角 50)"
                Me.ActiveControl = txtStreet : txtStreet.Focus()
                Return False
            End If
            ' The check runs before narrowing, so "ＡＢ" counts 4 bytes and is rejected even though
            ' it would be stored as "AB".
            If C_ByteLength.GetByteLength(txtGrp.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) > 3 Then
                tssMessage.ForeColor = Color.Red
                tssMessage.Text = "グループが長すぎます。(半角英数 3)"
                Me.ActiveControl = txtGrp : txtGrp.Focus()
                Return False
            End If
            If C_ByteLength.GetByteLength(txtSubG.Text.Trim, C_ByteLength.CHAR_CODE.SJIS) > 1 Then
                tssMessage.ForeColor = Color.Red
                tssMessage.Text = "サブグループが長すぎます。(半角英数 1)"
                Me.ActiveControl = txtSubG : txtSubG.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Any exception counts as invalid input, so the caller simply stops.
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True when no row matches and False when one does. In the False case the optional
    ''' ByRef id receives that row's MA_ID, converted to a string.
    ''' </summary>
    Private Function IsReged(ByVal ken As String, ByVal city As String, ByVal com As String, ByVal strt As String, _
                             ByVal grp As String, ByVal subg As String, Optional ByRef id As String = "") As Boolean
        Dim dba As GarvaNex.Common.TcDbClassLite
        Dim ds As DataSet
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim sel As String = ""
            sel = "SELECT * FROM M_ADDRESS WHERE MA_NAME = '" & Replace(ken, "'", "''") & "' AND MA_CITY = '" & Replace(city, "'", "''") & "' AND " & _
                  "MA_COM = '" & Replace(com, "'", "''") & "' AND MA_GRP = '" & Replace(grp, "'", "''") & "'"
            ' Street and subgroup filter only when non-empty. With either one blank, a row with
            ' any value there still matches, so insert reports it as already registered and delete
            ' removes the first such row.
            If strt <> "" Then
                sel &= " AND MA_STRT = '" & Replace(strt, "'", "''") & "'"
            End If
            If subg <> "" Then
                sel &= " AND MA_SUBG = '" & Replace(subg, "'", "''") & "'"
            End If

            dba = New GarvaNex.Common.TcDbClassLite
            dba.FileFullPath = DBFILEPATH
            dba.Password = "<db-password>"
            dba.NewConnection("", "M_ADDRESS", GarvaNex.Common.TcDbClassLite.FILETYPE.FILE_MOBILE)
            ds = dba.SelectData(sel, GarvaNex.Common.TcDbClassLite.FILETYPE.FILE_MOBILE, GarvaNex.Common.TcDbClassLite.TRN_TYPE.MAIN)
            Me.Cursor = Cursors.Default
            ' A Nothing DataSet is treated the same as zero rows, meaning not registered.
            If Not ds Is Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
                id = ds.Tables(0).Rows(0)("MA_ID")
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ' Rethrown so each button handler's own Catch shows the system-error message. The
            ' Finally still restores the cursor.
            Throw ex
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function
End Class
