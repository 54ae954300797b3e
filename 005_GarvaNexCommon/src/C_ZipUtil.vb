''' <summary>
''' Base of C_Compresser.Zip.
''' </summary>
Public Class C_ZipUtil
End Class
