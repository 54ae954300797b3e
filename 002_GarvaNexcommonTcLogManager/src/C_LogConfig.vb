''' <summary>
''' Plain data classes for the log configuration: a folder, a file name, and categories that each
''' hold numbered messages.
''' </summary>
Public Class C_Category
    Public ID As Integer
    Public Name As String
    Public ErrMessage As C_Message()
End Class
Public Class C_LogConfig
    Public IsEventUse As String
    Public FolderPath As String
    Public FileName As String
    Public Category As C_Category()
End Class

Public Class C_Message
    Public ID As Integer
    Public Message As String
End Class
