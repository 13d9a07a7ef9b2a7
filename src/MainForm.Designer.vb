Partial Class MainForm
    Inherits FadeForm

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents m_ucSrcTV As SPTreeView
    Friend WithEvents m_ucDestTV As SPTreeView
    Friend WithEvents m_mainmenu As System.Windows.Forms.MainMenu
    Friend WithEvents m_miExit As System.Windows.Forms.MenuItem
    Friend WithEvents m_miFile As System.Windows.Forms.MenuItem
    Friend WithEvents m_miHelp As System.Windows.Forms.MenuItem
    Friend WithEvents m_miAbout As System.Windows.Forms.MenuItem
    Friend WithEvents m_miOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.m_ucSrcTV = New SPBranchCopy.SPTreeView
        Me.m_ucDestTV = New SPBranchCopy.SPTreeView
        Me.m_mainmenu = New System.Windows.Forms.MainMenu
        Me.m_miFile = New System.Windows.Forms.MenuItem
        Me.m_miOptions = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.m_miExit = New System.Windows.Forms.MenuItem
        Me.m_miHelp = New System.Windows.Forms.MenuItem
        Me.m_miAbout = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'm_ucSrcTV
        '
        Me.m_ucSrcTV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_ucSrcTV.FrameText = "Source"
        Me.m_ucSrcTV.Location = New System.Drawing.Point(0, -8)
        Me.m_ucSrcTV.Name = "m_ucSrcTV"
        Me.m_ucSrcTV.Size = New System.Drawing.Size(792, 280)
        Me.m_ucSrcTV.TabIndex = 0
        '
        'm_ucDestTV
        '
        Me.m_ucDestTV.AllowDrop = True
        Me.m_ucDestTV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.m_ucDestTV.FrameText = "Destination"
        Me.m_ucDestTV.Location = New System.Drawing.Point(0, 272)
        Me.m_ucDestTV.Name = "m_ucDestTV"
        Me.m_ucDestTV.Size = New System.Drawing.Size(792, 280)
        Me.m_ucDestTV.TabIndex = 1
        '
        'm_mainmenu
        '
        Me.m_mainmenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.m_miFile, Me.m_miHelp})
        '
        'm_miFile
        '
        Me.m_miFile.Index = 0
        Me.m_miFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.m_miOptions, Me.MenuItem1, Me.m_miExit})
        Me.m_miFile.Text = "&File"
        '
        'm_miOptions
        '
        Me.m_miOptions.Index = 0
        Me.m_miOptions.Text = "&Options..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'm_miExit
        '
        Me.m_miExit.Index = 2
        Me.m_miExit.Text = "E&xit"
        '
        'm_miHelp
        '
        Me.m_miHelp.Index = 1
        Me.m_miHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.m_miAbout})
        Me.m_miHelp.Text = "&Help"
        '
        'm_miAbout
        '
        Me.m_miAbout.Index = 0
        Me.m_miAbout.Text = "&About..."
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(792, 553)
        Me.Controls.Add(Me.m_ucDestTV)
        Me.Controls.Add(Me.m_ucSrcTV)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.m_mainmenu
        Me.Name = "MainForm"
        Me.Text = "Sharepoint Branch Copy (SBC)"
        Me.ResumeLayout(False)

    End Sub

End Class
