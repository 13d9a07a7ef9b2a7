''' <summary>
''' Checks what the main window does on a first start and on later ones. StartTests clears saved
''' settings with FirstRun, so the window asks about audio and opens options because no server is
''' listed. WindowTests use Started, which saves settings as after a first start, and then drive the
''' Exit, About and Options menu items. Modal dialogs are answered by Dialogs; the audio test puts
''' its own espeak-ng on PATH and reads the file that script writes.
''' </summary>
Public Class StartTests

    <Test()> Public Sub FirstStartAsksAboutAudioAndOpensOptionsWithNoServer()
        ' Removes the InitTime setting and the server file, so the window takes its first-start
        ' path.
        FirstRun()
        Dim optionsShown As Boolean = False
        ' No answers the audio question; any other modal form is recorded and closed, and the test
        ' expects it to be the options dialog.
        Using dlgs As New Dialogs(Function(s) DialogResult.No, Sub(f)
                                                                     optionsShown = TypeOf f Is OptionsDialog
                                                                     f.Close()
                                                                 End Sub)
            Using frm As New MainForm
                frm.Show()
                Assert.AreEqual("Sharepoint Branch Copy (SBC) - Evaluation Version", frm.Text)
                Assert.AreEqual("Source", frm.m_ucSrcTV.FrameText)
                Assert.AreEqual("Destination", frm.m_ucDestTV.FrameText)
                Assert.AreEqual("&File", frm.m_mainmenu.MenuItems(0).Text)
                Assert.AreEqual("&Help", frm.m_mainmenu.MenuItems(1).Text)
            End Using
            ' The messages are read after the window is disposed, so they cover the whole start:
            ' the audio question, then the warning that no server is defined.
            Assert.AreEqual(New String() {"Welcome to Sharepoint Branch Copy.  Do you wish to receive Audio Feedback?", _
                "You need to define at least one sharepoint server."}, dlgs.Messages.ToArray())
        End Using
        Assert.IsTrue(optionsShown)
        ' After a first start both settings read "False": InitTime so the next start skips these
        ' questions, Speech Enabled because audio was declined.
        Assert.AreEqual("False", GetSetting("MainForm", "Settings", "InitTime"))
        Assert.AreEqual("False", GetSetting("MainForm", "Settings", "Speech Enabled"))
    End Sub

End Class

Public Class WindowTests

    <Test()> Public Sub ExitFadesTheWindowOutAndClosesIt()
        Dim frm As MainForm = Started(New CServerInfo("Portal 01", "http://portal01.example"))
        Dim bClosed As Boolean = False
        ' No Using block: Exit itself must close the window, and the handler records that it did.
        AddHandler frm.Closed, Sub() bClosed = True
        frm.m_miExit.PerformClick()
        Assert.IsTrue(bClosed)
        Assert.IsFalse(frm.Visible)
        ' Opacity reaching 0.0 shows the window faded out fully before closing.
        Assert.AreEqual(0.0, frm.Opacity)
    End Sub

    <Test()> Public Sub AboutShowsTitleVersionAndCopyrightOfTheAssembly()
        Dim strTitle As String = Nothing, strProduct As String = Nothing, strVersion As String = Nothing, strCopyright As String = Nothing
        Using frm As MainForm = Started(New CServerInfo("Portal 01", "http://portal01.example"))
            ' The About dialog's shown values are read in the handler before OK closes it, then
            ' checked after both forms are gone.
            Using New Dialogs(Function(s) DialogResult.OK, Sub(f)
                                                                   Dim dlg As AboutDialog = CType(f, AboutDialog)
                                                                   strTitle = dlg.Text
                                                                   strProduct = dlg.Product
                                                                   strVersion = dlg.Version
                                                                   strCopyright = dlg.Copyright
                                                                   dlg.m_btnOK.PerformClick()
                                                               End Sub)
                frm.m_miAbout.PerformClick()
            End Using
        End Using
        Assert.AreEqual("About Sharepoint Branch Copy", strTitle)
        Assert.AreEqual("Sharepoint Branch Copy", strProduct)
        ' The version line must match the assembly version of MainForm, in four numeric parts.
        Assert.AreEqual("Version " & GetType(MainForm).Assembly.GetName().Version.ToString(), strVersion)
        StringAssert.IsMatch("^Version \d+\.\d+\.\d+\.\d+$", strVersion)
        Assert.AreEqual("Copyright © Branch Tools", strCopyright)
    End Sub

    <Test()> Public Sub AudioOnSpeaksEveryMessageThroughEspeak()
        ' A stand-in espeak-ng on the PATH writes down what it is given.
        Dim strBin As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(strBin)
        Dim strSpoken As String = Path.Combine(strBin, "spoken")
        ' The script appends what it reads from standard input, then a line break, to the spoken
        ' file.
        File.WriteAllText(Path.Combine(strBin, "espeak-ng"), "#!/bin/sh" & vbLf & "{ cat; echo; } >> " & strSpoken & vbLf)
        ' chmod marks the script executable so it can be started by name from PATH.
        Process.Start("chmod", "+x " & Path.Combine(strBin, "espeak-ng")).WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        ' ":" is the PATH separator here, and putting the new folder first makes its espeak-ng the
        ' one found.
        Environment.SetEnvironmentVariable("PATH", strBin & ":" & strPath)
        Try
            Using frm As MainForm = Started(New CServerInfo("Nowhere", "http://nowhere.example"))
                ' The options dialog turns audio on and is confirmed with OK, which saves "True"
                ' before connecting.
                Using New Dialogs(Function(s) DialogResult.OK, Sub(f)
                                                                       Dim dlg As OptionsDialog = CType(f, OptionsDialog)
                                                                       dlg.m_cbAudio.Checked = True
                                                                       dlg.m_btnOK.PerformClick()
                                                                   End Sub)
                    frm.m_miOptions.PerformClick()
                    Assert.AreEqual("True", GetSetting("MainForm", "Settings", "Speech Enabled"))
                    frm.m_ucSrcTV.m_cbServers.SelectedIndex = 0
                    frm.m_ucSrcTV.m_btnConnect.PerformClick()
                End Using
            End Using
            ' Speech runs in another process, so the test polls for up to 10 seconds.
            Dim dtEnd As DateTime = DateTime.Now.AddSeconds(10)
            ' AndAlso binds tighter than OrElse, so the loop stops once the file holds "portals"
            ' or the time is up.
            Do Until File.Exists(strSpoken) AndAlso File.ReadAllText(strSpoken).Contains("portals") OrElse DateTime.Now > dtEnd
                Threading.Thread.Sleep(100)
            Loop
            StringAssert.Contains("Connecting...", File.ReadAllText(strSpoken))
            StringAssert.Contains("Unable to connect to specified server and/or detect any portals", File.ReadAllText(strSpoken))
        Finally
            ' Audio is turned off and PATH restored even if an assertion fails, so later tests do
            ' not start the script.
            MFeedback.AudioEnabled = False
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
    End Sub

End Class
