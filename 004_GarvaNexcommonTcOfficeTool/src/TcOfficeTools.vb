''' <summary>
''' Nests ExcelTools.V14 inside TcOfficeTools as an empty subclass of ExcelToolV14, so callers reach
''' the same tool through that nested path.
''' </summary>
Public Class TcOfficeTools

    '************************************************************************************************
    'Clsaa	            : Excelを利用するクラス
    'Function           : Excelへのアクセスを容易にするクラス
    '************************************************************************************************
    Public Class ExcelTools
        Public Class V14
            Inherits ExcelToolV14

        End Class
    End Class

End Class
