''' <summary>
''' Edits one domain name string, reading and writing it straight through the dialog's text box, so
''' no separate copy is kept.
''' </summary>
Public Class DomainDlg

    Public Overloads Property DomainName() As String
        Get
            Return Me.m_tbName.Text
        End Get
        Set(ByVal Value As String)
            Me.m_tbName.Text = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
    End Sub

End Class
