''' <summary>
''' C_ValueConverter for text: Null2Space keeps any value as text, where C_ValueConverter's keeps
''' only strings and numeric values. The other Null2* functions are C_ValueConverter's.
''' </summary>
Public Class C_StringConverter
    Inherits C_ValueConverter

    Public Shared Shadows Function Null2Space(ByVal inObj As Object) As String
        If inObj Is Nothing OrElse DBNull.Value.Equals(inObj) Then
            Return ""
        End If
        Return CStr(inObj)
    End Function
End Class
