Partial Class SPTreeView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents m_gbFrame As System.Windows.Forms.GroupBox
    Friend WithEvents m_lblSvr As System.Windows.Forms.Label
    Friend WithEvents m_cbServers As System.Windows.Forms.ComboBox
    Friend WithEvents m_lblLoc As System.Windows.Forms.Label
    Friend WithEvents m_lblUser As System.Windows.Forms.Label
    Friend WithEvents m_tbUsername As System.Windows.Forms.TextBox
    Friend WithEvents m_tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents m_lblPassword As System.Windows.Forms.Label
    Friend WithEvents m_btnConnect As System.Windows.Forms.Button
    Friend WithEvents m_ilIcons As System.Windows.Forms.ImageList
    Friend WithEvents m_tvSPNodes As System.Windows.Forms.TreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SPTreeView))
        Me.m_gbFrame = New System.Windows.Forms.GroupBox
        Me.m_btnConnect = New System.Windows.Forms.Button
        Me.m_tbPassword = New System.Windows.Forms.TextBox
        Me.m_lblPassword = New System.Windows.Forms.Label
        Me.m_tbUsername = New System.Windows.Forms.TextBox
        Me.m_lblUser = New System.Windows.Forms.Label
        Me.m_lblSvr = New System.Windows.Forms.Label
        Me.m_cbServers = New System.Windows.Forms.ComboBox
        Me.m_lblLoc = New System.Windows.Forms.Label
        Me.m_tvSPNodes = New System.Windows.Forms.TreeView
        Me.m_ilIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.m_gbFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_gbFrame
        '
        Me.m_gbFrame.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_gbFrame.Controls.Add(Me.m_btnConnect)
        Me.m_gbFrame.Controls.Add(Me.m_tbPassword)
        Me.m_gbFrame.Controls.Add(Me.m_lblPassword)
        Me.m_gbFrame.Controls.Add(Me.m_tbUsername)
        Me.m_gbFrame.Controls.Add(Me.m_lblUser)
        Me.m_gbFrame.Controls.Add(Me.m_lblSvr)
        Me.m_gbFrame.Controls.Add(Me.m_cbServers)
        Me.m_gbFrame.Controls.Add(Me.m_lblLoc)
        Me.m_gbFrame.Controls.Add(Me.m_tvSPNodes)
        Me.m_gbFrame.Location = New System.Drawing.Point(8, 8)
        Me.m_gbFrame.Name = "m_gbFrame"
        Me.m_gbFrame.Size = New System.Drawing.Size(776, 248)
        Me.m_gbFrame.TabIndex = 5
        Me.m_gbFrame.TabStop = False
        Me.m_gbFrame.Text = "Frame Name"
        '
        'm_btnConnect
        '
        Me.m_btnConnect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnConnect.Location = New System.Drawing.Point(696, 24)
        Me.m_btnConnect.Name = "m_btnConnect"
        Me.m_btnConnect.Size = New System.Drawing.Size(72, 23)
        Me.m_btnConnect.TabIndex = 11
        Me.m_btnConnect.Text = "Connect"
        '
        'm_tbPassword
        '
        Me.m_tbPassword.Location = New System.Drawing.Point(600, 24)
        Me.m_tbPassword.Name = "m_tbPassword"
        Me.m_tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.m_tbPassword.Size = New System.Drawing.Size(88, 20)
        Me.m_tbPassword.TabIndex = 10
        Me.m_tbPassword.Text = ""
        '
        'm_lblPassword
        '
        Me.m_lblPassword.Location = New System.Drawing.Point(544, 24)
        Me.m_lblPassword.Name = "m_lblPassword"
        Me.m_lblPassword.Size = New System.Drawing.Size(56, 23)
        Me.m_lblPassword.TabIndex = 9
        Me.m_lblPassword.Text = "Password"
        '
        'm_tbUsername
        '
        Me.m_tbUsername.Location = New System.Drawing.Point(432, 24)
        Me.m_tbUsername.Name = "m_tbUsername"
        Me.m_tbUsername.TabIndex = 8
        Me.m_tbUsername.Text = ""
        '
        'm_lblUser
        '
        Me.m_lblUser.Location = New System.Drawing.Point(368, 24)
        Me.m_lblUser.Name = "m_lblUser"
        Me.m_lblUser.Size = New System.Drawing.Size(56, 23)
        Me.m_lblUser.TabIndex = 7
        Me.m_lblUser.Text = "Username"
        '
        'm_lblSvr
        '
        Me.m_lblSvr.Location = New System.Drawing.Point(16, 24)
        Me.m_lblSvr.Name = "m_lblSvr"
        Me.m_lblSvr.Size = New System.Drawing.Size(40, 23)
        Me.m_lblSvr.TabIndex = 6
        Me.m_lblSvr.Text = "Server"
        '
        'm_cbServers
        '
        Me.m_cbServers.DisplayMember = "Name"
        Me.m_cbServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.m_cbServers.Location = New System.Drawing.Point(72, 24)
        Me.m_cbServers.Name = "m_cbServers"
        Me.m_cbServers.Size = New System.Drawing.Size(288, 21)
        Me.m_cbServers.TabIndex = 2
        Me.m_cbServers.ValueMember = "URL"
        '
        'm_lblLoc
        '
        Me.m_lblLoc.Location = New System.Drawing.Point(16, 56)
        Me.m_lblLoc.Name = "m_lblLoc"
        Me.m_lblLoc.Size = New System.Drawing.Size(56, 23)
        Me.m_lblLoc.TabIndex = 6
        Me.m_lblLoc.Text = "Location"
        '
        'm_tvSPNodes
        '
        Me.m_tvSPNodes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_tvSPNodes.HideSelection = False
        Me.m_tvSPNodes.ImageIndex = 1
        Me.m_tvSPNodes.ImageList = Me.m_ilIcons
        Me.m_tvSPNodes.Location = New System.Drawing.Point(72, 56)
        Me.m_tvSPNodes.Name = "m_tvSPNodes"
        Me.m_tvSPNodes.SelectedImageIndex = 1
        Me.m_tvSPNodes.Size = New System.Drawing.Size(696, 184)
        Me.m_tvSPNodes.TabIndex = 0
        '
        'm_ilIcons
        '
        Me.m_ilIcons.ImageSize = New System.Drawing.Size(16, 16)
        Me.m_ilIcons.ImageStream = CType(resources.GetObject("m_ilIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.m_ilIcons.TransparentColor = System.Drawing.Color.Transparent
        '
        'SPTreeView
        '
        Me.Controls.Add(Me.m_gbFrame)
        Me.Name = "SPTreeView"
        Me.Size = New System.Drawing.Size(792, 264)
        Me.m_gbFrame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
