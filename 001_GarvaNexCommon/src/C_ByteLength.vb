Imports System.Text

''' <summary>
''' Length of a text in bytes in a given character code.
''' </summary>
Public Class C_ByteLength
    Public Enum CHAR_CODE
        SJIS
    End Enum

    Public Shared Function GetByteLength(ByVal str As String, ByVal code As CHAR_CODE) As Integer
        Select Case code
            Case CHAR_CODE.SJIS
                Return Encoding.GetEncoding("shift_jis").GetByteCount(str)
        End Select
    End Function
End Class
