''' <summary>
''' Nests CompDecomp, which reaches C_Compresser's Zip class by inheritance.
''' </summary>
Public Class C_FolderFileUtility

    Public Class CompDecomp
        Inherits C_Compresser
    End Class

End Class
