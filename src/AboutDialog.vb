Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Public Class AboutDialog

    ' Items
    Protected m_strLink As String = ""

    ' Link to which to reference when user clicks on logo
    Public Property Link() As String
        Get
            Return m_strLink
        End Get
        Set(ByVal Value As String)
            m_strLink = Value
        End Set
    End Property

    Public Property Product() As String
        Get
            Return m_lblProduct.Text
        End Get
        Set(ByVal Value As String)
            m_lblProduct.Text = Value
            ' A product of "Widget" gives the title "About Widget".
            Me.Text = "About " & Value
        End Set
    End Property

    Public Property Version() As String
        Get
            Return m_lblVersion.Text
        End Get
        Set(ByVal Value As String)
            m_lblVersion.Text = Value
        End Set
    End Property

    Public Property Copyright() As String
        Get
            Return m_lblCopyright.Text
        End Get
        Set(ByVal Value As String)
            m_lblCopyright.Text = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub OnLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_pbLogo.Click
        ' Until Link is set the string is empty and the click does nothing.
        If (m_strLink.Length > 0) Then
            ' Process.Start, given only a string, starts whatever that string names.
            System.Diagnostics.Process.Start(m_strLink)
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        Dim p As New Pen(Color.Black)
        ' Subtracting one keeps the right and bottom edges on the form. A 300 by 200 form gets
        ' edges at x=299 and y=199.
        Dim r As Rectangle = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        g.DrawRectangle(p, r)
        ' The pen wraps a GDI+ object, so it is disposed here. The Graphics belongs to the paint
        ' arguments and is left alone.
        p.Dispose()
    End Sub
End Class
