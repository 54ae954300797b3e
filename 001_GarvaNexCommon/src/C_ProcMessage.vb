''' <summary>
''' Sends a window message to a control's window (Windows' user32).
''' </summary>
Public Class C_ProcMessage
    ''' <summary>Combo box message: sets the height of the list items (lParam, in pixels).</summary>
    Public Const CB_SETITEMHEIGHT As Integer = &H153

    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
End Class
