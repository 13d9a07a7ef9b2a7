Imports System.Reflection

''' <summary>
''' Answers the modal dialogs that a test's call opens, so that none waits for a person: a message
''' box gets the reply that answer picks from its text, any other modal form is handed to other.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Private WithEvents m_timer As New Timer
    Private m_answer As Func(Of String, DialogResult)
    Private m_other As Action(Of Form)
    Private m_seen As New List(Of Form)

    Public Sub New(ByVal answer As Func(Of String, DialogResult), Optional ByVal other As Action(Of Form) = Nothing)
        m_answer = answer
        m_other = other
        m_timer.Interval = 50
        m_timer.Start()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_timer.Tick
        Dim forms As New List(Of Form)
        For Each f As Form In Application.OpenForms
            If f.Modal AndAlso f.Visible AndAlso Not m_seen.Contains(f) Then forms.Add(f)
        Next
        For Each f As Form In forms
            m_seen.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Dim strText As String = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                Messages.Add(strText)
                f.DialogResult = m_answer(strText)
            Else
                ' Run outside the tick, so that a dialog this opens is answered too.
                Dim target As Form = f
                f.BeginInvoke(New MethodInvoker(Sub() m_other(target)))
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
    End Sub
End Class

''' <summary>
''' A document store for PKMCDO in a new temporary folder, which PKMCDO_STORE names.
''' </summary>
Public Class TestStore
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Root)
        Environment.SetEnvironmentVariable("PKMCDO_STORE", Root)
    End Sub

    ''' <summary>
    ''' A folder such as "portal01.example/Marketing/Docs", with "name=value" property lines.
    ''' </summary>
    Public Sub Folder(ByVal strPath As String, ParamArray props() As String)
        Directory.CreateDirectory(Path.Combine(Root, strPath))
        If props.Length > 0 Then File.WriteAllLines(Path.Combine(Root, strPath, ".properties"), props)
    End Sub

    Public Sub Document(ByVal strPath As String, ByVal strContent As String, ParamArray props() As String)
        Dim strFile As String = Path.Combine(Root, strPath)
        File.WriteAllText(strFile, strContent)
        If props.Length > 0 Then File.WriteAllLines(Path.Combine(Path.GetDirectoryName(strFile), "." & Path.GetFileName(strFile) & ".properties"), props)
    End Sub

    Public Function Read(ByVal strPath As String) As String
        Return File.ReadAllText(Path.Combine(Root, strPath))
    End Function
End Class

Public Module Program
    ''' <summary>
    ''' The server list file, as MainForm names it.
    ''' </summary>
    Public ReadOnly DataFile As String = Application.UserAppDataPath + "\SPSData.bin"

    ''' <summary>
    ''' Forgets the saved settings and server list, as on a first start.
    ''' </summary>
    Public Sub FirstRun()
        If GetSetting("MainForm", "Settings", "InitTime", "") <> "" Then DeleteSetting("MainForm")
        File.Delete(DataFile)
    End Sub

    ''' <summary>
    ''' The texts of these tree nodes, in order.
    ''' </summary>
    Public Function Names(ByVal nodes As TreeNodeCollection) As String()
        Dim list As New List(Of String)
        For Each tn As TreeNode In nodes
            list.Add(tn.Text)
        Next
        Return list.ToArray()
    End Function

    ''' <summary>
    ''' The main window of a later start, with audio off and these servers saved.
    ''' </summary>
    Public Function Started(ParamArray servers() As CServerInfo) As MainForm
        FirstRun()
        SaveSetting("MainForm", "Settings", "InitTime", "False")
        SaveSetting("MainForm", "Settings", "Speech Enabled", "False")
        CFileIO.SaveArrayList(New ArrayList(servers), DataFile)
        Dim frm As New MainForm
        frm.Show()
        Return frm
    End Function
End Module
