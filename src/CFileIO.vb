Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class CFileIO

    ' generic file io functions
    Private Shared Function SaveType(ByVal strPathname As String, ByRef ob As Object) As Boolean
        Dim bRet As Boolean = False
        ' The stream is opened before the Try block, so errors such as a missing directory or a
        ' locked file reach the caller as exceptions instead of a False result.
        Dim fs As New FileStream(strPathname, FileMode.OpenOrCreate)

        Try
            Dim formatter As New BinaryFormatter()
            formatter.Serialize(fs, ob)
            ' bRet becomes True only after Serialize finishes, so any exception from the formatter
            ' leaves the function returning False.
            bRet = True
        Catch ex As Exception
            ' do nothing - just return false
        End Try
        ' The stream is closed after both success and a caught failure.
        fs.Close()

        Return bRet
    End Function

    Private Shared Function LoadType(ByVal strPathname As String) As Object
        Dim fs As FileStream
        Dim ob As Object = Nothing
        ' OpenOrCreate creates an empty file when none exists; deserializing that empty stream
        ' throws, so a missing file yields Nothing.
        fs = New FileStream(strPathname, FileMode.OpenOrCreate)
        Try
            Dim formatter As New BinaryFormatter()
            ob = formatter.Deserialize(fs)
        Catch ex As Exception
            ' Any deserialization failure, such as empty or unreadable contents, becomes Nothing
            ' instead of an exception.
            ob = Nothing
        End Try
        fs.Close()
        Return ob
    End Function

    Public Shared Function LoadHashTable(ByVal strPathname As String) As System.Collections.Hashtable
        ' A Nothing result passes through CType as Nothing, but a file holding some other
        ' serialized type makes CType throw InvalidCastException.
        Return CType(LoadType(strPathname), System.Collections.Hashtable)
    End Function

    Public Shared Function SaveHashTable(ByRef ht As System.Collections.Hashtable, ByVal strPathname As String) As Boolean
        Return SaveType(strPathname, ht)
    End Function

    Public Shared Function LoadArrayList(ByVal strPathname As String) As System.Collections.ArrayList
        Return CType(LoadType(strPathname), System.Collections.ArrayList)
    End Function

    Public Shared Function SaveArrayList(ByRef al As System.Collections.ArrayList, ByVal strPathname As String) As Boolean
        Return SaveType(strPathname, al)
    End Function
End Class
