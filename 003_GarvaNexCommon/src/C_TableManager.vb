''' <summary>
''' The table that TcDbClassLite.NewTableInfomation names.
''' </summary>
Public Class C_TableManager
    Public Property Name As String
End Class
