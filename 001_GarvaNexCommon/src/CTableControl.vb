''' <summary>
''' Supplies GetNewId, which picks an integer key not yet used in a DataTable column, and re-exposes
''' it as C_DataSetUtility.TableControl through an empty nested subclass.
''' </summary>
Public Class C_DataSetUtility
    Public Class TableControl
        Inherits C_TableControl
    End Class

End Class
Public Class C_TableControl
    Public Shared Function GetNewId(ByVal tbl As DataTable, ByVal fldName As String) As Integer

        Try

            Dim selectResult As DataRow() = _
            tbl.Select(fldName + " IS NOT NULL", fldName + " ASC")

            ' Prefers one below the smallest existing value, then one above the largest, then the
            ' first gap: {3,5} gives 2 and {0,4} gives 5; an empty column gives 0 and any
            ' exception gives -1.
            If selectResult.Count > 0 Then
                If CInt(selectResult(0)(fldName)) >= 1 Then
                    Return CInt(selectResult(0)(fldName)) - 1
                ElseIf CLng(selectResult(selectResult.Count - 1)(fldName)) + 1 < Integer.MaxValue Then
                    Return CInt(selectResult(selectResult.Count - 1)(fldName)) + 1
                Else
                    For intIdx As Integer = 0 To selectResult.Count - 2
                        If CInt(selectResult(intIdx + 1)(fldName)) - CInt(selectResult(intIdx)(fldName)) > 1 Then
                            Return CInt(selectResult(intIdx)(fldName)) + 1
                        End If
                    Next
                    Return -1
                End If
            Else
                Return 0
            End If

        Catch ex As Exception
            Return -1
        End Try

    End Function
End Class
