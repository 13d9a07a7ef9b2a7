' Shows a copy operation's progress: the source path, the destination path and a status line
' chosen from a Status value, inside a black one-pixel outline. A caller drives it by calling
' UpdateProgress at each step. Each call refreshes the labels and repaints the owner form (if
' AppForm is set) and the dialog. UpdateProgress returns False once the user has confirmed
' cancelling through the Cancel button, which sets the shared m_bCancel flag. Clicking the logo
' opens Link through Process.Start.
Imports Microsoft.Win32
Imports System.Diagnostics

Partial Public Class ProgressDlg

    Public Enum Status As Integer
        OPENING_SRC_AND_DEST = 0
        COPYING_FOLDER = 1
        COPYING_DOC = 2
        COPYING_SMART_FOLDER = 3
        COPYING_SMART_DOC = 4
        COPYING_DOC_VER = 5
    End Enum

    ''' <summary>
    ''' Maps each Status to its label text. An integer cast to Status outside the defined values
    ''' falls to Case Else and blanks the label.
    ''' </summary>
    Protected Function GetStatusText(ByVal stat As ProgressDlg.Status) As String
        Select Case stat
            Case ProgressDlg.Status.OPENING_SRC_AND_DEST
                Return "Opening source and destination..."
            Case ProgressDlg.Status.COPYING_DOC
                Return "Copying document and settings..."
            Case ProgressDlg.Status.COPYING_DOC_VER
                Return "Copying document with version history and settings..."
            Case ProgressDlg.Status.COPYING_FOLDER
                Return "Copying folder and settings..."
            Case ProgressDlg.Status.COPYING_SMART_DOC
                Return "Copying smart document and settings..."
            Case ProgressDlg.Status.COPYING_SMART_FOLDER
                Return "Copying smart folder and settings..."
            Case Else
                Return String.Empty
        End Select
    End Function


#Region "Member Variables/Properties"
    Protected m_bCancel As Boolean = False
    Protected m_strLink As String = ""

    Private m_parent As System.Windows.Forms.Form = Nothing

    Public Property AppForm() As System.Windows.Forms.Form
        Get
            Return m_parent
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            m_parent = Value
        End Set
    End Property

    Public Property Link() As String
        Get
            Return m_strLink
        End Get
        Set(ByVal Value As String)
            m_strLink = Value
        End Set
    End Property

#End Region

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub OnLogo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_pbLogo.Click
        ' Until Link is set the string is empty and the click does nothing.
        If (m_strLink.Length > 0) Then
            System.Diagnostics.Process.Start(m_strLink)
        End If
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        Dim g As Graphics = e.Graphics
        Dim aPen As System.Drawing.Pen = New Pen(Color.Black)
        ' The outline is one pixel smaller than the form because DrawRectangle includes the right
        ' and bottom edges. A 200x100 form gets corners (0,0) to (199,99), so the outline stays on
        ' screen.
        Dim rect As System.Drawing.Rectangle = New Rectangle(0, 0, Me.Width - 1, Me.Height - 1)
        g.DrawRectangle(aPen, rect)
        aPen.Dispose()

    End Sub

    Public Function UpdateProgress(ByVal strSrc As String, ByVal strDest As String, ByVal stat As ProgressDlg.Status) As Boolean
        'set status
        m_lblSrcPath.Text = strSrc
        m_lblDestPath.Text = strDest
        m_lblStatusText.Text = GetStatusText(stat)
        ' Update makes pending repaints happen now instead of waiting for the message loop, so the
        ' new text shows between copy steps.
        If (Not m_parent Is Nothing) Then
            m_parent.Update()
        End If

        Me.Update()

        ' True tells the caller to continue; False means cancel was confirmed.
        Return Not m_bCancel
    End Function

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_btnCancel.Click
        Dim str As String = "Are you sure you want to cancel this action? Doing so now, will leave the destination in an undetermined state."
        Dim res As DialogResult = MFeedback.Output(str, True, "Cancel Action", MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button1, MessageBoxIcon.Exclamation)
        ' Choosing No leaves the flag unchanged. Choosing Yes does not stop the work here; the
        ' caller only sees the request at its next UpdateProgress call.
        If (res = DialogResult.Yes) Then
            m_bCancel = True
        End If
    End Sub
End Class
