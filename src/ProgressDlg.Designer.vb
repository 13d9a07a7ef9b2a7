Partial Class ProgressDlg
    Inherits SPBranchCopy.FadeForm

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents m_tooltip As System.Windows.Forms.ToolTip
    Friend WithEvents m_pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents m_btnCancel As System.Windows.Forms.Button
    Friend WithEvents m_lblSource As System.Windows.Forms.Label
    Friend WithEvents m_lblStatus As System.Windows.Forms.Label
    Friend WithEvents m_lblDestination As System.Windows.Forms.Label
    Friend WithEvents m_lblSrcPath As System.Windows.Forms.Label
    Friend WithEvents m_lblDestPath As System.Windows.Forms.Label
    Friend WithEvents m_lblStatusText As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ProgressDlg))
        Me.m_btnCancel = New System.Windows.Forms.Button()
        Me.m_lblSource = New System.Windows.Forms.Label()
        Me.m_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.m_pbLogo = New System.Windows.Forms.PictureBox()
        Me.m_lblStatus = New System.Windows.Forms.Label()
        Me.m_lblDestination = New System.Windows.Forms.Label()
        Me.m_lblSrcPath = New System.Windows.Forms.Label()
        Me.m_lblDestPath = New System.Windows.Forms.Label()
        Me.m_lblStatusText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cancel
        '
        Me.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.m_btnCancel.ForeColor = System.Drawing.Color.White
        Me.m_btnCancel.Location = New System.Drawing.Point(208, 224)
        Me.m_btnCancel.Name = "m_btnCancel"
        Me.m_btnCancel.TabIndex = 14
        Me.m_btnCancel.Text = "Cancel"
        Me.m_tooltip.SetToolTip(Me.m_btnCancel, "Click to cancel action")
        Me.m_btnCancel.Visible = False
        '
        'lblSource
        '
        Me.m_lblSource.ForeColor = System.Drawing.Color.White
        Me.m_lblSource.Location = New System.Drawing.Point(8, 80)
        Me.m_lblSource.Name = "m_lblSource"
        Me.m_lblSource.Size = New System.Drawing.Size(48, 23)
        Me.m_lblSource.TabIndex = 13
        Me.m_lblSource.Text = "Source"
        Me.m_lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbLogo
        '
        Me.m_pbLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.m_pbLogo.Image = CType(resources.GetObject("m_pbLogo.Image"), System.Drawing.Image)
        Me.m_pbLogo.Location = New System.Drawing.Point(1, 1)
        Me.m_pbLogo.Name = "m_pbLogo"
        Me.m_pbLogo.Size = New System.Drawing.Size(500, 70)
        Me.m_pbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.m_pbLogo.TabIndex = 10
        Me.m_pbLogo.TabStop = False
        Me.m_tooltip.SetToolTip(Me.m_pbLogo, "Click to visit website")
        '
        'lblStatus
        '
        Me.m_lblStatus.ForeColor = System.Drawing.Color.White
        Me.m_lblStatus.Location = New System.Drawing.Point(8, 192)
        Me.m_lblStatus.Name = "m_lblStatus"
        Me.m_lblStatus.Size = New System.Drawing.Size(48, 23)
        Me.m_lblStatus.TabIndex = 12
        Me.m_lblStatus.Text = "Status"
        Me.m_lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDestination
        '
        Me.m_lblDestination.ForeColor = System.Drawing.Color.White
        Me.m_lblDestination.Location = New System.Drawing.Point(8, 136)
        Me.m_lblDestination.Name = "m_lblDestination"
        Me.m_lblDestination.Size = New System.Drawing.Size(64, 23)
        Me.m_lblDestination.TabIndex = 11
        Me.m_lblDestination.Text = "Destination"
        Me.m_lblDestination.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_lblSrcPath
        '
        Me.m_lblSrcPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.m_lblSrcPath.ForeColor = System.Drawing.Color.White
        Me.m_lblSrcPath.Location = New System.Drawing.Point(80, 80)
        Me.m_lblSrcPath.Name = "m_lblSrcPath"
        Me.m_lblSrcPath.Size = New System.Drawing.Size(416, 50)
        Me.m_lblSrcPath.TabIndex = 15
        Me.m_lblSrcPath.Text = "<Unknown>"
        Me.m_lblSrcPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_lblDestPath
        '
        Me.m_lblDestPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.m_lblDestPath.ForeColor = System.Drawing.Color.White
        Me.m_lblDestPath.Location = New System.Drawing.Point(80, 136)
        Me.m_lblDestPath.Name = "m_lblDestPath"
        Me.m_lblDestPath.Size = New System.Drawing.Size(416, 50)
        Me.m_lblDestPath.TabIndex = 16
        Me.m_lblDestPath.Text = "<Unknown>"
        Me.m_lblDestPath.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'm_lblStatusText
        '
        Me.m_lblStatusText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.m_lblStatusText.ForeColor = System.Drawing.Color.White
        Me.m_lblStatusText.Location = New System.Drawing.Point(80, 192)
        Me.m_lblStatusText.Name = "m_lblStatusText"
        Me.m_lblStatusText.Size = New System.Drawing.Size(416, 23)
        Me.m_lblStatusText.TabIndex = 17
        Me.m_lblStatusText.Text = "Pending"
        Me.m_lblStatusText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ProgressDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.ClientSize = New System.Drawing.Size(502, 256)
        Me.Controls.Add(Me.m_lblStatusText)
        Me.Controls.Add(Me.m_lblDestPath)
        Me.Controls.Add(Me.m_lblSrcPath)
        Me.Controls.Add(Me.m_lblSource)
        Me.Controls.Add(Me.m_pbLogo)
        Me.Controls.Add(Me.m_lblStatus)
        Me.Controls.Add(Me.m_lblDestination)
        Me.Controls.Add(Me.m_btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgressDlg"
        Me.Opacity = 0.95
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress Dialog"
        Me.ResumeLayout(False)

    End Sub 'InitializeComponent

End Class
