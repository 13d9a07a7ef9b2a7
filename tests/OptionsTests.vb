''' <summary>
''' Checks the options dialog that edits the list of servers, and that the list it saves is read
''' again on a later start. Some tests open the dialog from the main window's menu, others build it
''' over an ArrayList that the tests then inspect, since the dialog changes that list in place.
''' Modal Add and Edit dialogs are answered by Dialogs through its second handler, which calls Fill
''' to type a name and URL and confirm.
''' </summary>
Public Class OptionsTests

    ''' <summary>
    ''' Handles the Add and Edit dialog that the options dialog opens by typing these values.
    ''' </summary>
    Private Shared Sub Fill(ByVal f As Form, ByVal strName As String, ByVal strURL As String)
        ' The form must be the Add and Edit dialog; any other form makes the cast throw.
        Dim dlg As AddEditDlg = CType(f, AddEditDlg)
        dlg.ServerName = strName
        dlg.AccessURL = strURL
        dlg.m_btnAction.PerformClick()
    End Sub

    <Test()> Public Sub OkSavesTheListAndBothPanesShowItAgainOnTheNextStart()
        Using frm As MainForm = Started(New CServerInfo("Portal 01", "http://portal01.example"))
            ' The options dialog clicks Add, which opens the Add and Edit dialog; Dialogs hands
            ' that one to Fill because its handler runs outside the timer tick.
            Using New Dialogs(Function(s) DialogResult.OK, Sub(f)
                                                                   If TypeOf f Is AddEditDlg Then
                                                                       Fill(f, "Portal 02", "http://portal02.example")
                                                                   Else
                                                                       CType(f, OptionsDialog).m_btnAdd.PerformClick()
                                                                       ' OK is clicked only after Add has returned, so the
                                                                       ' list already holds Portal 02 when it is saved.
                                                                       CType(f, OptionsDialog).m_btnOK.PerformClick()
                                                                   End If
                                                               End Sub)
                frm.m_miOptions.PerformClick()
            End Using
            Assert.AreEqual(2, frm.m_ucSrcTV.m_cbServers.Items.Count)
            Assert.AreEqual(2, frm.m_ucDestTV.m_cbServers.Items.Count)
        End Using
        ' A new window with no call to Started, so its two servers can only come from the file the
        ' first window saved.
        Using frm As New MainForm
            frm.Show()
            Assert.AreEqual(2, frm.m_ucDestTV.m_cbServers.Items.Count)
            Assert.AreEqual("http://portal02.example", CType(frm.m_ucDestTV.m_cbServers.Items(1), CServerInfo).URL)
        End Using
    End Sub

    <Test()> Public Sub AUrlAlreadyListedIsNotAddedTwice()
        ' The dialog is given this list and changes it in place, so al shows what was kept.
        Dim al As New ArrayList(New CServerInfo() {New CServerInfo("Portal 01", "http://portal01.example")})
        Using dlg As New OptionsDialog(al)
            dlg.Show()
            ' Portal 01's URL again under another name; neither the list nor the rows may grow.
            Using New Dialogs(Function(s) DialogResult.OK, Sub(f) Fill(f, "Again", "http://portal01.example"))
                dlg.m_btnAdd.PerformClick()
            End Using
            Assert.AreEqual(1, al.Count)
            Assert.AreEqual(1, dlg.m_lvServers.Items.Count)
            Assert.AreEqual("Portal 01", dlg.m_lvServers.Items(0).Text)
        End Using
    End Sub

    <Test()> Public Sub EditAndRemoveWarnWhenNoRowIsSelected()
        Dim al As New ArrayList(New CServerInfo() {New CServerInfo("Portal 01", "http://portal01.example")})
        Using dlg As New OptionsDialog(al)
            dlg.Show()
            ' No row is selected, so both buttons only warn, in this order.
            Using dlgs As New Dialogs(Function(s) DialogResult.OK)
                dlg.m_btnEdit.PerformClick()
                dlg.m_btnRemove.PerformClick()
                Assert.AreEqual(New String() {"You must select 'a' server in order to edit its details", _
                    "You must select a server in order to delete it!"}, dlgs.Messages.ToArray())
            End Using
            Assert.AreEqual(1, al.Count)
        End Using
    End Sub

    <Test()> Public Sub EditChangesTheSelectedServerAndRemoveAsksFirst()
        Dim al As New ArrayList(New CServerInfo() {New CServerInfo("Portal 01", "http://portal01.example"), New CServerInfo("Portal 02", "http://portal02.example")})
        Using dlg As New OptionsDialog(al)
            dlg.Show()
            ' Row 1 is selected again before each action that needs a selection.
            dlg.m_lvServers.Items(1).Selected = True
            ' A URL that another row holds is refused and the server stays as it was.
            Using New Dialogs(Function(s) DialogResult.OK, Sub(f) Fill(f, "Renamed", "http://portal01.example"))
                dlg.m_btnEdit.PerformClick()
            End Using
            Assert.AreEqual(2, dlg.m_lvServers.Items.Count)
            Assert.AreEqual("http://portal02.example", CType(al(1), CServerInfo).URL)

            dlg.m_lvServers.Items(1).Selected = True
            Using New Dialogs(Function(s) DialogResult.OK, Sub(f) Fill(f, "Renamed", "http://portal03.example"))
                dlg.m_btnEdit.PerformClick()
            End Using
            ' With a new URL the edit goes through, changing both fields of the same list entry.
            Assert.AreEqual("Renamed", CType(al(1), CServerInfo).Name)
            Assert.AreEqual("http://portal03.example", CType(al(1), CServerInfo).URL)

            dlg.m_lvServers.Items(0).Selected = True
            ' Removing asks first; answering No leaves both entries.
            Using dlgs As New Dialogs(Function(s) DialogResult.No)
                dlg.m_btnRemove.PerformClick()
                Assert.AreEqual(1, dlgs.Messages.Count)
            End Using
            Assert.AreEqual(2, al.Count)
            ' Answering Yes removes row 0, so the renamed server moves to index 0.
            Using New Dialogs(Function(s) DialogResult.Yes)
                dlg.m_btnRemove.PerformClick()
            End Using
            Assert.AreEqual(1, al.Count)
            Assert.AreEqual("Renamed", CType(al(0), CServerInfo).Name)
            Assert.AreEqual(1, dlg.m_lvServers.Items.Count)
        End Using
    End Sub

End Class
