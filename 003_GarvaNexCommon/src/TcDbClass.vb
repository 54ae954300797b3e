''' <summary>
''' TcDbClassLite under the names C_LogManager calls: the constructor takes the type before the
''' table, and ACCESS is served by the library's own database engine (the SDF path).
''' </summary>
Public Class TcDbClass
    Inherits TcDbClassLite

    Public Shadows Enum FILETYPE
        ACCESS = TcDbClassLite.FILETYPE.SDF
    End Enum

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal constr As String, ByVal type As FILETYPE, ByVal tableName As String)
        MyBase.New(constr, tableName, CType(type, TcDbClassLite.FILETYPE))
    End Sub

    Public Overloads Function UpdateData(ByVal query As String, ByVal type As FILETYPE) As Integer
        Return MyBase.UpdateData(query, CType(type, TcDbClassLite.FILETYPE))
    End Function
End Class
