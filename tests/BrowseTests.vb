''' <summary>
''' Checks how a pane fills its tree from a folder store laid out on disk. MakeStore runs before
''' every test and builds a new TestStore, whose folders and property lines hold two portals'
''' content. Started opens the main window with a saved server list, and Connect picks the first
''' server in the source pane and clicks its Connect button. Each test then reads node texts, icons
''' and tags, or the message texts that Dialogs recorded while answering them.
''' </summary>
Public Class BrowseTests

    Private m_store As TestStore

    ''' <summary>
    ''' Runs before each test, so every test gets its own random store root and the TestStore
    ''' constructor points PKMCDO_STORE at it; expanding or adding folders in one test cannot change
    ''' what the next one sees.
    ''' </summary>
    <SetUp()> Public Sub MakeStore()
        m_store = New TestStore
        m_store.Folder("portal01.example/Marketing/Documents/Reports/2024")
        m_store.Folder("portal01.example/Marketing/Documents/Smart", "ContentClass=urn:content-classes:smartfolder")
        m_store.Folder("portal01.example/Marketing/Documents/Topics", "ContentClass=urn:content-classes:rootcategoryfolder")
        m_store.Folder("portal01.example/Marketing/Documents/Secret", "IsHidden=True")
        m_store.Folder("portal01.example/Marketing/Documents/Manage", "ContentClass=urn:content-classes:managementfolder")
        m_store.Folder("portal01.example/Marketing/Documents/System", "ContentClass=urn:content-classes:systemfolder")
        m_store.Folder("portal01.example/Sales/Inbox")
        m_store.Document("portal01.example/Sales/Inbox/note.txt", "note")
    End Sub

    Private Shared Function Connect(ByVal frm As MainForm) As TreeView
        frm.m_ucSrcTV.m_cbServers.SelectedIndex = 0
        frm.m_ucSrcTV.m_btnConnect.PerformClick()
        Return frm.m_ucSrcTV.m_tvSPNodes
    End Function

    <Test()> Public Sub ConnectShowsThePortalsWithTheirTopLevelFolders()
        Using frm As MainForm = Started(New CServerInfo("Portal 01", "http://portal01.example"))
            Dim tv As TreeView = Connect(frm)
            ' Portals are the host's top-level folders, listed in name order, each drawn with icon
            ' 0; connecting also loads their first level of subfolders.
            Assert.AreEqual(New String() {"Marketing", "Sales"}, Names(tv.Nodes))
            Assert.AreEqual(0, tv.Nodes(0).ImageIndex)
            Assert.AreEqual(New String() {"Documents"}, Names(tv.Nodes(0).Nodes))
            Assert.AreEqual(New String() {"Inbox"}, Names(tv.Nodes(1).Nodes))
            Assert.AreEqual("http://portal01.example/Sales/Inbox", CType(tv.Nodes(1).Nodes(0).Tag, CSharepoint.CSPFolder).URL)
        End Using
    End Sub

    <Test()> Public Sub AServerWithNoStoreFolderGivesTheWarningAndNoPortals()
        Using frm As MainForm = Started(New CServerInfo("Portal 09", "http://portal09.example"))
            ' portal09.example has no folder in the store, so connecting finds nothing; every
            ' message box is answered OK so that none waits.
            Using dlgs As New Dialogs(Function(s) DialogResult.OK)
                Assert.AreEqual(0, Connect(frm).Nodes.Count)
                Assert.AreEqual(New String() {"Unable to connect to specified server and/or detect any portals"}, dlgs.Messages.ToArray())
            End Using
        End Using
    End Sub

    <Test()> Public Sub ConnectWarnsWhenNoServerIsPickedInItsOwnPane()
        Using frm As MainForm = Started(New CServerInfo("Portal 01", "http://portal01.example"), New CServerInfo("Portal 02", "http://portal02.example"))
            ' The destination pane has a server picked and the source pane has none, so the
            ' warning must come from the pane whose button is pressed.
            frm.m_ucSrcTV.m_cbServers.SelectedIndex = -1
            frm.m_ucDestTV.m_cbServers.SelectedIndex = 1
            Using dlgs As New Dialogs(Function(s) DialogResult.OK)
                frm.m_ucSrcTV.m_btnConnect.PerformClick()
                Assert.AreEqual(New String() {"You must select a server in order to connect to it"}, dlgs.Messages.ToArray())
            End Using
            Assert.AreEqual(0, frm.m_ucSrcTV.m_tvSPNodes.Nodes.Count)
        End Using
    End Sub

    <Test()> Public Sub ExpandingAFolderLoadsItsSubfoldersOnceWithIconsByType()
        Using frm As MainForm = Started(New CServerInfo("Portal 01", "http://portal01.example"))
            Dim tnDocs As TreeNode = Connect(frm).Nodes(0).Nodes(0)
            ' Before expansion the node holds a single child, which keeps the expand sign showing
            ' until its subfolders are read.
            Assert.AreEqual(1, tnDocs.Nodes.Count)
            tnDocs.Expand()
            Assert.AreEqual(New String() {"Manage", "Reports", "Secret", "Smart", "System", "Topics"}, Names(tnDocs.Nodes))
            Dim icons As New List(Of Integer)
            For Each tn As TreeNode In tnDocs.Nodes
                icons.Add(tn.ImageIndex)
            Next
            ' Expected icons by folder kind: management 5, plain and system 1, hidden 4, smart 2,
            ' root category 3; the hidden folder still appears in the list.
            Assert.AreEqual(New Integer() {5, 1, 4, 2, 1, 3}, icons.ToArray())
            ' Only a folder with subfolders can be expanded.
            Assert.AreEqual(1, tnDocs.Nodes(1).Nodes.Count)
            Assert.AreEqual(0, tnDocs.Nodes(3).Nodes.Count)
            ' A second expansion must leave 6 nodes rather than add a second set, so subfolders
            ' are read only on the first expansion.
            tnDocs.Collapse()
            tnDocs.Expand()
            Assert.AreEqual(6, tnDocs.Nodes.Count)
        End Using
    End Sub

End Class
