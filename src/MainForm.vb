' Main window and entry point of the program. It keeps its settings in the registry through
' GetSetting and SaveSetting, and the server list in a binary file under the user's application
' data folder. On load it shows the audio prompt on first run and opens Options when no servers
' are defined. Options passes the same ArrayList to the dialog and then saves that instance, so
' the dialog's edits only persist if made to that list. Both tree views are refilled from the list
' after every change.
Imports System.ComponentModel

Public Class MainForm

    Dim m_xpFormat As New XPFormat
    Dim m_alServers As New ArrayList
    Dim m_strSPSData As String = Application.UserAppDataPath + "\SPSData.bin"

    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Check for XP style
        If (m_xpFormat.ValidForXPStyle = True) Then ' We have XP
            m_xpFormat.PrepareForXP(Me)
        End If

        Me.Text = Me.Text + " - Evaluation Version"

        Dim strMessage As String
        Dim bFirstTime As Boolean

        ' The stored strings are converted with CType; a missing key defaults to "True", which
        ' marks the first run.
        bFirstTime = _
        CType(GetSetting(Me.Name, "Settings", "InitTime", "True"), Boolean)

        MFeedback.AudioEnabled = _
        CType(GetSetting(Me.Name, "Settings", "Speech Enabled", "True"), Boolean)

        If bFirstTime = True Then
            ' The first-run flag is cleared straight away, so the welcome prompt is not shown
            ' again even if the load fails later.
            SaveSetting(Me.Name, "Settings", "InitTime", "False")
        End If

        m_alServers = CFileIO.LoadArrayList(m_strSPSData)
        ' A missing or unreadable file leaves the load returning Nothing, and an empty list is
        ' used instead.
        If m_alServers Is Nothing Then
            m_alServers = New ArrayList
        End If

        InitUserControls()

        If bFirstTime Then
            strMessage = "Welcome to Sharepoint Branch Copy.  Do you wish to receive Audio Feedback?"
            ' With its second argument True, Output returns the user's button choice, and only Yes
            ' turns audio on.
            MFeedback.AudioEnabled = (MFeedback.Output(strMessage, True, "Audio Feedback", _
                    MessageBoxButtons.YesNo, _
                    MessageBoxDefaultButton.Button1, MessageBoxIcon.Question) = DialogResult.Yes)
            SaveSetting(Me.Name, "Settings", "Speech Enabled", MFeedback.AudioEnabled.ToString)

        End If

        If m_alServers.Count = 0 Then
            strMessage = "You need to define at least one sharepoint server."
            MFeedback.Output(strMessage, True, "Sharepoint Servers", _
                    MessageBoxButtons.OK, _
                    MessageBoxDefaultButton.Button1, MessageBoxIcon.Information)

            ' The handler is called directly; it ignores sender and e, so passing Nothing is
            ' harmless.
            Options_Click(Me, Nothing)
        End If

        ' The base OnLoad runs last, so Load event handlers see the servers and trees already set
        ' up.
        MyBase.OnLoad(e)
    End Sub

    Private Sub About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_miAbout.Click
        Cursor.Current = Cursors.WaitCursor
        Dim dlg As New AboutDialog()
        ' A missing assembly attribute throws here, and the dialog is still shown with whatever
        ' fields were set before the error.
        Try
            Dim ainfo As New AssemblyInfo()
            dlg.Product = ainfo.Title
            dlg.Version = String.Format("Version {0}", ainfo.Version)
            dlg.Copyright = ainfo.Copyright
            dlg.Link = "http://www.branchtools.example"
        Catch ex As System.Exception
            MFeedback.Output(ex.Message, True, "Error", _
                    MessageBoxButtons.OK, _
                    MessageBoxDefaultButton.Button1, MessageBoxIcon.Error)
        End Try
        ' Check for XP style
        If (m_xpFormat.ValidForXPStyle = True) Then ' We have XP
            m_xpFormat.PrepareForXP(dlg)
        End If
        dlg.ShowDialog(Me)
        ' Forms shown with ShowDialog are not disposed on close, so disposal is explicit.
        dlg.Dispose()
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_miExit.Click
        Me.Close()
    End Sub

    Private Sub Options_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_miOptions.Click
        Cursor.Current = Cursors.WaitCursor
        Dim dlg As New OptionsDialog(m_alServers)

        dlg.AppForm = Me
        dlg.m_cbAudio.Checked = MFeedback.AudioEnabled
        ' Check for XP style
        If m_xpFormat.ValidForXPStyle = True Then ' We have XP
            m_xpFormat.PrepareForXP(dlg)
        End If

        dlg.ShowDialog(Me)

        ' The checkbox is read after the dialog closes but before Dispose.
        MFeedback.AudioEnabled = dlg.m_cbAudio.Checked
        dlg.Dispose()

        ' Saves the list even if the dialog was cancelled, along with any changes made to it.
        CFileIO.SaveArrayList(m_alServers, m_strSPSData)
        SaveSetting(Me.Name, "Settings", "Speech Enabled", MFeedback.AudioEnabled.ToString)

        InitUserControls()
        Cursor.Current = Cursors.Default
    End Sub

    Protected Sub InitUserControls()
        m_ucSrcTV.SetServers(m_alServers)
        m_ucDestTV.SetServers(m_alServers)

    End Sub

End Class
