Partial Public Class OptionsDialog
    Inherits FadeForm

#Region " Windows Form Designer generated code "

    Friend WithEvents m_gbServers As System.Windows.Forms.GroupBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents m_btnAutoDetect As System.Windows.Forms.Button
    Friend WithEvents m_btnRemove As System.Windows.Forms.Button
    Friend WithEvents m_tooltip As System.Windows.Forms.ToolTip
    Friend WithEvents m_lvServers As System.Windows.Forms.ListView
    Friend WithEvents m_btnEdit As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents m_btnAdd As System.Windows.Forms.Button
    Friend WithEvents m_cbAudio As CheckBox
    Friend WithEvents m_btnOK As System.Windows.Forms.Button
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' Method:InitializeComponent
    ''' Description: Initializes control parameters
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        m_lvServers = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        m_gbServers = New System.Windows.Forms.GroupBox()
        Me.m_btnAutoDetect = New System.Windows.Forms.Button()
        Me.m_btnRemove = New System.Windows.Forms.Button()
        Me.m_btnEdit = New System.Windows.Forms.Button()
        Me.m_btnAdd = New System.Windows.Forms.Button()
        Me.m_cbAudio = New System.Windows.Forms.CheckBox()
        Me.m_btnOK = New System.Windows.Forms.Button()
        Me.m_tooltip = New System.Windows.Forms.ToolTip(components)
        Me.m_gbServers.SuspendLayout()
        Me.SuspendLayout()
        '
        'm_lvServers
        '
        Me.m_lvServers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.m_lvServers.FullRowSelect = True
        Me.m_lvServers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.m_lvServers.Location = New System.Drawing.Point(16, 32)
        Me.m_lvServers.MultiSelect = False
        Me.m_lvServers.Name = "m_lvServers"
        Me.m_lvServers.Size = New System.Drawing.Size(504, 112)
        Me.m_lvServers.TabIndex = 0
        Me.m_tooltip.SetToolTip(Me.m_lvServers, "List of Sharepoint Servers")
        Me.m_lvServers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Friendly Name"
        Me.ColumnHeader1.Width = 188
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "URL"
        Me.ColumnHeader2.Width = 312
        '
        'm_gbServers
        '
        Me.m_gbServers.Controls.Add(Me.m_btnAutoDetect)
        Me.m_gbServers.Controls.Add(Me.m_btnRemove)
        Me.m_gbServers.Controls.Add(Me.m_btnEdit)
        Me.m_gbServers.Controls.Add(Me.m_btnAdd)
        Me.m_gbServers.Location = New System.Drawing.Point(8, 8)
        Me.m_gbServers.Name = "m_gbServers"
        Me.m_gbServers.Size = New System.Drawing.Size(616, 144)
        Me.m_gbServers.TabIndex = 1
        Me.m_gbServers.TabStop = False
        Me.m_gbServers.Text = "SPSs"
        '
        'm_btnAutoDetect
        '
        Me.m_btnAutoDetect.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnAutoDetect.Location = New System.Drawing.Point(520, 112)
        Me.m_btnAutoDetect.Name = "m_btnAutoDetect"
        Me.m_btnAutoDetect.Size = New System.Drawing.Size(88, 23)
        Me.m_btnAutoDetect.TabIndex = 3
        Me.m_btnAutoDetect.Text = "Auto Detect..."
        Me.m_tooltip.SetToolTip(Me.m_btnAutoDetect, "Click to Automatically Detect available SPSs within a domain")
        Me.m_btnAutoDetect.Visible = False
        '
        'm_btnRemove
        '
        Me.m_btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnRemove.Location = New System.Drawing.Point(520, 80)
        Me.m_btnRemove.Name = "m_btnRemove"
        Me.m_btnRemove.Size = New System.Drawing.Size(88, 23)
        Me.m_btnRemove.TabIndex = 2
        Me.m_btnRemove.Text = "Remove"
        Me.m_tooltip.SetToolTip(Me.m_btnRemove, "Click to Remove selected SPSs from list")
        '
        'm_btnEdit
        '
        Me.m_btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnEdit.Location = New System.Drawing.Point(520, 48)
        Me.m_btnEdit.Name = "m_btnEdit"
        Me.m_btnEdit.Size = New System.Drawing.Size(88, 23)
        Me.m_btnEdit.TabIndex = 1
        Me.m_btnEdit.Text = "Edit..."
        Me.m_tooltip.SetToolTip(Me.m_btnEdit, "Click to Edit details for selected SPS in list")
        '
        'm_btnAdd
        '
        Me.m_btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnAdd.Location = New System.Drawing.Point(520, 16)
        Me.m_btnAdd.Name = "m_btnAdd"
        Me.m_btnAdd.Size = New System.Drawing.Size(88, 23)
        Me.m_btnAdd.TabIndex = 0
        Me.m_btnAdd.Text = "Add..."
        Me.m_tooltip.SetToolTip(Me.m_btnAdd, "Click to Add a new SPS to list")
        '
        'm_cbAudio
        '
        Me.m_cbAudio.Location = New System.Drawing.Point(8, 160)
        Me.m_cbAudio.Name = "m_cbAudio"
        Me.m_cbAudio.Size = New System.Drawing.Size(136, 24)
        Me.m_cbAudio.TabIndex = 6
        Me.m_cbAudio.Text = "Audio Feedback"
        Me.m_tooltip.SetToolTip(Me.m_cbAudio, "Check to enable Audio Feedback")
        '
        'm_btnOK
        '
        Me.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnOK.Location = New System.Drawing.Point(552, 160)
        Me.m_btnOK.Name = "m_btnOK"
        Me.m_btnOK.TabIndex = 7
        Me.m_btnOK.Text = "OK"
        Me.m_tooltip.SetToolTip(Me.m_btnOK, "Click to close the Options Dialog")
        Me.m_tooltip.ShowAlways = True
        '
        'OptionsDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 191)
        Me.Controls.Add(m_btnOK)
        Me.Controls.Add(m_cbAudio)
        Me.Controls.Add(m_lvServers)
        Me.Controls.Add(m_gbServers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.m_gbServers.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
