Partial Class DomainDlg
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

    Friend WithEvents m_btnOK As System.Windows.Forms.Button
    Friend WithEvents m_btnCancel As System.Windows.Forms.Button
    Friend WithEvents m_tooltip As System.Windows.Forms.ToolTip
    Friend WithEvents m_tbName As System.Windows.Forms.TextBox
    Friend WithEvents m_lblName As System.Windows.Forms.Label
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.m_tbName = New System.Windows.Forms.TextBox
        Me.m_lblName = New System.Windows.Forms.Label
        Me.m_btnCancel = New System.Windows.Forms.Button
        Me.m_btnOK = New System.Windows.Forms.Button
        Me.m_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'm_tbName
        '
        Me.m_tbName.Location = New System.Drawing.Point(128, 8)
        Me.m_tbName.Name = "m_tbName"
        Me.m_tbName.Size = New System.Drawing.Size(144, 20)
        Me.m_tbName.TabIndex = 3
        Me.m_tbName.Text = ""
        Me.m_tooltip.SetToolTip(Me.m_tbName, "Please enter the name of the domain you wish to be searched")
        '
        'm_lblName
        '
        Me.m_lblName.Location = New System.Drawing.Point(8, 8)
        Me.m_lblName.Name = "m_lblName"
        Me.m_lblName.TabIndex = 2
        Me.m_lblName.Text = "Name"
        '
        'm_btnCancel
        '
        Me.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.m_btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnCancel.Location = New System.Drawing.Point(200, 40)
        Me.m_btnCancel.Name = "m_btnCancel"
        Me.m_btnCancel.TabIndex = 6
        Me.m_btnCancel.Text = "Cancel"
        Me.m_tooltip.SetToolTip(Me.m_btnCancel, "Click Cancel to return to Options")
        '
        'm_btnOK
        '
        Me.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnOK.Location = New System.Drawing.Point(120, 40)
        Me.m_btnOK.Name = "m_btnOK"
        Me.m_btnOK.TabIndex = 7
        Me.m_btnOK.Text = "OK"
        Me.m_tooltip.SetToolTip(Me.m_btnOK, "Click OK to start the domain search")
        '
        'DomainDlg
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(282, 71)
        Me.Controls.Add(Me.m_btnOK)
        Me.Controls.Add(Me.m_btnCancel)
        Me.Controls.Add(Me.m_tbName)
        Me.Controls.Add(Me.m_lblName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DomainDlg"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Please Specify Domain"
        Me.ResumeLayout(False)

    End Sub

End Class
