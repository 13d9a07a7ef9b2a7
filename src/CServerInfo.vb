''' <summary>
''' Holds a server's name and URL as one serializable pair, so instances can be written by the
''' binary formatter; Clone gives an independent copy.
''' </summary>
<Serializable()> _
Public Class CServerInfo
    Implements ICloneable

    ' Members
    Private m_strName As String
    Private m_strURL As String

    Public Sub New(ByVal strName As String, ByVal strURL As String)
        m_strName = strName
        m_strURL = strURL
    End Sub

    ' Properties
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property

    Public Property URL() As String
        Get
            Return m_strURL
        End Get
        Set(ByVal Value As String)
            m_strURL = Value
        End Set
    End Property

    ' object methods
    Public Function Clone() As Object Implements ICloneable.Clone
        ' MemberwiseClone copies both string references, and strings are immutable, so setting
        ' Name or URL on the copy leaves the original unchanged.
        Return Me.MemberwiseClone
    End Function

End Class
