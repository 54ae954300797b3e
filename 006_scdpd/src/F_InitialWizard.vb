''' <summary>
''' Form class with no members of its own.
''' </summary>
Public Class F_InitialWizard

End Class
