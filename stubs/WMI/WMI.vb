' Stand-in for WMI (System.Management), which Mono does not implement: it answers the
' Win32_Service query for the computer named in the scope's path from that computer's list of
' service display names, one a line, in the file of the computer's name in the folder that the
' WMI_SERVICES environment variable names. A computer with no list can't be reached.
Imports System.Collections.Generic
Imports System.IO

Namespace System.Management

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub
    End Class

    Public Class ManagementScope
        Private m_strPath As String
        Private m_strList As String

        ''' <summary>
        ''' A path such as \\SRV01\root\cimv2.
        ''' </summary>
        Public Sub New(ByVal strPath As String)
            m_strPath = strPath
        End Sub

        Public Sub Connect()
            Dim strComputer As String = m_strPath.TrimStart("\"c).Split("\"c)(0)
            Dim strFolder As String = Environment.GetEnvironmentVariable("WMI_SERVICES")
            If String.IsNullOrEmpty(strFolder) OrElse Not File.Exists(Path.Combine(strFolder, strComputer)) Then
                Throw New ManagementException("The RPC server " & strComputer & " is unavailable.")
            End If
            m_strList = Path.Combine(strFolder, strComputer)
        End Sub

        Friend ReadOnly Property ServiceList() As String
            Get
                Return m_strList
            End Get
        End Property
    End Class

    Public Class ObjectQuery
        Private m_strQuery As String

        Public Sub New(ByVal strQuery As String)
            m_strQuery = strQuery
        End Sub

        Public ReadOnly Property QueryString() As String
            Get
                Return m_strQuery
            End Get
        End Property
    End Class

    Public Class ManagementObjectSearcher
        Private m_scope As ManagementScope
        Private m_query As ObjectQuery

        Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
            m_scope = scope
            m_query = query
        End Sub

        ''' <summary>
        ''' One object a line of the computer's list, each with its DisplayName.
        ''' </summary>
        Public Function [Get]() As ManagementObjectCollection
            If Not m_query.QueryString.TrimEnd().EndsWith("FROM Win32_Service", StringComparison.OrdinalIgnoreCase) Then
                Throw New ManagementException("Invalid class")
            End If
            Dim list As New List(Of ManagementObject)
            For Each strLine As String In File.ReadAllLines(m_scope.ServiceList)
                If strLine.Trim().Length > 0 Then list.Add(New ManagementObject(strLine.Trim()))
            Next
            Return New ManagementObjectCollection(list)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private m_list As List(Of ManagementObject)

        Friend Sub New(ByVal list As List(Of ManagementObject))
            m_list = list
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObject
        Private m_strDisplayName As String

        Friend Sub New(ByVal strDisplayName As String)
            m_strDisplayName = strDisplayName
        End Sub

        Default Public ReadOnly Property Item(ByVal strName As String) As Object
            Get
                If strName = "DisplayName" Then Return m_strDisplayName
                Throw New ManagementException("Not found: " & strName)
            End Get
        End Property
    End Class

End Namespace
