Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' Switches button-like controls on a form to the system-drawn style.
''' </summary>
Public Class XPFormat

    ' Determine if it's legal to set the form to XP style formatting
    Public ReadOnly Property ValidForXPStyle() As Boolean
        Get
            Return m_bXPAndManifest
        End Get
    End Property

#Region " Implementation "

    ' Flag if it's legal to make the form XP style
    Private m_bXPAndManifest As Boolean = False

    ' Constructor and get validity
    Sub New()
        ' Version 5.1 (XP) and every later one pass, while 5.0 does not. A manifest file must
        ' also sit beside the executable.
        m_bXPAndManifest = _
            ((Environment.OSVersion.Version >= New Version(5, 1)) AndAlso _
           (System.IO.File.Exists(Application.ExecutablePath & ".manifest")))
    End Sub

    ' Recursive function to format the specific container object
    Private Sub RecursivelyFormatForWinXP(ByVal control As Control)

        ' Iterate
        Dim index As Integer
        ' Every child is visited at every depth; a control with no children loops zero times.
        For index = 0 To control.Controls.Count - 1

            ' If this is a ButtonBase, then set it correctly
            If ((control.Controls.Item(index).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase))) Then _
                DirectCast(control.Controls.Item(index), System.Windows.Forms.ButtonBase).FlatStyle = FlatStyle.System

            ' Format this control
            If (control.Controls.Count > 0) Then _
                RecursivelyFormatForWinXP(control.Controls.Item(index))

        Next index

    End Sub

    ' Format function
    Public Sub PrepareForXP(ByRef parent As System.Windows.Forms.Form)

        ' Iterate
        Dim index As Integer
        ' This does not consult ValidForXPStyle, so callers check it first. Only controls whose
        ' immediate base type is ButtonBase are changed; a class derived from Button is skipped.
        For index = 0 To parent.Controls.Count - 1

            ' If this is a ButtonBase, then set it correctly
            If ((parent.Controls.Item(index).GetType.BaseType Is GetType(System.Windows.Forms.ButtonBase))) Then _
                DirectCast(parent.Controls.Item(index), System.Windows.Forms.ButtonBase).FlatStyle = FlatStyle.System

            ' Format this control
            RecursivelyFormatForWinXP(parent.Controls.Item(index))

        Next index

    End Sub

#End Region

End Class
