'''<summary>
''' 値変換関連
'''</summary>
Public Class TcUtilClass
    ''' <summary>
    ''' Adds no members; renames C_StringConverter.
    ''' </summary>
    Public Class StringConvert
        Inherits C_StringConverter
    End Class

    ''' <summary>
    ''' Likewise renames C_ValueConverter.
    ''' </summary>
    Public Class ValueConvert
        Inherits C_ValueConverter
    End Class
End Class
