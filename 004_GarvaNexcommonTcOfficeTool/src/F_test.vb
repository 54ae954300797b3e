' Test form that opens the workbook path typed in txtFile with ExcelToolV14, then reads or writes
' one cell at the chosen row and column and reports the result. Load keeps its instance in _et
' until the next load, a clear or the form closing, while write creates and disposes its own
' instance.
Partial Public Class F_test
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Held open between clicks; each replacement disposes the old instance first.
    ''' </summary>
    Private _et As ExcelToolV14

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Try
            If _et Is Nothing = False Then
                _et.Dispose()
                _et = Nothing
            End If
            _et = New ExcelToolV14(txtFile.Text.Trim(), "", False, "", "", True)
            Dim str As String = _et.GetCellValue(CLng(nudRow.Value), CLng(nudCol.Value), 1)
            ' A Nothing result leaves the label showing whatever it showed before.
            If str Is Nothing Then Return

            ' StrConv with vbNarrow turns full-width characters half-width, so full-width digits
            ' can still be recognized and parsed as a date.
            If IsDate(StrConv(str, vbNarrow)) Then
                Dim dt As Date = Date.Parse(StrConv(str, vbNarrow))
                lblValue.Text = dt.ToString("yyyy/MM/dd")
            Else
                lblValue.Text = str
            End If
        Catch ex As Exception
            lblValue.Text = "取得できません"
        End Try

    End Sub

    Private Sub F_test_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _et Is Nothing = False Then
            _et.Dispose()
        End If
    End Sub

    Private Sub btnClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClr.Click
        txtFile.Text = ""
        nudCol.Value = 0
        nudRow.Value = 0
        If _et Is Nothing = False Then
            _et.Dispose()
            _et = Nothing
        End If
    End Sub

    Private Sub btnWrite_Click(sender As System.Object, e As System.EventArgs) Handles btnWrite.Click
        Try
            Dim ex As New ExcelToolV14(txtFile.Text.Trim, "", False, "", "", True)
            Try
                ' A column of 0 falls back to the column letter "A".
                If nudCol.Value <> 0 Then
                    ex.SetCellValue(CLng(nudRow.Value), nudCol.Value, txtValue.Text, 1)
                Else
                    ex.SetCellValue(CLng(nudRow.Value), "A", txtValue.Text, 1)
                End If
            Finally
                ' Runs even when SetCellValue throws; that exception then reaches the outer Catch
                ' and its message is shown.
                ex.Dispose()
            End Try
            MessageBox.Show("おわり")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
