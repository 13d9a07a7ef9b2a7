Imports System.DirectoryServices
Imports System.Threading

''' OptionsDialog
''' Description: Dialog displayed to set preferences for application behaviour
Partial Public Class OptionsDialog

    Public Property AppForm() As System.Windows.Forms.Form
        Get
            ' May be Nothing, in which case the detection loop repaints only this dialog.
            Return m_parent
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            m_parent = Value
        End Set
    End Property

    Public Sub New(ByRef alServers As ArrayList)
        MyBase.New()

        InitializeComponent()

        ' The caller's ArrayList reference is kept, so adds, edits and removals made here are
        ' visible to the caller.
        m_alServers = alServers
    End Sub


    ' Member variables

    ' Member: m_alServers (class type ArrayList)
    ' Purpose: List of server info's that arrives through the ctor
    Protected m_alServers As ArrayList


    ' Member: m_alTmp (class type ArrayList)
    ' Purpose: Holds temporary server names during autodetection
    Protected m_alTmp As ArrayList

    ' m_parent (class type System.Windows.Forms.Form)
    ' Holds a reference to the parent form
    Protected m_parent As Form = Nothing

    '////////////////////////////////////////////////////////////
    ' ValueExists
    ' Description: Determines if an item with same value already
    ' exists in list
    '////////////////////////////////////////////////////////////
    Protected Function ValueExists(ByVal strValue As String) As Integer
        Dim lstEnumerator As IEnumerator
        Dim lvItem As ListViewItem
        Dim iIndex As Integer

        lstEnumerator = m_lvServers.Items.GetEnumerator
        ' -1 means no row has that URL.
        iIndex = -1

        Do While lstEnumerator.MoveNext
            lvItem = CType(lstEnumerator.Current, ListViewItem)

            ' Matches on the URL column only, with an exact case-sensitive comparison. The
            ' name is ignored, and the first match wins.
            If lvItem.SubItems(1).Text = strValue Then
                iIndex = lvItem.Index
                Exit Do
            End If
        Loop

        Return iIndex
    End Function

    '////////////////////////////////////////////////////////////
    ' AddServer
    ' Description: Responsible for adding a server to the
    ' list of servers available in the options dialog
    '//////////////////////////////////////////////////////////
    ' Can be Overloaded to Allow Addition of specific 
    'properties for each server
    '///////////////////////////////////////////////////////////
    Public Function AddServer(ByVal sInfo As CServerInfo, Optional ByVal bSelectAndIndex As Boolean = False) As Boolean

        Dim lvItem As ListViewItem
        Dim lvChildItem As ListViewItem.ListViewSubItem
        Dim bAdded As Boolean = False
        Dim iIndex As Integer

        ' Check first if the value exists
        iIndex = ValueExists(sInfo.URL)
        'if value does not exist
        If iIndex = -1 Then

            lvItem = New ListViewItem
            lvItem.BackColor = System.Drawing.Color.Empty
            lvItem.Checked = False
            lvItem.Focused = False
            lvItem.Font = Nothing
            lvItem.ForeColor = System.Drawing.Color.Empty
            lvItem.Selected = False
            lvItem.Text = sInfo.Name
            lvItem.UseItemStyleForSubItems = False

            lvChildItem = New ListViewItem.ListViewSubItem
            lvChildItem.Text = sInfo.URL

            lvItem.SubItems.Add(lvChildItem)


            iIndex = m_lvServers.Items.Add(lvItem).Index

            'notify that new insertion took place
            bAdded = True

        End If

        'select the index and ensure visible
        If bSelectAndIndex And iIndex > -1 Then
            ' A URL already present is still scrolled into view and selected when requested,
            ' even though nothing was added.
            m_lvServers.Items.Item(iIndex).EnsureVisible()
            m_lvServers.Items.Item(iIndex).Selected = True
        End If

        ' True only when a new row was inserted. Callers add to m_alServers only then, which
        ' keeps repeated URLs out of the shared list.
        AddServer = bAdded

    End Function

    '//////////////////////////////////////////////////////////////////////////////
    'DeleteServer
    'Scope: public
    'Desrciption: Handles the deletion of a server from the list of available SPs
    '/////////////////////////////////////////////////////////////////////////////
    Public Function DeleteServer(ByVal sInfo As CServerInfo) As Boolean

        Dim listEnum As IEnumerator
        Dim lvItem As ListViewItem
        Dim bRemoved As Boolean = False

        listEnum = m_lvServers.Items.GetEnumerator

        Do While listEnum.MoveNext

            lvItem = CType(listEnum.Current, ListViewItem)

            If lvItem.SubItems(1).Text = sInfo.URL Then
                ' The item collection changes here, so the loop stops at the first row with
                ' that URL.
                m_lvServers.Items.Remove(lvItem)
                bRemoved = True
                Exit Do
            End If
        Loop

        DeleteServer = bRemoved

    End Function


    '////////////////////////////////////////////////////////////
    ' OnAdd_Click : 
    ' Description : Add->Click event handler
    '////////////////////////////////////////////////////////////
    Private Sub OnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_btnAdd.Click

        'Change the cursor to wait cursor
        Cursor.Current = Cursors.WaitCursor

        Dim addDlg As New AddEditDlg
        Dim XPFormatter As New XPFormat

        ' The designer sets Popup, so XP styling is applied only if the Add button's FlatStyle
        ' has been switched to System.
        If m_btnAdd.FlatStyle = FlatStyle.System Then

            XPFormatter.PrepareForXP(addDlg)

        End If


        If addDlg.ShowDialog(Me) = DialogResult.OK Then

            Dim servInfo As New CServerInfo(addDlg.ServerName, addDlg.AccessURL)

            If AddServer(servInfo) Then

                m_alServers.Add(servInfo)

            End If
        End If

        'Change the cursor back to original mode
        Cursor.Current = Cursors.Default


    End Sub


    '////////////////////////////////////////////////////////////
    ' OnEdit_Click :
    ' Description : Event handler for both
    ' 1. m_btnEdit_Click (Edit Button Click event)
    ' 2. m_lvServers_DoubleClick : Event handler for Double-click
    '       on the listview of servers
    '////////////////////////////////////////////////////////////
    Private Sub OnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_btnEdit.Click, m_lvServers.DoubleClick

        'Change the cursor to wait cursor
        Cursor.Current = Cursors.WaitCursor

        ' Editing needs exactly one selected row. MultiSelect is off, so otherwise nothing is
        ' selected.
        If m_lvServers.SelectedItems.Count = 1 Then

            Dim itemSelected As ListViewItem = m_lvServers.SelectedItems(0)
            Dim serverInfo As New CServerInfo(itemSelected.Text, itemSelected.SubItems(1).Text)

            Dim editDlg As New AddEditDlg(serverInfo.Name, serverInfo.URL)
            Dim XPFormatter As New XPFormat

            If m_btnAdd.FlatStyle = FlatStyle.System Then

                XPFormatter.PrepareForXP(editDlg)

            End If

            If editDlg.ShowDialog(Me) = DialogResult.OK Then

                Dim newServerInfo As New CServerInfo(editDlg.ServerName, editDlg.AccessURL)

                ' The old row is removed before re-adding so that an unchanged URL is not
                ' rejected as a duplicate of itself. A URL that another row holds is refused:
                ' the old row comes back and the list entry keeps its details.
                m_lvServers.SelectedItems(0).Remove()
                If Not AddServer(newServerInfo) Then
                    AddServer(serverInfo)
                    newServerInfo = serverInfo
                End If

                Dim iFor As Integer
                Dim tmpInfo As CServerInfo

                'Update the matching entry in the server list
                'with the edited details
                For iFor = 0 To m_alServers.Count - 1

                    tmpInfo = CType(m_alServers.Item(iFor), CServerInfo)

                    ' An entry matches only if both name and URL equal the values from before
                    ' the edit. Every such entry is updated, not just the first.
                    If tmpInfo.URL = serverInfo.URL AndAlso tmpInfo.Name = serverInfo.Name Then

                        tmpInfo.URL = newServerInfo.URL
                        tmpInfo.Name = newServerInfo.Name

                    End If
                Next

            End If


        Else

            MFeedback.Output("You must select 'a' server in order to edit its details", True, "Warning", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Warning)

        End If

        'Change the cursor back to original mode
        Cursor.Current = Cursors.Default


    End Sub

    ' Event handler for the remove button
    Private Sub OnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_btnRemove.Click

        'Change the cursor to wait cursor
        Cursor.Current = Cursors.WaitCursor

        If m_lvServers.SelectedItems.Count = 1 Then

            Dim listItem As ListViewItem = m_lvServers.SelectedItems(0)
            Dim strMsg As String = "Are you sure that you want to remove this server from the list (press Yes or No)?"
            Dim strCaption As String

            strCaption = "Remove Server"

            If MFeedback.Output(strMsg, True, strCaption, MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button1, MessageBoxIcon.Warning) = DialogResult.Yes Then

                Dim serverInfo As New CServerInfo(listItem.Text, listItem.SubItems(1).Text)
                Dim serverEnum As IEnumerator

                serverEnum = m_alServers.GetEnumerator

                Do While serverEnum.MoveNext

                    Dim tmpInfo As CServerInfo = CType(serverEnum.Current, CServerInfo)

                    If tmpInfo.URL = serverInfo.URL Then
                        ' Removing from the ArrayList invalidates this enumerator, so the loop
                        ' must exit straight after.
                        m_alServers.Remove(serverEnum.Current)
                        DeleteServer(serverInfo)
                        Exit Do
                    End If

                Loop

            End If

        Else

            MFeedback.Output("You must select a server in order to delete it!", True, "Action Status", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Warning)

        End If


        'Change the cursor back to original mode
        Cursor.Current = Cursors.Default

    End Sub
    Private Sub OnAutoDetect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_btnAutoDetect.Click

        'Change the cursor to wait cursor
        Cursor.Current = Cursors.WaitCursor

        Dim domainDlg As New DomainDlg
        Dim entry As DirectoryEntry

        entry = New DirectoryEntry

        ' The default DirectoryEntry binds to the current domain root, whose Name has the form
        ' "DC=corp". Dropping three characters gives "corp" as the suggested domain.
        domainDlg.DomainName = entry.Name.Substring(3)
        entry.Dispose()

        Dim XPFormatter As New XPFormat

        If m_btnAdd.FlatStyle = FlatStyle.System Then

            XPFormatter.PrepareForXP(domainDlg)

        End If

        If domainDlg.ShowDialog(Me) = DialogResult.OK Then

            Cursor.Current = Cursors.WaitCursor

            MFeedback.Output("Detecting...", False, "", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Information)

            ' For this Implementation I intend to do the task on another
            ' thread, so that the GUI remain responsive, and gives more
            ' oppurtunity for Painting whenever Minimizing or Maxmizing 
            ' window
            Dim mre As New ManualResetEvent(True)
            Dim td As New ThreadData
            td.mre = mre
            td.strDomain = domainDlg.DomainName

            Dim WaitCB As New WaitOrTimerCallback(AddressOf Locate)
            ' With a zero timeout and the event created signalled, the callback is queued once
            ' right away, so Locate runs on a pool thread while this thread keeps polling.
            ThreadPool.RegisterWaitForSingleObject(mre, WaitCB, td, 0, True)

            Dim bWaiting As Boolean
            Do
                Cursor.Current = Cursors.WaitCursor
                ' The event works inverted here: signalled means detection is still running.
                ' Locate resets it when done, so this loop ends only once Locate reaches its
                ' Reset call.
                bWaiting = mre.WaitOne(0, True)

                ' Update the status
                If Not (m_parent Is Nothing) Then m_parent.Update()

                'Allow the GUI thread to draw
                Me.Update()
                ' Polls every 50 ms. Update only forces a repaint, which keeps this dialog and
                ' the parent painted while the UI thread is held in the loop.
                System.Threading.Thread.Sleep(50)
            Loop While bWaiting
            mre.Close()

            ' Update the count of total servers detected
            Dim iTotal As Integer
            Dim intFor As Integer
            Dim strTmp As String

            iTotal = m_alTmp.Count

            MFeedback.Output(iTotal.ToString & " sharepoint portal servers were detected", False, "", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Information)

            For intFor = 0 To iTotal - 1

                strTmp = m_alTmp.Item(intFor).ToString

                Dim sInfo As New CServerInfo(strTmp, "http://" & strTmp)

                If AddServer(sInfo) Then
                    m_alServers.Add(sInfo)
                End If

            Next

            m_alTmp.Clear()

        End If

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub Locate(ByVal stateInfo As Object, ByVal bTimedOut As Boolean)

        Dim td As ThreadData = CType(stateInfo, ThreadData)
        ' Written on the pool thread and read by the UI thread only after the loop sees the
        ' event reset.
        m_alTmp = CSharepoint.LocateSPServers(td.strDomain)

        ' Signal the waiting GUI thread that detection has finished
        td.mre.Reset()

    End Sub

    ' Structure def:
    ' Purpose: used to pass information to the thread that
    ' is responsible for detecting SSp
    Public Structure ThreadData
        Dim strDomain As String
        ''' <summary>
        ''' ManualResetEvent is a class, so the copy boxed into the state object still refers to
        ''' the same event the UI thread polls.
        ''' </summary>
        Dim mre As ManualResetEvent
    End Structure


    '////////////////////////////////////////////////////////////
    ' RefreshList
    ' Description: Handles filling the options dialog server listview
    '////////////////////////////////////////////////////////////
    Protected Sub RefreshList()
        'prepare the enumerator 
        Dim serverEnum As IEnumerator
        serverEnum = m_alServers.GetEnumerator

        'now go thru loop
        Dim serverInfo As CServerInfo
        ' Rebuilt from m_alServers on each load. Entries sharing a URL show once, and the
        ' first one is kept.
        m_lvServers.Items.Clear()

        While serverEnum.MoveNext
            serverInfo = CType(serverEnum.Current, CServerInfo)
            AddServer(serverInfo)
        End While
    End Sub

    ' Handles Form's "Load" event, needed to update Server list
    Protected Overloads Overrides Sub OnLoad(ByVal e As System.EventArgs)

        RefreshList()
        MyBase.OnLoad(e)

    End Sub


End Class
