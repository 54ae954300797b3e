''' <summary>
''' Container only. The nested Zip class takes all its behaviour from C_ZipUtil.
''' </summary>
Public Class C_Compresser
    ''' <summary>
    ''' Zip形式の圧縮、解凍クラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class [Zip]
        Inherits C_ZipUtil

    End Class
End Class
