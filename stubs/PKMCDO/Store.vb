' Stand-in for SharePoint Portal Server: the document store behind the PKMCDO objects of this
' library. The folder named by the PKMCDO_STORE environment variable holds one sub-folder per
' server host; below it a workspace, a folder or a document is a folder or a file of the same
' name. Names that begin with "." hold what describes them: ".properties" in a folder holds the
' folder's properties, ".NAME.properties" a document's, and ".NAME.versions" its versions.
Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace PKMCDO

    Friend Module Store

        ''' <summary>
        ''' The local path of a URL: the store folder, then the host, then the URL's path. A host
        ''' with no folder is a server that can't be reached.
        ''' </summary>
        Public Function PathOf(ByVal strURL As String) As String
            Dim url As New Uri(strURL)
            Dim strPath As String = HostPath(url)
            For Each strSegment As String In url.AbsolutePath.Split("/"c)
                If strSegment.Length > 0 Then strPath = Path.Combine(strPath, Uri.UnescapeDataString(strSegment))
            Next
            Return strPath
        End Function

        Public Function HostPath(ByVal url As Uri) As String
            Dim strRoot As String = Environment.GetEnvironmentVariable("PKMCDO_STORE")
            If String.IsNullOrEmpty(strRoot) Then Throw New IOException("PKMCDO_STORE names no store folder")
            Dim strHost As String = Path.Combine(strRoot, url.Host)
            If Not Directory.Exists(strHost) Then Throw New IOException("Server " & url.Host & " cannot be reached")
            Return strHost
        End Function

        ''' <summary>
        ''' The last segment of a URL's path.
        ''' </summary>
        Public Function LastSegment(ByVal strURL As String) As String
            Dim str As String = strURL.TrimEnd("/"c)
            Return Uri.UnescapeDataString(str.Substring(str.LastIndexOf("/"c) + 1))
        End Function

        ''' <summary>
        ''' Lists the entries of a folder that are not hidden store files, in name order.
        ''' </summary>
        Public Function Entries(ByVal names As String()) As List(Of String)
            Dim list As New List(Of String)
            For Each strName As String In names
                strName = Path.GetFileName(strName)
                If Not strName.StartsWith(".") Then list.Add(strName)
            Next
            list.Sort(StringComparer.Ordinal)
            Return list
        End Function

        ''' <summary>
        ''' Reads "name=value" lines; a missing file is an empty set.
        ''' </summary>
        Public Function ReadProperties(ByVal strFile As String) As Dictionary(Of String, String)
            Dim props As New Dictionary(Of String, String)
            If File.Exists(strFile) Then
                For Each strLine As String In File.ReadAllLines(strFile, Encoding.UTF8)
                    Dim n As Integer = strLine.IndexOf("="c)
                    If n > 0 Then props(strLine.Substring(0, n)) = strLine.Substring(n + 1)
                Next
            End If
            Return props
        End Function

        Public Sub WriteProperties(ByVal strFile As String, ByVal props As Dictionary(Of String, String))
            Dim sb As New StringBuilder
            For Each kv As KeyValuePair(Of String, String) In props
                sb.Append(kv.Key).Append("="c).Append(kv.Value).Append(vbLf)
            Next
            File.WriteAllText(strFile, sb.ToString, New UTF8Encoding(False))
        End Sub

        ''' <summary>
        ''' A recordset of one row per name, each with its DAV:href under the base URL and its
        ''' DAV:displayname.
        ''' </summary>
        Public Function Rows(ByVal strBaseURL As String, ByVal names As List(Of String)) As _Recordset
            Dim list As New List(Of Dictionary(Of String, String))
            For Each strName As String In names
                Dim row As New Dictionary(Of String, String)
                row("DAV:href") = strBaseURL.TrimEnd("/"c) & "/" & strName
                row("DAV:displayname") = strName
                list.Add(row)
            Next
            Return New _Recordset(list)
        End Function

    End Module

End Namespace
