Partial Class AboutDialog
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

    Friend WithEvents m_btnOK As System.Windows.Forms.Button
    Friend WithEvents m_lblProduct As System.Windows.Forms.Label
    Friend WithEvents m_lblCopyright As System.Windows.Forms.Label
    Friend WithEvents m_lblVersion As System.Windows.Forms.Label
    Friend WithEvents m_pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents m_tooltip As System.Windows.Forms.ToolTip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AboutDialog))
        Me.m_btnOK = New System.Windows.Forms.Button
        Me.m_lblProduct = New System.Windows.Forms.Label
        Me.m_lblCopyright = New System.Windows.Forms.Label
        Me.m_lblVersion = New System.Windows.Forms.Label
        Me.m_pbLogo = New System.Windows.Forms.PictureBox
        Me.m_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'm_btnOK
        '
        Me.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.m_btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.m_btnOK.ForeColor = System.Drawing.Color.White
        Me.m_btnOK.Location = New System.Drawing.Point(208, 208)
        Me.m_btnOK.Name = "m_btnOK"
        Me.m_btnOK.TabIndex = 9
        Me.m_btnOK.Text = "OK"
        Me.m_tooltip.SetToolTip(Me.m_btnOK, "Click to close dialog")
        '
        'm_lblProduct
        '
        Me.m_lblProduct.ForeColor = System.Drawing.Color.White
        Me.m_lblProduct.Location = New System.Drawing.Point(8, 104)
        Me.m_lblProduct.Name = "m_lblProduct"
        Me.m_lblProduct.Size = New System.Drawing.Size(488, 23)
        Me.m_lblProduct.TabIndex = 8
        Me.m_lblProduct.Text = "Product"
        Me.m_lblProduct.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_lblCopyright
        '
        Me.m_lblCopyright.ForeColor = System.Drawing.Color.White
        Me.m_lblCopyright.Location = New System.Drawing.Point(8, 168)
        Me.m_lblCopyright.Name = "m_lblCopyright"
        Me.m_lblCopyright.Size = New System.Drawing.Size(488, 23)
        Me.m_lblCopyright.TabIndex = 7
        Me.m_lblCopyright.Text = "Copyright"
        Me.m_lblCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_lblVersion
        '
        Me.m_lblVersion.ForeColor = System.Drawing.Color.White
        Me.m_lblVersion.Location = New System.Drawing.Point(8, 136)
        Me.m_lblVersion.Name = "m_lblVersion"
        Me.m_lblVersion.Size = New System.Drawing.Size(488, 23)
        Me.m_lblVersion.TabIndex = 6
        Me.m_lblVersion.Text = "Version"
        Me.m_lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'm_pbLogo
        '
        Me.m_pbLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.m_pbLogo.Image = CType(resources.GetObject("m_pbLogo.Image"), System.Drawing.Image)
        Me.m_pbLogo.Location = New System.Drawing.Point(1, 1)
        Me.m_pbLogo.Name = "m_pbLogo"
        Me.m_pbLogo.Size = New System.Drawing.Size(500, 70)
        Me.m_pbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.m_pbLogo.TabIndex = 5
        Me.m_pbLogo.TabStop = False
        Me.m_tooltip.SetToolTip(Me.m_pbLogo, "Click to visit website")
        '
        'AboutDialog
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.RoyalBlue
        Me.ClientSize = New System.Drawing.Size(502, 240)
        Me.ControlBox = False
        Me.Controls.Add(Me.m_btnOK)
        Me.Controls.Add(Me.m_lblProduct)
        Me.Controls.Add(Me.m_lblCopyright)
        Me.Controls.Add(Me.m_lblVersion)
        Me.Controls.Add(Me.m_pbLogo)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutDialog"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AboutDialog"
        Me.ResumeLayout(False)

    End Sub

End Class
