' Stand-in for the PKMCDO knowledge objects of SharePoint Portal Server (server, workspaces,
' folders, documents and versions), working on the document store of Store.vb. Sign-in is not
' rebuilt: the user name and password are taken as given.
Imports System.Collections.Generic
Imports System.IO

Namespace PKMCDO

    ''' <summary>
    ''' What folders and documents share: a URL, properties and the DataSource that binds them to
    ''' the store.
    ''' </summary>
    Public MustInherit Class KnowledgeItem
        Protected m_props As New Dictionary(Of String, String)
        Private m_strURL As String
        Private m_strContentClass As String

        Protected Sub New(ByVal strContentClass As String)
            m_strContentClass = strContentClass
        End Sub

        Friend MustOverride Function PropertiesFile(ByVal strPath As String) As String
        Protected MustOverride Function Exists(ByVal strPath As String) As Boolean
        Protected MustOverride Sub Create(ByVal strPath As String, ByVal nOptions As RecordCreateOptionsEnum)

        Public ReadOnly Property DataSource() As KnowledgeItem
            Get
                Return Me
            End Get
        End Property

        Public Overridable Sub Open(ByVal Source As String, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown, Optional ByVal CreateOptions As RecordCreateOptionsEnum = RecordCreateOptionsEnum.adCreateNonCollection, Optional ByVal Options As RecordOpenOptionsEnum = RecordOpenOptionsEnum.adOpenRecordUnspecified, Optional ByVal UserName As String = "", Optional ByVal Password As String = "")
            Dim strPath As String = Store.PathOf(Source)
            ' CreateOptions and Options are ignored here, so a URL with nothing behind it always
            ' throws. ADO's Record.Open instead creates a new file or folder when CreateOptions
            ' asks for one, such as adCreateCollection or adCreateNonCollection.
            If Not Exists(strPath) Then Throw New FileNotFoundException("Nothing stands at " & Source)
            m_strURL = Source
            m_props = Store.ReadProperties(PropertiesFile(strPath))
        End Sub

        Public Sub SaveTo(ByVal Source As String, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown, Optional ByVal CreateOptions As RecordCreateOptionsEnum = RecordCreateOptionsEnum.adCreateNonCollection, Optional ByVal Options As RecordOpenOptionsEnum = RecordOpenOptionsEnum.adOpenRecordUnspecified, Optional ByVal UserName As String = "", Optional ByVal Password As String = "")
            Create(Store.PathOf(Source), CreateOptions)
            m_strURL = Source
            Save()
        End Sub

        Public Overridable Sub Save()
            SaveProperties()
        End Sub

        Friend Sub SaveProperties()
            Store.WriteProperties(PropertiesFile(LocalPath), m_props)
        End Sub

        Friend ReadOnly Property LocalPath() As String
            Get
                Return Store.PathOf(m_strURL)
            End Get
        End Property

        Public ReadOnly Property Href() As String
            Get
                Return m_strURL
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return Store.LastSegment(m_strURL)
            End Get
        End Property

        Public ReadOnly Property Fields() As Fields
            Get
                Return New Fields(m_props, Me)
            End Get
        End Property

        ''' <summary>
        ''' A property that was never set reads as an empty string.
        ''' </summary>
        Public Property [Property](ByVal strName As String) As String
            Get
                If m_props.ContainsKey(strName) Then Return m_props(strName)
                Return String.Empty
            End Get
            Set(ByVal Value As String)
                m_props(strName) = Value
            End Set
        End Property

        Protected Property Flag(ByVal strName As String) As Boolean
            Get
                Return String.Equals([Property](strName), "True", StringComparison.OrdinalIgnoreCase)
            End Get
            Set(ByVal Value As Boolean)
                m_props(strName) = Value.ToString
            End Set
        End Property

        Public Property ContentClass() As String
            Get
                If m_props.ContainsKey("ContentClass") Then Return m_props("ContentClass")
                Return m_strContentClass
            End Get
            Set(ByVal Value As String)
                m_props("ContentClass") = Value
            End Set
        End Property

        Public Property IsHidden() As Boolean
            Get
                Return Flag("IsHidden")
            End Get
            Set(ByVal Value As Boolean)
                Flag("IsHidden") = Value
            End Set
        End Property

        Public Property IsReadOnly() As Boolean
            Get
                Return Flag("IsReadOnly")
            End Get
            Set(ByVal Value As Boolean)
                Flag("IsReadOnly") = Value
            End Set
        End Property

        Public Property PromptToAuthenticate() As Boolean
            Get
                Return Flag("PromptToAuthenticate")
            End Get
            Set(ByVal Value As Boolean)
                Flag("PromptToAuthenticate") = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A folder of the store: a folder on disk, its properties in ".properties" inside it.
    ''' </summary>
    Public Class KnowledgeFolder
        Inherits KnowledgeItem

        Public Sub New()
            MyBase.New("urn:content-classes:folder")
        End Sub

        Friend Overrides Function PropertiesFile(ByVal strPath As String) As String
            Return Path.Combine(strPath, ".properties")
        End Function

        Protected Overrides Function Exists(ByVal strPath As String) As Boolean
            Return Directory.Exists(strPath)
        End Function

        ''' <summary>
        ''' Only adCreateCollection makes a folder; without it the resource is an empty
        ''' non-collection one, a file that nothing can be placed under.
        ''' </summary>
        Protected Overrides Sub Create(ByVal strPath As String, ByVal nOptions As RecordCreateOptionsEnum)
            If (nOptions And RecordCreateOptionsEnum.adCreateCollection) = 0 Then
                File.WriteAllBytes(strPath, New Byte() {})
            Else
                Directory.CreateDirectory(strPath)
            End If
        End Sub

        Public ReadOnly Property HasSubs() As Boolean
            Get
                Return Not Subfolders.EOF
            End Get
        End Property

        Public ReadOnly Property Subfolders() As _Recordset
            Get
                Return Store.Rows(Href, Store.Entries(Directory.GetDirectories(LocalPath)))
            End Get
        End Property

        Public ReadOnly Property Items() As _Recordset
            Get
                Return Store.Rows(Href, Store.Entries(Directory.GetFiles(LocalPath)))
            End Get
        End Property

        Public Property DefaultContentClass() As String
            Get
                Return [Property]("DefaultContentClass")
            End Get
            Set(ByVal Value As String)
                [Property]("DefaultContentClass") = Value
            End Set
        End Property

        Public Property ExpectedContentClass() As String
            Get
                Return [Property]("ExpectedContentClass")
            End Get
            Set(ByVal Value As String)
                [Property]("ExpectedContentClass") = Value
            End Set
        End Property

        Public Property DefaultDocument() As String
            Get
                Return [Property]("DefaultDocument")
            End Get
            Set(ByVal Value As String)
                [Property]("DefaultDocument") = Value
            End Set
        End Property

        Public Property PublishingModel() As String
            Get
                Return [Property]("PublishingModel")
            End Get
            Set(ByVal Value As String)
                [Property]("PublishingModel") = Value
            End Set
        End Property

        Public Property Authors() As String
            Get
                Return [Property]("Authors")
            End Get
            Set(ByVal Value As String)
                [Property]("Authors") = Value
            End Set
        End Property

        Public Property Readers() As String
            Get
                Return [Property]("Readers")
            End Get
            Set(ByVal Value As String)
                [Property]("Readers") = Value
            End Set
        End Property

        Public Property Approvers() As String
            Get
                Return [Property]("Approvers")
            End Get
            Set(ByVal Value As String)
                [Property]("Approvers") = Value
            End Set
        End Property

        Public Property Coordinators() As String
            Get
                Return [Property]("Coordinators")
            End Get
            Set(ByVal Value As String)
                [Property]("Coordinators") = Value
            End Set
        End Property

        Public Property RolesAreInherited() As Boolean
            Get
                Return Flag("RolesAreInherited")
            End Get
            Set(ByVal Value As Boolean)
                Flag("RolesAreInherited") = Value
            End Set
        End Property
    End Class

    Public Class KnowledgeFolderClass
        Inherits KnowledgeFolder
    End Class

    ''' <summary>
    ''' A workspace is a folder right under the server's host folder.
    ''' </summary>
    Public Class KnowledgeWorkspaceClass
        Inherits KnowledgeFolder

        Public ReadOnly Property CatalogName() As String
            Get
                Return DisplayName
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A document of the store: a file holding its content, its properties in ".NAME.properties"
    ''' beside it and its versions in the folder ".NAME.versions" beside it.
    ''' </summary>
    Public Class KnowledgeDocument
        Inherits KnowledgeItem

        Private m_stream As _Stream

        Public Sub New()
            MyBase.New("urn:content-classes:document")
        End Sub

        Friend Overrides Function PropertiesFile(ByVal strPath As String) As String
            Return Path.Combine(Path.GetDirectoryName(strPath), "." & Path.GetFileName(strPath) & ".properties")
        End Function

        Friend Shared Function VersionsFolder(ByVal strPath As String) As String
            Return Path.Combine(Path.GetDirectoryName(strPath), "." & Path.GetFileName(strPath) & ".versions")
        End Function

        Protected Overrides Function Exists(ByVal strPath As String) As Boolean
            Return File.Exists(strPath)
        End Function

        ''' <summary>
        ''' Only adCreateOverwrite replaces a document that is there; the replaced document's
        ''' versions go with it.
        ''' </summary>
        Protected Overrides Sub Create(ByVal strPath As String, ByVal nOptions As RecordCreateOptionsEnum)
            If File.Exists(strPath) AndAlso (nOptions And RecordCreateOptionsEnum.adCreateOverwrite) = 0 Then
                Throw New IOException("A document already stands at " & strPath)
            End If
            If Directory.Exists(VersionsFolder(strPath)) Then Directory.Delete(VersionsFolder(strPath), True)
            If m_stream Is Nothing Then m_stream = New _Stream(Me, New Byte() {})
        End Sub

        Public Overrides Sub Open(ByVal Source As String, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown, Optional ByVal CreateOptions As RecordCreateOptionsEnum = RecordCreateOptionsEnum.adCreateNonCollection, Optional ByVal Options As RecordOpenOptionsEnum = RecordOpenOptionsEnum.adOpenRecordUnspecified, Optional ByVal UserName As String = "", Optional ByVal Password As String = "")
            MyBase.Open(Source, ActiveConnection, Mode, CreateOptions, Options, UserName, Password)
            m_stream = Nothing
        End Sub

        Public Sub Rebind(ByVal Source As String, Optional ByVal Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown)
            Open(Source, , Mode)
        End Sub

        ''' <summary>
        ''' The content, read once; every call hands back the same stream.
        ''' </summary>
        Public Function OpenStream() As _Stream
            If m_stream Is Nothing Then m_stream = New _Stream(Me, File.ReadAllBytes(LocalPath))
            Return m_stream
        End Function

        Public Overrides Sub Save()
            MyBase.Save()
            If Not m_stream Is Nothing Then SaveContent()
        End Sub

        Friend Sub SaveContent()
            File.WriteAllBytes(LocalPath, m_stream.ToArray())
        End Sub

        Public Property Author() As String
            Get
                Return [Property]("Author")
            End Get
            Set(ByVal Value As String)
                [Property]("Author") = Value
            End Set
        End Property

        Public Property BestBetCategories() As String
            Get
                Return [Property]("BestBetCategories")
            End Get
            Set(ByVal Value As String)
                [Property]("BestBetCategories") = Value
            End Set
        End Property

        Public Property BestBetKeywords() As String
            Get
                Return [Property]("BestBetKeywords")
            End Get
            Set(ByVal Value As String)
                [Property]("BestBetKeywords") = Value
            End Set
        End Property

        Public Property Categories() As String
            Get
                Return [Property]("Categories")
            End Get
            Set(ByVal Value As String)
                [Property]("Categories") = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return [Property]("Description")
            End Get
            Set(ByVal Value As String)
                [Property]("Description") = Value
            End Set
        End Property

        Public Property Keywords() As String
            Get
                Return [Property]("Keywords")
            End Get
            Set(ByVal Value As String)
                [Property]("Keywords") = Value
            End Set
        End Property

        Public Property NoAccess() As Boolean
            Get
                Return Flag("NoAccess")
            End Get
            Set(ByVal Value As Boolean)
                Flag("NoAccess") = Value
            End Set
        End Property

        Public Property Title() As String
            Get
                Return [Property]("Title")
            End Get
            Set(ByVal Value As String)
                [Property]("Title") = Value
            End Set
        End Property

        Public Property Workflow() As String
            Get
                Return [Property]("Workflow")
            End Get
            Set(ByVal Value As String)
                [Property]("Workflow") = Value
            End Set
        End Property
    End Class

    Public Class KnowledgeDocumentClass
        Inherits KnowledgeDocument
    End Class

    ''' <summary>
    ''' Versions of a document: version N is the file N in the folder ".NAME.versions" beside the
    ''' document, its properties in ".N.properties" there.
    ''' </summary>
    Public Class KnowledgeVersion
        Private Const STATE_PROPERTY As String = "urn:schemas-microsoft-com:publishing:DocumentState"
        Private Const COMMENT_PROPERTY As String = "urn:schemas-microsoft-com:publishing:Comment"

        Private Shared Function Versions(ByVal Document As KnowledgeDocument) As List(Of String)
            Dim strFolder As String = KnowledgeDocument.VersionsFolder(Document.LocalPath)
            If Not Directory.Exists(strFolder) Then Return New List(Of String)
            Dim list As List(Of String) = Store.Entries(Directory.GetFiles(strFolder))
            list.Sort(Function(a, b) CInt(a).CompareTo(CInt(b)))
            Return list
        End Function

        ''' <summary>
        ''' One row a version, oldest first, each with the DAV:href of that version.
        ''' </summary>
        Public Function VersionHistory(ByVal Document As KnowledgeDocument) As _Recordset
            Dim strParent As String = Document.Href.Substring(0, Document.Href.TrimEnd("/"c).LastIndexOf("/"c))
            Return Store.Rows(strParent & "/." & Document.DisplayName & ".versions", Versions(Document))
        End Function

        ''' <summary>
        ''' The working copy to write is the document itself.
        ''' </summary>
        Public Function Checkout(ByVal Document As KnowledgeDocument) As _Recordset
            Document.Property(STATE_PROPERTY) = "checked out"
            Document.SaveProperties()
            Dim row As New Dictionary(Of String, String)
            row("DAV:href") = Document.Href
            Return New _Recordset(New List(Of Dictionary(Of String, String))(New Dictionary(Of String, String)() {row}))
        End Function

        ''' <summary>
        ''' Records the document's content and properties as its next version.
        ''' </summary>
        Public Sub Checkin(ByVal Document As KnowledgeDocument, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal Comment As String = "")
            Document.Property(STATE_PROPERTY) = "checked in"
            Document.Property(COMMENT_PROPERTY) = Comment
            Document.Save()
            Dim strFolder As String = KnowledgeDocument.VersionsFolder(Document.LocalPath)
            Directory.CreateDirectory(strFolder)
            Dim strVersion As String = (Versions(Document).Count + 1).ToString
            File.Copy(Document.LocalPath, Path.Combine(strFolder, strVersion))
            File.Copy(Document.PropertiesFile(Document.LocalPath), Path.Combine(strFolder, "." & strVersion & ".properties"))
        End Sub

        ''' <summary>
        ''' Approves the document and its latest version.
        ''' </summary>
        Public Sub Publish(ByVal Document As KnowledgeDocument)
            Document.Property(STATE_PROPERTY) = "approved"
            Document.SaveProperties()
            Dim list As List(Of String) = Versions(Document)
            If list.Count > 0 Then
                Dim strFile As String = Path.Combine(KnowledgeDocument.VersionsFolder(Document.LocalPath), "." & list(list.Count - 1) & ".properties")
                Dim props As Dictionary(Of String, String) = Store.ReadProperties(strFile)
                props(STATE_PROPERTY) = "approved"
                Store.WriteProperties(strFile, props)
            End If
        End Sub
    End Class

    Public Class KnowledgeVersionClass
        Inherits KnowledgeVersion
    End Class

    ''' <summary>
    ''' A server is a host folder of the store; its workspaces are the folders in it.
    ''' </summary>
    Public Class KnowledgeServerClass
        Private m_url As Uri

        Public ReadOnly Property DataSource() As KnowledgeServerClass
            Get
                Return Me
            End Get
        End Property

        Public Sub Open(ByVal Source As String, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal Mode As ConnectModeEnum = ConnectModeEnum.adModeUnknown, Optional ByVal CreateOptions As RecordCreateOptionsEnum = RecordCreateOptionsEnum.adCreateNonCollection, Optional ByVal Options As RecordOpenOptionsEnum = RecordOpenOptionsEnum.adOpenRecordUnspecified, Optional ByVal UserName As String = "", Optional ByVal Password As String = "")
            Dim url As New Uri(Source)
            Store.HostPath(url)
            m_url = url
        End Sub

        Public ReadOnly Property Workspaces() As _Recordset
            Get
                If m_url Is Nothing Then Return Nothing
                Return Store.Rows(m_url.GetLeftPart(UriPartial.Authority), Store.Entries(Directory.GetDirectories(Store.HostPath(m_url))))
            End Get
        End Property
    End Class

End Namespace
