' Delivers a message by speech, by a message box, or both. The AudioEnabled flag switches speech
' and bDialog switches the box. Speech is queued on the thread pool with an already-signalled
' event, so Speech runs at once on a pool thread while Output goes on to the dialog.
Imports SpeechLib

Imports System.Threading

Module MFeedback

    ' Globals
    Private m_bAudioEnabled As Boolean = False

    ' Audio enabled property
    Public Property AudioEnabled() As Boolean
        Get
            Return m_bAudioEnabled
        End Get
        Set(ByVal value As Boolean)
            m_bAudioEnabled = value
        End Set
    End Property

    ' Message output procedure
    Public Function Output( _
                    ByVal strMessage As String, _
                    Optional ByVal bDialog As Boolean = False, _
                    Optional ByVal strCaption As String = "", _
                    Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
                    Optional ByVal defaultbutton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, _
                    Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Information) As DialogResult

        ' prepare return value
        Dim iReply As DialogResult = Windows.Forms.DialogResult.OK

        If m_bAudioEnabled Then

            ' Signalled event so the callback runs at once
            Dim mre As ManualResetEvent = New ManualResetEvent(True)

            '... spin off this thread to speech it
            System.Threading.ThreadPool.RegisterWaitForSingleObject( _
                mre, _
                AddressOf Speech, _
                strMessage, 0, True)

            ' Holds the caller 50 ms before any dialog opens. Nothing waits for the speaking to
            ' finish.
            System.Threading.Thread.Sleep(50)
        End If

        ' Dialog output
        If bDialog Then iReply = MessageBox.Show(strMessage, strCaption, buttons, icon, defaultbutton, MessageBoxOptions.DefaultDesktopOnly)

        ' When bDialog is False this is always OK, whatever buttons were requested.
        Return iReply
    End Function

    ' Thread for voice processing
    Private Sub Speech(ByVal stateInfo As Object, ByVal bTimedOut As Boolean)
        Dim vox As SpVoice
        vox = New SpVoice
        ' SVSFDefault speaks synchronously, so this pool thread stays busy until the whole message
        ' has been spoken.
        vox.Speak(stateInfo.ToString, SpeechVoiceSpeakFlags.SVSFDefault)
    End Sub

End Module
