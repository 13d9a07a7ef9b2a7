''' <summary>
''' Dialog for one server entry: a friendly name plus the web address used to reach it.
''' </summary>
Public Class AddEditDlg

    ' Access details
    Public Property AccessURL() As String
        Get
            Return m_tbAccess.Text
        End Get
        Set(ByVal Value As String)
            m_tbAccess.Text = Value
        End Set
    End Property

    Public Property ServerName() As String
        Get
            Return m_tbName.Text
        End Get
        Set(ByVal Value As String)
            m_tbName.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Edit mode: both fields start with the given values and the action button reads Update.
    ''' </summary>
    Public Sub New(ByVal strName As String, ByVal strAccess As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_btnAction.Text = "Update"
        m_tbAccess.Text = strAccess
        m_tbName.Text = strName

        Me.Text = "Edit Server Details"
    End Sub

    ''' <summary>
    ''' Add mode: both fields start empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        m_btnAction.Text = "Add"

        Me.Text = "Add Server Details"
    End Sub

End Class
