Imports System.Reflection

''' <summary>
''' Every copy of a run counts towards the evaluation limit of 10 documents, so these tests share
''' one destination and the limit is tried last.
''' </summary>
<TestFixture()> Public Class CopyTests

    Private m_store As TestStore

    ''' <summary>
    ''' Runs once, so all four ordered tests share this store and the same destination folders.
    ''' </summary>
    <OneTimeSetUp()> Public Sub MakeStore()
        m_store = New TestStore
        m_store.Folder("portal01.example/Marketing/Documents/Reports")
        ' Folder properties written directly: one security field and one custom field, so the
        ' first test can tell which of them the copy keeps.
        File.WriteAllLines(Path.Combine(m_store.Root, "portal01.example/Marketing/Documents/.properties"), New String() { _
            "publishing:security:TahoeDACL=D:(A;;GA;;;WD)", "urn:custom:owner=ann"})
        m_store.Document("portal01.example/Marketing/Documents/plan.txt", "the plan", "Title=Plan", "Author=ann", "urn:custom:budget=12")
        m_store.Document("portal01.example/Marketing/Documents/Reports/q1.txt", "first quarter")
        m_store.Folder("portal01.example/Marketing/Gone")
        ' A smart folder whose plan.txt has two versions, each with its own state and comment,
        ' used by the second test.
        m_store.Folder("portal01.example/Marketing/Projects", "ContentClass=urn:content-classes:smartfolder", "Approvers=CORP\lee")
        m_store.Document("portal01.example/Marketing/Projects/plan.txt", "v2")
        m_store.Folder("portal01.example/Marketing/Projects/.plan.txt.versions")
        m_store.Document("portal01.example/Marketing/Projects/.plan.txt.versions/1", "v1", STATE & "=approved", COMMENT & "=first draft")
        m_store.Document("portal01.example/Marketing/Projects/.plan.txt.versions/2", "v2", STATE & "=checked in", COMMENT & "=second draft")
        m_store.Folder("portal01.example/Marketing/Bulk")
        ' Eleven documents, one more than the evaluation limit, named d01 to d11.
        For n As Integer = 1 To 11
            m_store.Document("portal01.example/Marketing/Bulk/d" & n.ToString("00") & ".txt", n.ToString)
        Next
        ' portal02 is the destination; Inbox already holds Old, so a copied branch must sit beside
        ' an existing subfolder.
        m_store.Folder("portal02.example/Archive/Inbox/Old")
        m_store.Folder("portal02.example/Archive/Smart")
    End Sub

    Private Const STATE As String = "urn:schemas-microsoft-com:publishing:DocumentState"
    Private Const COMMENT As String = "urn:schemas-microsoft-com:publishing:Comment"

    ''' <summary>
    ''' A folder object built from its URL alone, so CopyTree can be called without either tree
    ''' view.
    ''' </summary>
    Private Shared Function Folder(ByVal strURL As String) As CSharepoint.CSPFolder
        Return New CSharepoint.CSPFolder(Nothing, strURL, "", "")
    End Function

    ''' <summary>
    ''' Drops tnSrc on tnDest by calling the destination pane's private drop handler through
    ''' reflection with a built DragEventArgs.
    ''' </summary>
    Private Shared Sub Drop(ByVal frm As MainForm, ByVal tnSrc As TreeNode, ByVal tnDest As TreeNode)
        Dim tv As TreeView = tnDest.TreeView
        ' The drop point is 2 pixels inside the destination node's bounds, turned into screen
        ' coordinates because DragEventArgs carries screen coordinates.
        Dim pt As Drawing.Point = tv.PointToScreen(New Drawing.Point(tnDest.Bounds.X + 2, tnDest.Bounds.Y + 2))
        Dim e As New DragEventArgs(New DataObject(tnSrc), 0, pt.X, pt.Y, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(SPTreeView).GetMethod("SPNodes_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.m_ucDestTV, New Object() {tv, e})
    End Sub

    ''' <summary>
    ''' Connects the source pane to Portal 01 and the destination pane to Portal 02; the caller must
    ''' dispose the form.
    ''' </summary>
    Private Shared Function Connected() As MainForm
        Dim frm As MainForm = Started(New CServerInfo("Portal 01", "http://portal01.example"), New CServerInfo("Portal 02", "http://portal02.example"))
        frm.m_ucSrcTV.m_cbServers.SelectedIndex = 0
        frm.m_ucSrcTV.m_btnConnect.PerformClick()
        frm.m_ucDestTV.m_cbServers.SelectedIndex = 1
        frm.m_ucDestTV.m_btnConnect.PerformClick()
        Return frm
    End Function

    <Test(), Order(1)> Public Sub DraggingAFolderCopiesItsBranchUnderTheDestinationFolder()
        Using frm As MainForm = Connected()
            ' Archive's subfolders in name order are Inbox and Smart, so this is Inbox.
            Dim tnDest As TreeNode = frm.m_ucDestTV.m_tvSPNodes.Nodes(0).Nodes(0)
            Using dlgs As New Dialogs(Function(s) DialogResult.Yes)
                ' Marketing's subfolders in name order are Bulk, Documents, Gone and Projects, so
                ' index 1 is Documents.
                Drop(frm, frm.m_ucSrcTV.m_tvSPNodes.Nodes(0).Nodes(1), tnDest)
                Assert.AreEqual(New String() {"Are you sure you want to copy Documents to Inbox?"}, dlgs.Messages.ToArray())
            End Using
            ' Dropped before it was expanded, the destination lists its own subfolder too.
            Assert.AreEqual(New String() {"Old", "Documents"}, Names(tnDest.Nodes))
        End Using
        ' The dropped branch keeps its own name under the destination folder.
        Dim strDest As String = "portal02.example/Archive/Inbox/Documents/"
        Assert.AreEqual("the plan", m_store.Read(strDest & "plan.txt"))
        Assert.AreEqual("first quarter", m_store.Read(strDest & "Reports/q1.txt"))
        ' Document properties go to a hidden file named "." plus the file name plus ".properties",
        ' as TestStore.Document writes them; all three of the source's fields are expected there.
        Dim strProps As String = m_store.Read(strDest & ".plan.txt.properties")
        StringAssert.Contains("Title=Plan" & vbLf, strProps)
        StringAssert.Contains("Author=ann" & vbLf, strProps)
        StringAssert.Contains("urn:custom:budget=12" & vbLf, strProps)
        ' Only the security fields go with the folder.
        strProps = m_store.Read(strDest & ".properties")
        StringAssert.Contains("publishing:security:TahoeDACL=D:(A;;GA;;;WD)" & vbLf, strProps)
        StringAssert.DoesNotContain("urn:custom:owner", strProps)
    End Sub

    ''' <summary>
    ''' Calls CopyTree directly with no trees, so the callback is the only view of progress.
    ''' </summary>
    <Test(), Order(2)> Public Sub IntoASmartFolderEveryVersionIsCopiedWithItsCommentAndApprovedOnesArePublished()
        Dim statuses As New List(Of ProgressDlg.Status)
        Dim sp As New CSharepoint
        Using pro As New ProgressDlg
            pro.Show()
            ' Records each status before handing it on to the dialog, and returns the dialog's
            ' answer so the copy goes on as it would without the record.
            sp.CallBack = Function(s, d, stat)
                              statuses.Add(stat)
                              Return pro.UpdateProgress(s, d, stat)
                          End Function
            Assert.IsTrue(sp.CopyTree(Folder("http://portal01.example/Marketing/Projects"), Folder("http://portal02.example/Archive/Smart")))
        End Using
        Dim strDest As String = "portal02.example/Archive/Smart/Projects/"
        StringAssert.Contains("ContentClass=urn:content-classes:smartfolder" & vbLf, m_store.Read(strDest & ".properties"))
        StringAssert.Contains("Approvers=CORP\lee" & vbLf, m_store.Read(strDest & ".properties"))
        Assert.AreEqual("v2", m_store.Read(strDest & "plan.txt"))
        Assert.AreEqual("v1", m_store.Read(strDest & ".plan.txt.versions/1"))
        Assert.AreEqual("v2", m_store.Read(strDest & ".plan.txt.versions/2"))
        Dim strFirst As String = m_store.Read(strDest & ".plan.txt.versions/.1.properties")
        StringAssert.Contains(COMMENT & "=first draft" & vbLf, strFirst)
        StringAssert.Contains(STATE & "=approved" & vbLf, strFirst)
        Dim strSecond As String = m_store.Read(strDest & ".plan.txt.versions/.2.properties")
        StringAssert.Contains(COMMENT & "=second draft" & vbLf, strSecond)
        ' Version 2 was only checked in, so its properties must not carry the approved state.
        StringAssert.DoesNotContain("approved", strSecond)
        ' Expected order: open both ends, the smart folder, two smart-document steps, then one
        ' step for each of the two versions.
        Assert.AreEqual(New ProgressDlg.Status() {ProgressDlg.Status.OPENING_SRC_AND_DEST, ProgressDlg.Status.COPYING_SMART_FOLDER, _
            ProgressDlg.Status.COPYING_SMART_DOC, ProgressDlg.Status.COPYING_SMART_DOC, ProgressDlg.Status.COPYING_DOC_VER, ProgressDlg.Status.COPYING_DOC_VER}, statuses.ToArray())
    End Sub

    <Test(), Order(3)> Public Sub ABranchThatCannotBeOpenedReportsFailureAndTheDroppedNodeGoes()
        Using frm As MainForm = Connected()
            ' Gone is removed from disk after the source tree was loaded, so its node still exists
            ' but the branch cannot be opened.
            Directory.Delete(Path.Combine(m_store.Root, "portal01.example/Marketing/Gone"))
            Dim tnDest As TreeNode = frm.m_ucDestTV.m_tvSPNodes.Nodes(0).Nodes(0)
            Using dlgs As New Dialogs(Function(s) DialogResult.Yes)
                ' Index 2 of Marketing's sorted subfolders is Gone.
                Drop(frm, frm.m_ucSrcTV.m_tvSPNodes.Nodes(0).Nodes(2), tnDest)
                Assert.AreEqual(New String() {"Are you sure you want to copy Gone to Inbox?", "Failure whilst copying branch"}, dlgs.Messages.ToArray())
            End Using
            ' The node added for Gone is taken away again; Documents is from the first test and
            ' Old was there from the start.
            Assert.AreEqual(New String() {"Documents", "Old"}, Names(tnDest.Nodes))
        End Using
    End Sub

    <Test(), Order(4)> Public Sub ARunCopiesNoMoreThanTenDocuments()
        Dim sp As New CSharepoint
        Using pro As New ProgressDlg
            sp.CallBack = AddressOf pro.UpdateProgress
            Using dlgs As New Dialogs(Function(s) DialogResult.OK)
                ' CopyTree still returns True when the limit stops it, and the limit is reported
                ' as a message.
                Assert.IsTrue(sp.CopyTree(Folder("http://portal01.example/Marketing/Bulk"), Folder("http://portal02.example/Archive/Inbox")))
                Assert.AreEqual(New String() {"The evaluation version has reached the limit of 10 documents"}, dlgs.Messages.ToArray())
            End Using
            ' The limit is already reached, so this second copy creates no Bulk folder at all.
            Assert.IsTrue(sp.CopyTree(Folder("http://portal01.example/Marketing/Bulk"), Folder("http://portal02.example/Archive/Smart")))
        End Using
        Dim nCopied As Integer = 0
        ' Counts every copied document from all four tests, not just this one, since they share
        ' the destination.
        For Each strFile As String In Directory.GetFiles(Path.Combine(m_store.Root, "portal02.example"), "*", SearchOption.AllDirectories)
            ' Skips any path with "/." in it, such as property files and version folders; this
            ' relies on "/" being the path separator.
            If Not strFile.Contains("/.") Then nCopied += 1
        Next
        Assert.AreEqual(10, nCopied)
        Assert.IsFalse(File.Exists(Path.Combine(m_store.Root, "portal02.example/Archive/Inbox/Bulk/d11.txt")))
        Assert.IsFalse(Directory.Exists(Path.Combine(m_store.Root, "portal02.example/Archive/Smart/Bulk")))
    End Sub

End Class
