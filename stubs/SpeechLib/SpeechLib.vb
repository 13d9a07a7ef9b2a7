' Stand-in for SAPI's SpeechLib (SpVoice): the text is handed to Debian's espeak-ng, which speaks it.
Namespace SpeechLib

    Public Enum SpeechVoiceSpeakFlags
        SVSFDefault = 0
    End Enum

    Public Class SpVoice

        ''' <summary>
        ''' Speaks the text through espeak-ng and returns once it has been spoken.
        ''' </summary>
        Public Function Speak(ByVal Text As String, Optional ByVal Flags As SpeechVoiceSpeakFlags = SpeechVoiceSpeakFlags.SVSFDefault) As Integer
            Dim psi As New System.Diagnostics.ProcessStartInfo("espeak-ng", "--stdin")
            psi.UseShellExecute = False
            psi.RedirectStandardInput = True
            Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
                p.StandardInput.Write(Text)
                p.StandardInput.Close()
                p.WaitForExit()
                Return p.ExitCode
            End Using
        End Function

    End Class

End Namespace
