' Provides a form base that fades its opacity in and out, and a helper that reads identity
' metadata from the assembly that contains MainForm. Fade changes opacity in 0.1 steps and sleeps
' FadeInterval milliseconds between steps. It pumps messages with DoEvents so each step repaints
' while the UI thread is blocked. Closing runs a fade-out, but only after Closing listeners have
' had the chance to cancel. AssemblyInfo fixes its type once in the constructor, and each property
' reads reflection data on every call.
Imports System.ComponentModel
Imports System.Reflection

Public Class FadeForm
    ' Member Variables
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Sleep in milliseconds between opacity steps; the total fade time is about ten times this
    ''' value, so 30 gives roughly 300 ms plus paint time.
    ''' </summary>
    Private m_nFadeInterval As Integer = 30


    ' Properties
    Public Property FadeInterval() As Integer
        Get

            Return m_nFadeInterval

        End Get
        Set(ByVal Value As Integer)

            m_nFadeInterval = Value

        End Set
    End Property

    ' Methods
    Public Sub Fade(Optional ByVal bFadeOut As Boolean = True)
        Dim f As Single

        ' The Single counter builds up rounding error, so the loops may not land exactly on 0 or
        ' 1; the explicit assignments after them settle the final state.
        If bFadeOut = True Then
            For f = 0.9 To 0 Step -0.1
                Me.Opacity = f
                Application.DoEvents()
                System.Threading.Thread.Sleep(m_nFadeInterval)
            Next
            ' Forces full transparency whatever value the stepping loop ended on, then hides the
            ' form so it no longer takes input.
            Me.Opacity = 0
            Me.Visible = False
            Application.DoEvents()
        Else
            ' Opacity is set to zero before the form is made visible, so it appears transparent
            ' instead of flashing at full opacity before the fade begins.
            Me.Opacity = 0.0#
            Me.Visible = True
            Application.DoEvents()
            ' Runs about eleven steps, and the last one may exceed 1; the fade-in ends with the
            ' form fully opaque.
            For f = 0.1 To 1.1 Step 0.1
                Me.Opacity = f
                Application.DoEvents()
                System.Threading.Thread.Sleep(m_nFadeInterval)
            Next
        End If


    End Sub


    ''' <summary>
    ''' Closing is not cancelled here. The Closing event is raised first; unless a listener
    ''' cancels, the fade then runs and blocks the UI thread while it plays.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        If Not e.Cancel Then Fade()
    End Sub


End Class

Public Class AssemblyInfo
    Private myType As Type

    Public Sub New()
        ' Every property reflects over the assembly that defines MainForm, whichever assembly
        ' creates this object.
        Me.myType = GetType(MainForm)
    End Sub

    Public ReadOnly Property AsmName() As String
        Get
            Return Me.myType.Assembly.GetName.Name
        End Get
    End Property

    Public ReadOnly Property AsmFQName() As String
        Get
            Return Me.myType.Assembly.GetName.FullName
        End Get
    End Property

    Public ReadOnly Property CodeBase() As String
        Get
            Return Me.myType.Assembly.CodeBase
        End Get
    End Property

    Public ReadOnly Property Copyright() As String
        Get
            Dim attributes() As Object
            Dim attribute As AssemblyCopyrightAttribute

            Dim ty As Type = GetType(AssemblyCopyrightAttribute)
            ' Each attribute property reads element zero, so it throws if the assembly has no
            ' attribute of that type; About_Click catches this.
            attributes = Me.myType.Assembly.GetCustomAttributes(ty, False)
            attribute = CType(attributes(0), AssemblyCopyrightAttribute)

            Return attribute.Copyright
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Dim attributes() As Object
            Dim attribute As AssemblyCompanyAttribute

            Dim ty As Type = GetType(AssemblyCompanyAttribute)
            attributes = Me.myType.Assembly.GetCustomAttributes(ty, False)
            attribute = CType(attributes(0), AssemblyCompanyAttribute)

            Return attribute.Company
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Dim attributes() As Object
            Dim attribute As AssemblyDescriptionAttribute

            Dim ty As Type = GetType(AssemblyDescriptionAttribute)
            attributes = Me.myType.Assembly.GetCustomAttributes(ty, False)
            attribute = CType(attributes(0), AssemblyDescriptionAttribute)

            Return attribute.Description
        End Get
    End Property

    Public ReadOnly Property Product() As String
        Get
            Dim attributes() As Object
            Dim attribute As AssemblyProductAttribute

            Dim ty As Type = GetType(AssemblyProductAttribute)
            attributes = Me.myType.Assembly.GetCustomAttributes(ty, False)
            attribute = CType(attributes(0), AssemblyProductAttribute)

            Return attribute.Product
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Dim attributes() As Object

            Dim ty As Type = GetType(AssemblyTitleAttribute)
            attributes = Me.myType.Assembly.GetCustomAttributes(ty, False)

            Dim attribute As AssemblyTitleAttribute = CType(attributes(0), AssemblyTitleAttribute)

            Return attribute.Title
        End Get
    End Property

    Public ReadOnly Property Version() As String
        Get
            Return Me.myType.Assembly.GetName.Version.ToString
        End Get
    End Property
End Class
