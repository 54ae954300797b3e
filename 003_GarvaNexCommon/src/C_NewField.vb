''' <summary>
''' Base of TcDbClassLite.FieldBuilder.
''' </summary>
Public Class C_NewField
End Class
