Public Class SPTreeView

    ''' <summary>
    ''' This single instance keeps the server and credentials from the last connect, for later
    ''' browsing and copying.
    ''' </summary>
    Private m_sp As New CSharepoint
    Private m_alPortals As New ArrayList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Drops are handled by the inner tree, not by the control's own surface.
    ''' </summary>
    Public Overrides Property AllowDrop() As Boolean
        Get
            Return Me.m_tvSPNodes.AllowDrop
        End Get
        Set(ByVal Value As Boolean)
            Me.m_tvSPNodes.AllowDrop = Value
        End Set
    End Property

    Public Property FrameText() As String
        Get
            Return Me.m_gbFrame.Text
        End Get
        Set(ByVal Value As String)
            Me.m_gbFrame.Text = Value
        End Set
    End Property

    Public Sub SetServers(ByRef al As ArrayList)
        ' Unbinding first makes a call with the same list bind again. DisplayMember is set before
        ' the new source is bound.
        Me.m_cbServers.DataSource = Nothing
        Me.m_cbServers.DisplayMember = "Name"
        ' Both panes get the same list, so each binds it in a context of its own; otherwise
        ' picking a server in one pane picks it in the other too.
        Me.m_cbServers.BindingContext = New BindingContext
        Me.m_cbServers.DataSource = al
    End Sub

    Private Sub Servers_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_cbServers.DataSourceChanged
        Dim comboBox As ComboBox = CType(sender, ComboBox)
        If comboBox.DataSource Is Nothing Then
            comboBox.Items.Clear()
        End If
    End Sub

    Private Sub Connect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_btnConnect.Click

        ' ValueMember is URL, so the server is the URL of the selected item; with nothing
        ' selected there is none to connect to.
        If Me.m_cbServers.SelectedValue Is Nothing Then
            Call MFeedback.Output("You must select a server in order to connect to it", True, "Connect to SPS", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, System.Windows.Forms.MessageBoxIcon.Warning)
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor
        MFeedback.Output("Connecting...", False, "", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Information)

        Dim tn As TreeNode, nCount As Integer, strPortal As String

        'tidy up
        Me.m_tvSPNodes.Nodes.Clear()
        m_alPortals.Clear()

        'get portals associated with this server
        m_sp.Server = Me.m_cbServers.SelectedValue.ToString()
        m_sp.User = Me.m_tbUsername.Text
        m_sp.Password = Me.m_tbPassword.Text
        m_alPortals = m_sp.GetPortals()

        ' When no portals are found, only a warning is shown and the tree stays empty.
        If m_alPortals.Count = 0 Then
            Dim str As String = "Unable to connect to specified server and/or detect any portals"
            Call MFeedback.Output(str, True, "Connect to SPS", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, System.Windows.Forms.MessageBoxIcon.Warning)
        Else
            For nCount = 0 To m_alPortals.Count - 1
                strPortal = m_alPortals.Item(nCount).ToString()
                tn = New TreeNode(strPortal)
                tn.ImageIndex = 0
                tn.SelectedImageIndex = 0
                Me.m_tvSPNodes.Nodes.Add(tn)
                ' An empty URL together with the portal name lists the portal's top-level folders.
                Me.AddNodes(tn, vbNullString, strPortal)
                tn.Expand()
            Next
        End If

        Cursor.Current = Cursors.Default
    End Sub

    Protected Function DummyChildNode(ByRef node As TreeNode) As Boolean

        ' A lone child with no Tag is the placeholder that AddNodes puts under a folder with
        ' subfolders. Real folder nodes always carry their CSPFolder in Tag, so the test cannot
        ' mistake a single loaded folder for the placeholder.
        If node.Nodes.Count = 1 AndAlso _
           node.Nodes(0).Tag Is Nothing Then

            'dummy found
            Return True

        End If

        'therefore dummy not found
        Return False

    End Function

    Protected Sub AddNodes(ByRef node As TreeNode, ByVal strURL As String, Optional ByVal strPortal As String = vbNullString)

        Dim al As ArrayList = m_sp.GetNodes(strURL, strPortal)
        Dim sf As CSharepoint.CSPFolder 'SP folder
        Dim tn As TreeNode 'tree node

        For Each sf In al

            tn = New TreeNode(sf.Name)
            ' The Tag is set on every folder node. The placeholder check and the drop handler both
            ' rely on a missing Tag.
            tn.Tag = sf

            ' Types not listed keep the tree's default image, index 1. Index 0 is used only for
            ' portal roots.
            Select Case sf.Type

                Case CSharepoint.CSPFolder.FolderType.Category
                    tn.ImageIndex = 3
                    tn.SelectedImageIndex = 3

                Case CSharepoint.CSPFolder.FolderType.Enhanced
                    tn.ImageIndex = 2
                    tn.SelectedImageIndex = 2

                Case CSharepoint.CSPFolder.FolderType.Management
                    tn.ImageIndex = 5
                    tn.SelectedImageIndex = 5

                Case CSharepoint.CSPFolder.FolderType.System

                    If sf.Hidden Then
                        tn.ImageIndex = 4
                        tn.SelectedImageIndex = 4
                    Else
                        tn.ImageIndex = 1
                        tn.SelectedImageIndex = 1
                    End If

                Case CSharepoint.CSPFolder.FolderType.Standard

                    If sf.Hidden Then
                        tn.ImageIndex = 4
                        tn.SelectedImageIndex = 4
                    Else
                        tn.ImageIndex = 1
                        tn.SelectedImageIndex = 1
                    End If

            End Select

            'add child
            If sf.SubFolders Then tn.Nodes.Add("")

            'add node
            node.Nodes.Add(tn)

        Next

    End Sub
    Protected Sub FillBranch(ByRef node As TreeNode)

        Cursor.Current = Cursors.WaitCursor

        'if we haven't been here before expand the current branch
        If Me.DummyChildNode(node) Then

            node.Nodes.Clear()
            ' Only tagged folder nodes ever get a placeholder, so Tag is a CSPFolder here.
            Dim sf As CSharepoint.CSPFolder = CType(node.Tag, CSharepoint.CSPFolder)
            Me.AddNodes(node, sf.URL, vbNullString)

        End If

        Cursor.Current = Cursors.Default

    End Sub
    Private Sub SPNodes_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles m_tvSPNodes.AfterExpand
        Me.FillBranch(e.Node)
    End Sub

    Private Sub SPNodes_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles m_tvSPNodes.ItemDrag
        ' The dragged TreeNode itself is the data, so the drop side reads it by its type name.
        Me.DoDragDrop(e.Item, DragDropEffects.Copy)
    End Sub

    Private Sub SPNodes_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles m_tvSPNodes.DragEnter
        ' Every drag is offered as a copy here. Unsuitable data is filtered out only when it is
        ' dropped.
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' A drop is acted on only when a node from another tree lands on a folder node. Portal root
    ''' nodes have no Tag, so they can neither be copied nor receive a copy.
    ''' </summary>
    Private Sub SPNodes_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles m_tvSPNodes.DragDrop

        'ensure this is dragging dropping a treenode
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", False) Then

            ' DragEventArgs gives screen coordinates, which must be converted before hit-testing
            ' the tree.
            Dim tv As TreeView = CType(sender, TreeView), _
                ptScreen As Point = New Point(e.X, e.Y), _
                ptClient As Point = tv.PointToClient(ptScreen), _
                tnDestination As TreeNode = tv.GetNodeAt(ptClient), _
                tnSource As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            'only folder nodes can be copied or receive a copy
            If tnDestination Is Nothing OrElse tnDestination.Tag Is Nothing OrElse tnSource.Tag Is Nothing Then Exit Sub

            'we are only going to copy folders that are not located under the dropped location
            'and we are not going to drag a folder to a location already occupied by this folder

            If tnDestination.TreeView Is tnSource.TreeView Then

                'wrong portals

            Else
                ''valid

                Cursor.Current = Cursors.WaitCursor

                Dim sfSrc As CSharepoint.CSPFolder = CType(tnSource.Tag, CSharepoint.CSPFolder), _
                sfDest As CSharepoint.CSPFolder = CType(tnDestination.Tag, CSharepoint.CSPFolder), _
                strMsg As String

                strMsg = "Are you sure you want to copy "
                strMsg = strMsg & sfSrc.Name
                strMsg = strMsg & " to "
                strMsg = strMsg & sfDest.Name
                strMsg = strMsg & "?"

                'double check
                If MFeedback.Output(strMsg, True, "Branch Copy Confirmation", MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button1, MessageBoxIcon.Question) = DialogResult.Yes Then

                    'add source to destination
                    If Me.DummyChildNode(tnDestination) Then
                        ' The placeholder is replaced by the destination's own subfolders first,
                        ' so that the clone is shown beside them and not next to an empty node.
                        Call Me.FillBranch(tnDestination)
                    End If
                    ' A node cannot belong to two trees at once, so the dragged node is cloned
                    ' along with the branch already loaded below it.
                    Dim tnCopy As TreeNode = CType(tnSource.Clone(), TreeNode)
                    Call tnDestination.Nodes.Add(tnCopy)
                    Call tnDestination.Expand()
                    ' This forces a repaint now, because the copy below blocks the UI thread until
                    ' it finishes.
                    Me.Update()

                    'attempt a copy
                    If Not Me.SPCopyBranch(sfSrc, sfDest) Then

                        'failed copy
                        Call MFeedback.Output("Failure whilst copying branch", True, "Branch Copy Error", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Error)

                        'and remove dragged branch
                        tnCopy.Remove()

                    Else

                        'successful copy
                        Call MFeedback.Output("Branch copy completed successfully", False, "", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Information)

                    End If

                End If

                Cursor.Current = Cursors.Default

            End If

        End If

    End Sub

    Protected Function SPCopyBranch(ByRef srcSF As CSharepoint.CSPFolder, ByRef destSF As CSharepoint.CSPFolder) As Boolean

        Dim bRtn As Boolean = False
        ' CopyTree runs on the UI thread and reports through the progress dialog's callback. Its
        ' result is passed straight back.
        Cursor.Current = Cursors.WaitCursor

        'create progress dialog
        Dim pro As New ProgressDlg, xform As New XPFormat

        pro.Link = "http://www.vendor.example"
        pro.AppForm = Me.ParentForm

        'prepare for XP
        If xform.ValidForXPStyle Then xform.PrepareForXP(pro)

        'prepare for call back
        m_sp.CallBack = AddressOf pro.UpdateProgress

        'show progress dialog
        pro.Show()

        'copy tree
        bRtn = m_sp.CopyTree(srcSF, destSF)

        'remove progress dialog
        pro.Dispose()

        Cursor.Current = Cursors.Default

        Return bRtn

    End Function

End Class
