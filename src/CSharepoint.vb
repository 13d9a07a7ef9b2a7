' Discovers SharePoint Portal servers on a domain and copies folders and documents between portal
' locations. LocateSPServers lists computer accounts through LDAP and keeps those where
' ServiceExists finds a matching Windows service over WMI. GetPortals and GetNodes read workspaces
' and subfolders with the server, user and password stored on the instance, and wrap each
' subfolder in a CSPFolder. CopyTree walks a source folder recursively: CopyFolder creates each
' target folder, and CopyDocument with CheckinDoc writes each document and, for enhanced targets,
' its version history. The CallBack delegate must be set before any copy, and the shared counter
' limits how many documents are copied.
Imports System.DirectoryServices

Public Class CSharepoint
    ''' <summary>
    ''' Receives the source path, the destination path and a status code for each progress step; the
    ''' copy methods here ignore its Boolean result.
    ''' </summary>
    Public Delegate Function ProgressCallBack(ByVal strSrc As String, ByVal strDest As String, ByVal stat As ProgressDlg.Status) As Boolean
    Private m_strUser As String
    Private m_strPassword As String
    Private m_strServer As String
    Private CallBackMethod As ProgressCallBack
    ''' <summary>
    ''' Shared by every instance, so documents copied through any CSharepoint object count toward
    ''' one limit of 10, and nothing in this class resets it.
    ''' </summary>
    Private Shared m_nCount As Integer = 0
    ''' <summary>
    ''' Describes one portal folder or document location together with the credentials used to open
    ''' it, so copy methods can pass source and target around as a single object.
    ''' </summary>
    Public Class CSPFolder
        ''' <summary>
        ''' Standard is 0 and the others follow as 1 to 4; GetFolderType maps content classes onto
        ''' these values.
        ''' </summary>
        Public Enum FolderType As Integer
            Standard = 0
            Enhanced
            Category
            Management
            System
        End Enum
        Public Sub New(ByVal strName As String, ByVal strURL As String, ByVal strUser As String, ByVal strPassword As String, Optional ByVal bSubFolders As Boolean = False, Optional ByVal nFolderType As FolderType = FolderType.Standard, Optional ByVal bHidden As Boolean = False)
            m_strName = strName
            m_strURL = strURL
            m_strUser = strUser
            m_strPassword = strPassword
            m_bSubFolders = bSubFolders
            m_nFolderType = nFolderType
            m_bHidden = bHidden
        End Sub

        Public Property SubFolders() As Boolean
            Get
                Return m_bSubFolders
            End Get
            Set(ByVal Value As Boolean)
                m_bSubFolders = Value
            End Set
        End Property

        Public Property Type() As FolderType
            Get
                Return m_nFolderType
            End Get
            Set(ByVal Value As FolderType)
                m_nFolderType = Value
            End Set
        End Property

        ''' <summary>
        ''' Maps a PKMCDO content-class string to a FolderType; for example
        ''' "urn:content-classes:smartfolder" gives Enhanced, and an unknown or empty string falls
        ''' to Standard.
        ''' </summary>
        Public Shared ReadOnly Property GetFolderType(ByVal strSrc As String) As FolderType
            Get
                Select Case strSrc
                    Case "urn:content-classes:smartfolder"
                        Return FolderType.Enhanced
                    Case "urn:content-classes:rootcategoryfolder"
                        Return FolderType.Category
                    Case "urn:content-classes:managementfolder"
                        Return FolderType.Management
                    Case "urn:content-classes:systemfolder"
                        Return FolderType.System
                    Case Else
                        Return FolderType.Standard
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The setter is lossy: assigning False turns a Category, Management or System folder into
        ''' Standard, not only an Enhanced one.
        ''' </summary>
        Public Property EnhancedFolder() As Boolean
            Get
                Return m_nFolderType = FolderType.Enhanced
            End Get
            Set(ByVal Value As Boolean)
                If Value Then
                    m_nFolderType = FolderType.Enhanced
                Else
                    m_nFolderType = FolderType.Standard
                End If
            End Set
        End Property

        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property

        Public Property URL() As String
            Get
                Return m_strURL
            End Get
            Set(ByVal Value As String)
                m_strURL = Value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return m_strPassword
            End Get
            Set(ByVal Value As String)
                m_strPassword = Value
            End Set
        End Property

        Public Property User() As String
            Get
                Return m_strUser
            End Get
            Set(ByVal Value As String)
                m_strUser = Value
            End Set
        End Property

        Public Property Hidden() As Boolean
            Get
                Return m_bHidden
            End Get
            Set(ByVal Value As Boolean)
                m_bHidden = Value
            End Set
        End Property

        Private m_strName As String
        Private m_strURL As String
        Private m_strUser As String
        Private m_strPassword As String
        Private m_bSubFolders As Boolean
        Private m_nFolderType As FolderType
        Private m_bHidden As Boolean
    End Class

    Public Property CallBack() As ProgressCallBack
        Get
            Return CallBackMethod
        End Get
        Set(ByVal Value As ProgressCallBack)
            CallBackMethod = Value
        End Set
    End Property
    Public Property User() As String
        Get
            Return m_strUser
        End Get
        Set(ByVal Value As String)
            m_strUser = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return m_strPassword
        End Get
        Set(ByVal Value As String)
            m_strPassword = Value
        End Set
    End Property
    Public Property Server() As String
        Get
            Return m_strServer
        End Get
        Set(ByVal Value As String)
            m_strServer = Value
        End Set
    End Property
    ''' <summary>
    ''' Leaves server and credentials as Nothing, so they must be set through the properties before
    ''' GetPortals, GetNodes or CopyFolder open anything.
    ''' </summary>
    Public Sub New()
        m_strServer = Nothing
        m_strUser = Nothing
        m_strPassword = Nothing
    End Sub

    Public Sub New(ByVal strServer As String, ByVal strPortal As String, ByVal strUser As String, ByVal strPassword As String)
        m_strServer = strServer
        m_strUser = strUser
        m_strPassword = strPassword
    End Sub

    ''' <summary>
    ''' Returns the host names of domain computers that run a service whose display name is exactly
    ''' "Sharepoint Portal Server"; the list is empty when the search fails or nothing matches.
    ''' </summary>
    Public Shared Function LocateSPServers(ByVal strDomain As String) As ArrayList
        Dim arrServers As New ArrayList
        Dim directoryObject As DirectoryEntry
        Dim result As SearchResult
        Dim allResults As SearchResultCollection

        ' the servername are needed from this tree. 
        Dim ldapPath As String = "LDAP://" + strDomain
        directoryObject = New DirectoryEntry(ldapPath)
        Dim mySearcher As New DirectorySearcher(directoryObject)
        mySearcher.PropertiesToLoad.Add("name")
        ' Only property names are requested, because the code reads nothing from the result except
        ' the entry name.
        mySearcher.PropertyNamesOnly = True
        mySearcher.Filter = "(objectClass=computer)"

        Try
            ' If the search throws, the error is reported and allResults stays Nothing, so the
            ' check below skips the loop and an empty list is returned.
            allResults = mySearcher.FindAll
        Catch ex As Exception
            Dim strError As String = "Unable to search specified domain"
            MFeedback.Output(strError, True, "Auto Locate", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Error)
        End Try

        If Not allResults Is Nothing Then
            ' iterate over the results
            Dim strSearch As String = "Sharepoint Portal Server"
            For Each result In allResults
                ' get the directoryentry
                Dim resultEntry As DirectoryEntry = result.GetDirectoryEntry
                ' A computer entry name has the form "CN=HOST1", so dropping the first three
                ' characters leaves "HOST1".
                Dim strServer As String = resultEntry.Name.Substring(3)
                ' This runs one WMI query per computer, so the scan takes longer on large domains,
                ' and each unreachable host produces its own error message.
                If (ServiceExists(strServer, strSearch) = True) Then
                    arrServers.Add(strServer)
                End If
            Next
        End If
        Return arrServers

    End Function

    ''' <summary>
    ''' Connects to root\cimv2 on the named host and compares each service display name exactly,
    ''' case included, with strService.
    ''' </summary>
    Public Shared Function ServiceExists(ByRef strServer As String, ByVal strService As String) As Boolean
        Dim bRet As Boolean = False

        Try
            Dim npath As String = "\\" & strServer & "\root\cimv2"
            Dim scope As New Management.ManagementScope(npath)
            scope.Connect()
            Dim Query As New Management.ObjectQuery("SELECT * FROM Win32_Service")
            Dim Searcher As New Management.ManagementObjectSearcher(scope, Query)
            Dim queryCollection As Management.ManagementObjectCollection = Searcher.Get
            Dim m As Management.ManagementObject

            Dim strDispName As String
            For Each m In queryCollection
                strDispName = m("DisplayName").ToString
                ' bRet is overwritten on each pass and the loop exits on the first match, so it
                ' ends True only when some service matched and False otherwise.
                bRet = (strDispName = strService)
                If bRet Then
                    Exit For
                End If
            Next

        Catch ex As Exception
            ' Any failure, such as an unreachable host or a service with no DisplayName, is
            ' reported and leaves bRet False, because a match would already have ended the loop.
            Dim strError As String = "Server " & strServer & " returned error: " & ex.Message
            MFeedback.Output(strError, True, "Auto Locate", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Error)
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Opens the public workspaces of the stored server and returns each workspace catalog name;
    ''' any error ends the scan silently and returns the names gathered so far.
    ''' </summary>
    Public Function GetPortals() As ArrayList
        Dim kn As New PKMCDO.KnowledgeServerClass()
        Dim kw As New PKMCDO.KnowledgeWorkspaceClass()

        Dim arrRet As New ArrayList
        Try
            'This is to open the Knowledge Server
            kn.DataSource.Open(m_strServer & "/public/workspaces", , _
                PKMCDO.ConnectModeEnum.adModeUnknown, , , m_strUser, m_strPassword)
            'Loop through the workspaces to get the names
            If (Not kn.Workspaces Is Nothing) Then

                Dim rst As PKMCDO._Recordset = kn.Workspaces

                'Iterate Recordset
                Do Until rst.EOF = True
                    Dim strHREF As String = rst.Fields("DAV:href").Value.ToString

                    ' The same KnowledgeWorkspaceClass object is reopened on each href, so only
                    ' CatalogName is read before it moves to the next row.
                    kw.DataSource.Open(strHREF, , PKMCDO.ConnectModeEnum.adModeRead, , , m_strUser, m_strPassword)
                    arrRet.Add(kw.CatalogName)
                    rst.MoveNext()
                Loop
            End If

        Catch e As Exception
        End Try
        Return arrRet
    End Function

    ''' <summary>
    ''' Returns one CSPFolder for each direct subfolder of strURL, or of server/portal when no URL
    ''' is given. It returns an empty list when there are no subfolders and Nothing on any error, so
    ''' callers must handle both.
    ''' </summary>
    Public Function GetNodes(Optional ByVal strURL As String = Nothing, Optional ByVal strPortal As String = Nothing) As ArrayList
        Dim kf As PKMCDO.KnowledgeFolder = New PKMCDO.KnowledgeFolderClass()
        Dim arrRet As New ArrayList

        Dim strOpen As String
        If (strURL = Nothing) Then
            strOpen = m_strServer & "/" & strPortal
        Else
            strOpen = strURL
        End If

        Try
            kf.DataSource.Open(strOpen, , PKMCDO.ConnectModeEnum.adModeRead, , , m_strUser, m_strPassword)
            If (kf.HasSubs) Then
                Dim rt As PKMCDO._Recordset = kf.Subfolders
                Do Until rt.EOF = True
                    Dim strDispName As String = rt.Fields("DAV:displayname").Value.ToString
                    Dim strHREF As String = rt.Fields("DAV:href").Value.ToString

                    Dim kfSubFolder As New PKMCDO.KnowledgeFolderClass()
                    ' Each subfolder is opened separately, because its hidden flag, content class
                    ' and child flag come from the folder itself, not from the parent's subfolder
                    ' recordset.
                    kfSubFolder.DataSource.Open(strHREF, , PKMCDO.ConnectModeEnum.adModeRead, , , m_strUser, m_strPassword)

                    Dim bHidden As Boolean = kfSubFolder.IsHidden
                    Dim nFolderType As CSPFolder.FolderType = CSPFolder.GetFolderType(kfSubFolder.ContentClass)
                    Dim bSubFolders As Boolean = kfSubFolder.HasSubs
                    Dim spFolder As CSPFolder = New CSPFolder(strDispName, _
                        strHREF, m_strUser, m_strPassword, bSubFolders, nFolderType, bHidden)

                    arrRet.Add(spFolder)
                    rt.MoveNext()
                Loop
            End If

        Catch ex As Exception
            Return Nothing
        Finally
            kf = Nothing
        End Try
        Return arrRet
    End Function

    'Utilize to copy the properties between KnowledgeDocuments
    Protected Sub CopyMainDocProps(ByRef srcDoc As PKMCDO.KnowledgeDocument, ByRef destDoc As PKMCDO.KnowledgeDocument)

        ' Each assignment that fails is skipped and the next one still runs, so a destination that
        ' rejects one property still receives the rest.
        On Error Resume Next

        destDoc.Author = srcDoc.Author
        destDoc.BestBetCategories = srcDoc.BestBetCategories
        destDoc.BestBetKeywords = srcDoc.BestBetKeywords
        destDoc.Categories = srcDoc.Categories
        destDoc.ContentClass = srcDoc.ContentClass
        destDoc.Description = srcDoc.Description
        destDoc.IsHidden = srcDoc.IsHidden
        destDoc.IsReadOnly = srcDoc.IsReadOnly
        destDoc.Keywords = srcDoc.Keywords
        destDoc.NoAccess = srcDoc.NoAccess
        destDoc.PromptToAuthenticate = srcDoc.PromptToAuthenticate
        destDoc.Title = srcDoc.Title
        destDoc.Workflow = srcDoc.Workflow

        ' Restores normal error handling, so errors after this sub returns are raised again.
        On Error GoTo 0

    End Sub

    'Utilize to copy the Properties between KnowledgeDocuments
    Protected Sub CopyDocProps(ByRef srcDoc As PKMCDO.KnowledgeDocument, ByRef destDoc As PKMCDO.KnowledgeDocument)

        CopyMainDocProps(srcDoc, destDoc)

        For Each nField As PKMCDO.Field In srcDoc.Fields
            Try
                destDoc.Fields.Append(nField.Name, nField.Type, nField.DefinedSize, , nField.Value)
            Catch e As Exception
            End Try
        Next

        destDoc.Fields.Update()

    End Sub

    ''' <summary>
    ''' Writes one source document into kdDest at strDestDoc. When bCheckout is True it checks out
    ''' first and writes to the working copy, and for an enhanced destination it checks the result
    ''' in with the source comment, publishing it when the source state is "approved".
    ''' </summary>
    Protected Sub CheckinDoc( _
        ByRef kdSrc As PKMCDO.KnowledgeDocument, _
        ByRef kdDest As PKMCDO.KnowledgeDocument, _
        ByVal bCheckout As Boolean, _
        ByVal strDestDoc As String, _
        ByRef destSF As CSPFolder, _
        ByRef kvDest As PKMCDO.KnowledgeVersion)
        Dim strState As String
        ' The publishing state is read before the destination is touched; it is needed only for
        ' enhanced folders, where it decides the publish step below.
        If destSF.EnhancedFolder Then
            strState = kdSrc.Property("urn:schemas-microsoft-com:publishing:DocumentState").ToString
        End If

        kdDest.DataSource.Open(strDestDoc, , PKMCDO.ConnectModeEnum.adModeReadWrite, _
            , , destSF.User, destSF.Password)

        If (bCheckout) Then
            Dim strCheckedLoc As String = strDestDoc
            Dim rT As PKMCDO._Recordset = kvDest.Checkout(kdDest)
            Dim fldHREF As PKMCDO.Field
            fldHREF = rT.Fields("DAV:href")
            ' Checkout can return a different href for the working copy; the document is rebound
            ' there so the content and properties below go to that copy and not to the original
            ' path.
            If (fldHREF.Value.ToString <> strDestDoc) Then
                strCheckedLoc = fldHREF.Value.ToString
                kdDest.Rebind(strCheckedLoc, PKMCDO.ConnectModeEnum.adModeReadWrite)
            End If
        End If

        ' The content is copied before the properties, and Flush commits it before CopyDocProps
        ' and Save run.
        kdSrc.OpenStream().CopyTo(kdDest.OpenStream)
        kdDest.OpenStream().Flush() 'Flush commits the stream

        'Copy the fields from the source to the destination
        CopyDocProps(kdSrc, kdDest)

        kdDest.DataSource.Save()

        If (bCheckout) Then
            'Checkin the document
            kdDest.Rebind(strDestDoc, PKMCDO.ConnectModeEnum.adModeReadWrite)
        End If

        If destSF.EnhancedFolder Then
            Dim strCheckinComment As String

            Try
                ' If the source has no comment, the exception is ignored and the check-in proceeds
                ' with a Nothing comment.
                strCheckinComment = kdSrc.Property("urn:schemas-microsoft-com:publishing:Comment").ToString
            Catch ex As Exception
            End Try

            kvDest.Checkin(kdDest, , strCheckinComment)

            If (strState = "approved") Then
                kvDest.Publish(kdDest)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Copies one document into the folder at destSF.URL under the source display name, overwriting
    ''' any document already there. It returns True only if no exception occurs; an unset CallBack
    ''' or a failing check-in gives False.
    ''' </summary>
    Protected Function CopyDocument(ByRef srcSF As CSPFolder, ByRef destSF As CSPFolder) As Boolean
        Dim kdSrc As PKMCDO.KnowledgeDocument = New PKMCDO.KnowledgeDocumentClass
        Dim kdDest As PKMCDO.KnowledgeDocument = New PKMCDO.KnowledgeDocumentClass
        Dim kvSrc As PKMCDO.KnowledgeVersion = New PKMCDO.KnowledgeVersionClass
        Dim kvDest As PKMCDO.KnowledgeVersion = New PKMCDO.KnowledgeVersionClass
        Dim bRet As Boolean = False

        Try
            If (srcSF.EnhancedFolder) Then
                ' The status code depends on whether the source is enhanced, while the branch
                ' below that chooses between version replay and a single copy depends on the
                ' destination.
                CallBackMethod.Invoke(srcSF.URL, destSF.URL, ProgressDlg.Status.COPYING_SMART_DOC)
            Else
                CallBackMethod.Invoke(srcSF.URL, destSF.URL, ProgressDlg.Status.COPYING_DOC)
            End If

            'Open the knowledge document in the source workspace
            kdSrc.DataSource.Open(srcSF.URL, , PKMCDO.ConnectModeEnum.adModeRead, _
                , PKMCDO.RecordOpenOptionsEnum.adOpenSource, srcSF.User, srcSF.Password)

            'Create a new document and the destination folder copied to
            Dim strNewDocPath As String = destSF.URL + "/" + kdSrc.DisplayName
            Dim kdNew As PKMCDO.KnowledgeDocument = New PKMCDO.KnowledgeDocumentClass()

            'Create this document in the new location
            If (srcSF.EnhancedFolder) Then
                CallBackMethod.Invoke(srcSF.URL, strNewDocPath, ProgressDlg.Status.COPYING_SMART_DOC)
            Else
                CallBackMethod.Invoke(srcSF.URL, strNewDocPath, ProgressDlg.Status.COPYING_DOC)
            End If
            ' adCreateOverwrite creates an empty document at the new path, or replaces the one
            ' there, before CheckinDoc fills it in.
            kdNew.DataSource.SaveTo(strNewDocPath, , PKMCDO.ConnectModeEnum.adModeReadWrite, _
                PKMCDO.RecordCreateOptionsEnum.adCreateOverwrite, , _
                destSF.User, destSF.Password)

            If (destSF.EnhancedFolder) Then
                'Smart folders need to copy the entire version history
                Dim rHist As PKMCDO._Recordset = kvSrc.VersionHistory(kdSrc)
                Dim bNeedCheckOut As Boolean = False
                ' A source without version history is copied once, like a document from a standard
                ' folder.
                If (rHist.EOF = True) Then
                    CheckinDoc(kdSrc, kdNew, False, strNewDocPath, destSF, kvDest)
                Else
                    Do Until rHist.EOF = True
                        CallBackMethod.Invoke(srcSF.URL, strNewDocPath, ProgressDlg.Status.COPYING_DOC_VER)
                        Dim fldHREF As PKMCDO.Field
                        fldHREF = rHist.Fields("DAV:href")

                        If Not fldHREF Is Nothing Then
                            Dim strLoc As String = fldHREF.Value.ToString
                            Dim kdVer As PKMCDO.KnowledgeDocument = New PKMCDO.KnowledgeDocumentClass()
                            kdVer.DataSource.Open(strLoc, , PKMCDO.ConnectModeEnum.adModeReadWrite, , , _
                                srcSF.User, srcSF.Password)

                            ' The first version goes into the newly created document without a
                            ' checkout, and every later version is checked out first. With three
                            ' history rows, the calls run with bCheckout False, True, True.
                            CheckinDoc(kdVer, kdNew, bNeedCheckOut, strNewDocPath, destSF, kvDest)
                            bNeedCheckOut = True
                        End If

                        rHist.MoveNext()
                    Loop
                End If
            Else
                CheckinDoc(kdSrc, kdNew, False, strNewDocPath, destSF, kvDest)
            End If

            bRet = True

        Catch e As Exception

        End Try
        Return bRet

    End Function

    ''' <summary>
    ''' Creates a folder at strPath with the source's folder properties and copies only the six
    ''' security descriptor fields; the authors, readers, approvers and coordinators are copied only
    ''' for smart folders. The folder is saved with the User and Password stored on this CSharepoint
    ''' instance.
    ''' </summary>
    Protected Function CopyFolder(ByRef srcSF As PKMCDO.KnowledgeFolder, ByRef destSF As PKMCDO.KnowledgeFolder, ByVal strPath As String) As Boolean
        Dim bRet As Boolean = False

        Try
            'Create the new folder that the source is copied to
            Dim kfNew As New PKMCDO.KnowledgeFolderClass()

            'Create the destination before adding all the properties
            kfNew.ContentClass = srcSF.ContentClass
            kfNew.DefaultContentClass = srcSF.DefaultContentClass
            kfNew.IsHidden = srcSF.IsHidden
            kfNew.IsReadOnly = srcSF.IsReadOnly
            kfNew.PromptToAuthenticate = srcSF.PromptToAuthenticate
            kfNew.ExpectedContentClass = srcSF.ExpectedContentClass
            kfNew.DefaultDocument = srcSF.DefaultDocument

            If (srcSF.ContentClass = "urn:content-classes:smartfolder") Then
                kfNew.PublishingModel = srcSF.PublishingModel
                kfNew.Authors = srcSF.Authors
                kfNew.Readers = srcSF.Readers
                kfNew.Approvers = srcSF.Approvers
                kfNew.Coordinators = srcSF.Coordinators
            End If
            kfNew.RolesAreInherited = srcSF.RolesAreInherited

            Dim nField As PKMCDO.Field
            For Each nField In srcSF.Fields
                Select Case nField.Name
                    ' Fields not in this list are skipped, so the new folder gets no other custom
                    ' fields of the source.
                    Case _
                    "publishing:security:TahoeUserDACL", _
                    "publishing:security:TahoePubDACL", _
                    "publishing:security:TahoeDACL", _
                    "publishing:security:ExchangeUserDACL", _
                    "publishing:security:ExchangePubDACL", _
                    "http://schemas.microsoft.com/exchange/ntsecuritydescriptor"
                        kfNew.Fields.Append(nField.Name, nField.Type, nField.DefinedSize, , nField.Value)
                End Select
            Next
            kfNew.Fields.Update()

            ' adCreateCollection makes the target a folder; an existing folder or any other error
            ' is swallowed and gives False.
            kfNew.DataSource.SaveTo(strPath, Nothing, PKMCDO.ConnectModeEnum.adModeReadWrite, _
                PKMCDO.RecordCreateOptionsEnum.adCreateCollection, PKMCDO.RecordOpenOptionsEnum.adOpenSource, _
                User, Password)
            bRet = True
        Catch e As Exception
        End Try

        Return bRet

    End Function

    ''' <summary>
    ''' Recursively copies srcSF into a new child of destSF named after the source folder: the
    ''' folder first, then its documents, then each subfolder with the new folder as the
    ''' destination. It returns False only when an exception is raised in this call; the results of
    ''' CopyFolder, CopyDocument and nested CopyTree calls are not checked.
    ''' </summary>
    Public Function CopyTree(ByRef srcSF As CSPFolder, ByRef destSF As CSPFolder) As Boolean
        Dim bRet As Boolean = False
        Dim kfSrc As PKMCDO.KnowledgeFolder = New PKMCDO.KnowledgeFolderClass()
        Dim kfDest As PKMCDO.KnowledgeFolder = New PKMCDO.KnowledgeFolderClass()
        Dim nAddOpt As PKMCDO.RecordCreateOptionsEnum = PKMCDO.RecordCreateOptionsEnum.adCreateNonCollection

        ' Once the shared count reaches 10, every later call returns True immediately without
        ' opening or copying anything.
        If (m_nCount >= 10) Then
            Return True
        End If

        Try
            'Open a connection to the source containing the data you want to copy. 
            CallBackMethod.Invoke(srcSF.URL, destSF.URL, ProgressDlg.Status.OPENING_SRC_AND_DEST)
            kfSrc.DataSource.Open(srcSF.URL, , PKMCDO.ConnectModeEnum.adModeRead, _
                , , srcSF.User, srcSF.Password)

            'Open a connection to the destination folder that specifies the server, virtual server, and 
            'the full path to the destination folder. 
            kfDest.DataSource.Open(destSF.URL, , PKMCDO.ConnectModeEnum.adModeReadWrite, nAddOpt, , destSF.User, destSF.Password)

            ' bSubFolders and nFolderType describe the source folder and are also passed to each
            ' document's CSPFolder, so the documents inherit the folder's type.
            Dim bSubFolders As Boolean = kfSrc.HasSubs

            Dim nFolderType As CSPFolder.FolderType = CSPFolder.GetFolderType(kfSrc.ContentClass)
            Dim cspDestFolder As CSPFolder = New CSPFolder(Nothing, _
                kfDest.Href + "/" + kfSrc.DisplayName, destSF.User, destSF.Password, bSubFolders, nFolderType)

            If (nFolderType = CSPFolder.FolderType.Enhanced) Then
                CallBackMethod.Invoke(srcSF.URL, destSF.URL, ProgressDlg.Status.COPYING_SMART_FOLDER)
            Else
                CallBackMethod.Invoke(srcSF.URL, destSF.URL, ProgressDlg.Status.COPYING_FOLDER)
            End If

            CopyFolder(kfSrc, kfDest, cspDestFolder.URL)

            'Enumerate the documents
            If (Not kfSrc.Items Is Nothing) Then

                Dim rt As PKMCDO._Recordset = kfSrc.Items
                Do Until rt.EOF = True
                    Dim fld As PKMCDO.Field = rt.Fields("DAV:href")
                    Dim cspDoc As CSPFolder = New CSPFolder(Nothing, _
                        fld.Value.ToString, srcSF.User, srcSF.Password, bSubFolders, nFolderType)

                    ' The count goes up for every document attempted, whether or not CopyDocument
                    ' succeeds.
                    CopyDocument(cspDoc, cspDestFolder)
                    m_nCount += 1
                    ' After ten documents a message is shown and True is returned. When this
                    ' happens inside a nested call, the parent continues with its next subfolder,
                    ' and that call returns at once through the check at the top.
                    If (m_nCount >= 10) Then
                        Dim strWarning As String = "The evaluation version has reached the limit of 10 documents"
                        MFeedback.Output(strWarning, True, "Evaluation Limit Reached", MessageBoxButtons.OK, MessageBoxDefaultButton.Button1, MessageBoxIcon.Information)
                        Return True
                    End If
                    rt.MoveNext()
                Loop

            End If

            'Recurse on the folders
            If (kfSrc.HasSubs) Then

                Dim rt As PKMCDO._Recordset = kfSrc.Subfolders
                Do Until rt.EOF = True
                    Dim fld As PKMCDO.Field = rt.Fields("DAV:href")
                    Dim cspSubFolder As CSPFolder = New CSPFolder(Nothing, _
                        fld.Value.ToString, srcSF.User, srcSF.Password)
                    ' Subfolders are copied into cspDestFolder, so the source hierarchy is rebuilt
                    ' below the new folder and not beside it.
                    CopyTree(cspSubFolder, cspDestFolder)
                    rt.MoveNext()
                Loop

            End If

            bRet = True

        Catch ex As Exception
        Finally
            ' The folder references are released on every path, including the early return at the
            ' limit.
            kfSrc = Nothing
            kfDest = Nothing
        End Try
        Return bRet
    End Function
End Class
