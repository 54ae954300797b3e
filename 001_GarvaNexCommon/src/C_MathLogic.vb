''' <summary>
''' Declares a public class that holds no members at all.
''' </summary>
Public Class C_MathLogic
End Class
