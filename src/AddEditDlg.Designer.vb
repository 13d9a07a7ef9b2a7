Partial Class AddEditDlg
    Inherits FadeForm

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

    Friend WithEvents m_lblName As System.Windows.Forms.Label
    Friend WithEvents m_tbName As System.Windows.Forms.TextBox
    Friend WithEvents m_btnAction As System.Windows.Forms.Button
    Friend WithEvents m_lblAccess As System.Windows.Forms.Label
    Friend WithEvents m_tbAccess As System.Windows.Forms.TextBox
    Friend WithEvents m_btnCancel As System.Windows.Forms.Button
    Friend WithEvents m_tooltip As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.m_lblName = New System.Windows.Forms.Label
        Me.m_tbName = New System.Windows.Forms.TextBox
        Me.m_btnAction = New System.Windows.Forms.Button
        Me.m_lblAccess = New System.Windows.Forms.Label
        Me.m_tbAccess = New System.Windows.Forms.TextBox
        Me.m_btnCancel = New System.Windows.Forms.Button
        Me.m_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'm_lblName
        '
        Me.m_lblName.Location = New System.Drawing.Point(8, 8)
        Me.m_lblName.Name = "m_lblName"
        Me.m_lblName.TabIndex = 0
        Me.m_lblName.Text = "Name"
        '
        'm_tbName
        '
        Me.m_tbName.Location = New System.Drawing.Point(128, 8)
        Me.m_tbName.Name = "m_tbName"
        Me.m_tbName.Size = New System.Drawing.Size(144, 20)
        Me.m_tbName.TabIndex = 1
        Me.m_tbName.Text = ""
        Me.m_tooltip.SetToolTip(Me.m_tbName, "Enter a 'friendly' name for the server")
        '
        'm_btnAction
        '
        Me.m_btnAction.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_btnAction.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnAction.Location = New System.Drawing.Point(248, 80)
        Me.m_btnAction.Name = "m_btnAction"
        Me.m_btnAction.TabIndex = 4
        Me.m_btnAction.Text = "Button1"
        Me.m_tooltip.SetToolTip(Me.m_btnAction, "Click to Perform Action")
        '
        'm_lblAccess
        '
        Me.m_lblAccess.Location = New System.Drawing.Point(8, 56)
        Me.m_lblAccess.Name = "m_lblAccess"
        Me.m_lblAccess.TabIndex = 2
        Me.m_lblAccess.Text = "Access (URL)"
        '
        'm_tbAccess
        '
        Me.m_tbAccess.Location = New System.Drawing.Point(128, 56)
        Me.m_tbAccess.Name = "m_tbAccess"
        Me.m_tbAccess.Size = New System.Drawing.Size(272, 20)
        Me.m_tbAccess.TabIndex = 3
        Me.m_tbAccess.Text = ""
        Me.m_tooltip.SetToolTip(Me.m_tbAccess, "Specify the access path to the web service")
        '
        'm_btnCancel
        '
        Me.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnCancel.Location = New System.Drawing.Point(328, 80)
        Me.m_btnCancel.Name = "m_btnCancel"
        Me.m_btnCancel.TabIndex = 5
        Me.m_btnCancel.Text = "Cancel"
        Me.m_tooltip.SetToolTip(Me.m_btnCancel, "Click to cancel without making changes")
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(128, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "e.g. http://portalsps01.example"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(280, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 23)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "e.g. Portal SPS 01"
        '
        'AddEditDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 111)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.m_btnCancel)
        Me.Controls.Add(Me.m_tbAccess)
        Me.Controls.Add(Me.m_lblAccess)
        Me.Controls.Add(Me.m_btnAction)
        Me.Controls.Add(Me.m_tbName)
        Me.Controls.Add(Me.m_lblName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddEditDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AddEditDlg"
        Me.ResumeLayout(False)

    End Sub

End Class
