' VoiceTool, nested in C_Media.SoundTool, inherits C_VoiceMessage and adds nothing.
Imports Microsoft.Speech.Synthesis
Public Class C_Media
    Public Class SoundTool
        Public Class VoiceTool
            Inherits C_VoiceMessage
        End Class
    End Class
End Class
