' Stand-in for the ADO types that PKMCDO hands out (recordsets, fields, content streams), over
' the document store of Store.vb.
Imports System.Collections.Generic
Imports System.IO

Namespace PKMCDO

    Public Enum ConnectModeEnum
        adModeUnknown = 0
        adModeRead = 1
        adModeWrite = 2
        adModeReadWrite = 3
    End Enum

    Public Enum RecordCreateOptionsEnum
        adCreateNonCollection = 0
        adCreateCollection = &H2000
        adCreateOverwrite = &H4000000
    End Enum

    Public Enum RecordOpenOptionsEnum
        adOpenRecordUnspecified = -1
        adOpenSource = &H800000
    End Enum

    Public Enum DataTypeEnum
        adVarWChar = 202
    End Enum

    Public Enum FieldAttributeEnum
        adFldUpdatable = 4
    End Enum

    Public Class _Recordset
        Private m_rows As List(Of Dictionary(Of String, String))
        Private m_nRow As Integer = 0

        Friend Sub New(ByVal rows As List(Of Dictionary(Of String, String)))
            m_rows = rows
        End Sub

        Public ReadOnly Property EOF() As Boolean
            Get
                Return m_nRow >= m_rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            m_nRow += 1
        End Sub

        Public ReadOnly Property Fields() As Fields
            Get
                Return New Fields(m_rows(m_nRow), Nothing)
            End Get
        End Property
    End Class

    Public Class Field
        Private m_strName As String
        Private m_strValue As String

        Friend Sub New(ByVal strName As String, ByVal strValue As String)
            m_strName = strName
            m_strValue = strValue
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return m_strName
            End Get
        End Property

        Public ReadOnly Property Value() As Object
            Get
                Return m_strValue
            End Get
        End Property

        Public ReadOnly Property Type() As DataTypeEnum
            Get
                Return DataTypeEnum.adVarWChar
            End Get
        End Property

        Public ReadOnly Property DefinedSize() As Integer
            Get
                Return m_strValue.Length
            End Get
        End Property

        Public ReadOnly Property Attributes() As FieldAttributeEnum
            Get
                Return FieldAttributeEnum.adFldUpdatable
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The fields of a recordset row or of a folder or document; an item's fields are its
    ''' properties, written to the store by Update once the item is bound to a URL.
    ''' </summary>
    Public Class Fields
        Implements IEnumerable

        Private m_values As Dictionary(Of String, String)
        Private m_owner As KnowledgeItem

        Friend Sub New(ByVal values As Dictionary(Of String, String), ByVal owner As KnowledgeItem)
            m_values = values
            m_owner = owner
        End Sub

        ''' <summary>
        ''' Nothing when there is no field of that name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                If Not m_values.ContainsKey(strName) Then Return Nothing
                Return New Field(strName, m_values(strName))
            End Get
        End Property

        Public Sub Append(ByVal Name As String, ByVal Type As DataTypeEnum, Optional ByVal DefinedSize As Integer = 0, Optional ByVal Attrib As FieldAttributeEnum = FieldAttributeEnum.adFldUpdatable, Optional ByVal FieldValue As Object = Nothing)
            m_values(Name) = Convert.ToString(FieldValue)
        End Sub

        Public Sub Update()
            If Not m_owner Is Nothing AndAlso Not m_owner.Href Is Nothing Then m_owner.SaveProperties()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Field)
            For Each kv As KeyValuePair(Of String, String) In m_values
                list.Add(New Field(kv.Key, kv.Value))
            Next
            Return list.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A document's content. CopyTo writes the rest of this stream into the destination and ends
    ''' the destination there; Flush writes the content to the document in the store.
    ''' </summary>
    Public Class _Stream
        Inherits MemoryStream

        Private m_owner As KnowledgeDocument

        Friend Sub New(ByVal owner As KnowledgeDocument, ByVal content As Byte())
            m_owner = owner
            Write(content, 0, content.Length)
            Position = 0
        End Sub

        Public Overloads Sub CopyTo(ByVal destination As Stream)
            MyBase.CopyTo(destination)
            destination.SetLength(destination.Position)
        End Sub

        Public Overrides Sub Flush()
            m_owner.SaveContent()
        End Sub
    End Class

End Namespace
