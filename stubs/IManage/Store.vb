' STAND-IN: a small working replacement for the document management server and its client
' library. The server is one XML file, the store (its path is handed to ManSession by LoginCmd);
' every change the program saves is written back to that file. The store's layout is described in
' README.md, and stubs/dms.xml is a sample.

Namespace IManage

    ''' <summary>The DMS: its sessions, and the objects they hold by ObjectID.</summary>
    Public Class ManDMS
        Implements IManDMS

        Friend ReadOnly SessionList As New ManList(Of ManSession)

        Public Function CreateWorkspaceSearchParameters() As IManWorkspaceSearchParameters Implements IManDMS.CreateWorkspaceSearchParameters
            Return New ManSearchParameters
        End Function

        Public Function CreateProfileSearchParameters() As IManProfileSearchParameters Implements IManDMS.CreateProfileSearchParameters
            Return New ManSearchParameters
        End Function

        Public ReadOnly Property Sessions() As IManSessions Implements IManDMS.Sessions
            Get
                Return SessionList
            End Get
        End Property

        ''' <summary>The workspace, tab or folder with this ObjectID in any session, or Nothing.</summary>
        Public Function GetObjectByID(ByVal ObjectID As String) As Object Implements IManDMS.GetObjectByID
            For Each session As ManSession In SessionList
                For Each db As ManDatabase In session.Databases
                    For Each element As XElement In db.Element.Descendants().Where(AddressOf ManFolder.IsFolder)
                        Dim folder As New ManFolder(db, element)
                        If folder.ObjectID = ObjectID Then Return folder
                    Next
                Next
            Next
            Return Nothing
        End Function

        Public Sub Close() Implements IManDMS.Close
            SessionList.Clear()
        End Sub
    End Class

    ''' <summary>The collections that are only read: enumerable, their items numbered from 1.</summary>
    Friend Class ManList(Of T)
        Inherits List(Of T)
        Implements IManSessions, IManDatabases, IManUsers, IManGroups, IManCustomAttributes

        Friend Sub New()
        End Sub

        Friend Sub New(ByVal items As IEnumerable(Of T))
            MyBase.New(items)
        End Sub

        Private ReadOnly Property ItemCount() As Integer Implements IManSessions.Count
            Get
                Return Count
            End Get
        End Property

        Public Function ItemByIndex(ByVal Index As Integer) As IManSession Implements IManSessions.ItemByIndex
            Return CObj(Me(Index - 1))
        End Function

        ''' <summary>The item of that name, or Nothing.</summary>
        Public Function ItemByName(ByVal Name As String) As IManDatabase Implements IManDatabases.ItemByName
            Return Find(Function(item) CObj(item).Name = Name)
        End Function
    End Class

    ''' <summary>A user's session on the server; it holds the store read from the file.</summary>
    Friend Class ManSession
        Implements IManSession

        Friend ReadOnly Store As XDocument
        Friend ReadOnly StorePath As String
        Friend ReadOnly UserName As String
        Private IsConnected As Boolean

        ''' <summary>Reads the store (throws when it can't); connected when the store knows the user.</summary>
        Friend Sub New(ByVal storePath As String, ByVal userName As String)
            Me.StorePath = storePath
            Me.UserName = userName
            Store = XDocument.Load(storePath)
            IsConnected = Store.Root.<database>.<user>.Any(Function(u) u.@name = userName)
        End Sub

        Public ReadOnly Property Connected() As Boolean Implements IManSession.Connected
            Get
                Return IsConnected
            End Get
        End Property

        Public ReadOnly Property ServerName() As String Implements IManSession.ServerName
            Get
                Return Store.Root.@server
            End Get
        End Property

        Public ReadOnly Property Databases() As IManDatabases Implements IManSession.Databases
            Get
                Return New ManList(Of ManDatabase)(From db In Store.Root.<database> Select New ManDatabase(Me, db))
            End Get
        End Property

        ''' <summary>The workspaces, in the databases named, that match every parameter given.</summary>
        Public Function SearchWorkspaces(ByVal DatabaseList As ManStrings, ByVal ProfileParameters As IManProfileSearchParameters, ByVal WorkspaceParameters As IManWorkspaceSearchParameters) As IManFolders Implements IManSession.SearchWorkspaces
            Dim conditions = CType(ProfileParameters, ManSearchParameters).Concat(CType(WorkspaceParameters, ManSearchParameters))
            Dim found As New List(Of ManFolder)
            For Each db As ManDatabase In Databases
                If DatabaseList.Contains(db.Name) Then
                    found.AddRange(From ws In db.Element.<workspace> Where conditions.All(Function(c) c.Matches(ws)) Select New ManFolder(db, ws))
                End If
            Next
            Return New ManFolders(Nothing, found)
        End Function

        ''' <summary>
        ''' Here Logout only clears Connected. The session stays in SessionList and its Save still
        ''' writes the store file, whereas the client library ends the session on the server.
        ''' </summary>
        Public Sub Logout() Implements IManSession.Logout
            IsConnected = False
        End Sub

        Friend Sub Save()
            Store.Save(StorePath)
        End Sub
    End Class

    Friend Class ManDatabase
        Implements IManDatabase

        Friend ReadOnly Session As ManSession
        Friend ReadOnly Element As XElement

        Friend Sub New(ByVal session As ManSession, ByVal element As XElement)
            Me.Session = session
            Me.Element = element
        End Sub

        Public ReadOnly Property Name() As String Implements IManDatabase.Name
            Get
                Return Element.@name
            End Get
        End Property

        ''' <summary>A new workspace, not yet on the server: its Update or UpdateAll saves it.</summary>
        Public Function CreateWorkspace() As IManWorkspace Implements IManDatabase.CreateWorkspace
            Return New ManFolder(Me, <workspace/>)
        End Function

        ''' <summary>
        ''' In this stub, searchType and SearchAtBegin change nothing, unlike the client library's
        ''' parameters of those names. Each user whose name begins with SearchCriteria is returned,
        ''' ignoring case, so an empty criterion returns them all.
        ''' </summary>
        Public Function SearchUsers(ByVal SearchCriteria As String, ByVal searchType As imSearchAttributeType, ByVal SearchAtBegin As Boolean) As IManUsers Implements IManDatabase.SearchUsers
            Return New ManList(Of ManUser)(From u In Element.<user> Where StartsWith(u, SearchCriteria) Select New ManUser(u.@name))
        End Function

        ''' <summary>
        ''' Groups come back as ManUser objects, which also implement IManGroup. As with
        ''' SearchUsers, searchType and SearchAtBegin are ignored here, and the match is always a
        ''' case-insensitive prefix of the name.
        ''' </summary>
        Public Function SearchGroups(ByVal SearchCriteria As String, ByVal searchType As imSearchAttributeType, ByVal SearchAtBegin As Boolean) As IManGroups Implements IManDatabase.SearchGroups
            Return New ManList(Of ManUser)(From g In Element.<group> Where StartsWith(g, SearchCriteria) Select New ManUser(g.@name))
        End Function

        ''' <summary>
        ''' searchType and SearchAtBegin are ignored here too. The field is picked by the enum
        ''' member's name, so imProfileCustom1 selects lookup elements whose field attribute is
        ''' imProfileCustom1. EnabledOrDisabled filters only when it is imSearchEnabledOnly.
        ''' </summary>
        Public Function SearchCustomAttributes(ByVal SearchCriteria As String, ByVal tableType As imProfileAttributeID, ByVal searchType As imSearchAttributeType, ByVal EnabledOrDisabled As imSearchEnabledDisabled, ByVal SearchAtBegin As Boolean) As IManCustomAttributes Implements IManDatabase.SearchCustomAttributes
            Return ManCustomAttribute.Search(Element.<lookup>.Where(Function(l) l.@field = tableType.ToString()), SearchCriteria, EnabledOrDisabled)
        End Function

        ''' <summary>True when the store lists the operation among the logged-in user's rights here.</summary>
        Public Function IsOperationAllowed(ByVal TheOperation As imDatabaseOperation) As Boolean Implements IManDatabase.IsOperationAllowed
            Dim user As XElement = Element.<user>.FirstOrDefault(Function(u) u.@name = Session.UserName)
            Return user IsNot Nothing AndAlso Split(user.@rights).Contains(TheOperation.ToString())
        End Function

        ''' <summary>Removes the workspace with all it holds; throws when there is none with that ID.</summary>
        Public Sub DeleteWorkspace(ByVal WorkspaceID As Integer) Implements IManDatabase.DeleteWorkspace
            Element.<workspace>.First(Function(w) w.@id = CStr(WorkspaceID)).Remove()
            Session.Save()
        End Sub

        ''' <summary>The next free folder ID in this database.</summary>
        Friend Function NewID() As Integer
            Return Element.Descendants().Where(AddressOf ManFolder.IsFolder).Select(Function(f) CInt(f.@id)).DefaultIfEmpty().Max() + 1
        End Function

        ''' <summary>True when the entry's name begins with the criterion, ignoring case.</summary>
        Friend Shared Function StartsWith(ByVal entry As XElement, ByVal criteria As String) As Boolean
            Return entry.@name.StartsWith(criteria, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

    ''' <summary>A workspace, tab, document folder or search folder: one element of the store.</summary>
    Friend Class ManFolder
        Implements IManWorkspace, IManTab, IManDocumentSearchFolder

        Private Shared ReadOnly Kinds As New Dictionary(Of String, imObjectType) From {
            {"workspace", imObjectType.imTypeWorkspace},
            {"tab", imObjectType.imTypeTab},
            {"folder", imObjectType.imTypeDocumentFolder},
            {"searchfolder", imObjectType.imTypeDocumentSearchFolder}}

        Friend ReadOnly Db As ManDatabase
        Friend ReadOnly Element As XElement

        Friend Sub New(ByVal db As ManDatabase, ByVal element As XElement)
            Me.Db = db
            Me.Element = element
        End Sub

        Friend Shared Function IsFolder(ByVal element As XElement) As Boolean
            Return Kinds.ContainsKey(element.Name.LocalName)
        End Function

        ''' <summary>The name a profile or folder attribute is stored under: SubType has one, whichever ID asks.</summary>
        Friend Shared Function StoreKey(ByVal AttributeID As [Enum]) As String
            Select Case AttributeID.ToString()
                Case "imProfileSubType", "imFolderSubtype"
                    Return "subtype"
                Case Else
                    Return AttributeID.ToString()
            End Select
        End Function

        Public ReadOnly Property ObjectID() As String Implements IManFolder.ObjectID
            Get
                Return Db.Name & ":" & Element.@id
            End Get
        End Property

        Public ReadOnly Property ObjectType() As IManObjectType Implements IManFolder.ObjectType
            Get
                Return New ManObjectType(Kinds(Element.Name.LocalName))
            End Get
        End Property

        Public ReadOnly Property FolderID() As Integer Implements IManFolder.FolderID, IManWorkspace.WorkspaceID
            Get
                Return CInt(Element.@id)
            End Get
        End Property

        Public Property Name() As String Implements IManFolder.Name, IManDocumentSearchFolder.Name
            Get
                Return Element.@name
            End Get
            Set(ByVal Value As String)
                Element.@name = Value
            End Set
        End Property

        Public Property Description() As String Implements IManFolder.Description, IManDocumentSearchFolder.Description
            Get
                Return Element.@description
            End Get
            Set(ByVal Value As String)
                Element.@description = Value
            End Set
        End Property

        Public Property EmailPrefix() As String Implements IManFolder.EmailPrefix
            Get
                Return Element.@emailprefix
            End Get
            Set(ByVal Value As String)
                Element.@emailprefix = Value
            End Set
        End Property

        Public Property SubType() As String Implements IManWorkspace.SubType
            Get
                Return Element.@subtype
            End Get
            Set(ByVal Value As String)
                Element.@subtype = Value
            End Set
        End Property

        Public ReadOnly Property Database() As IManDatabase Implements IManFolder.Database, IManDocumentSearchFolder.Database
            Get
                Return Db
            End Get
        End Property

        ''' <summary>The folder or tab above, or Nothing for a workspace.</summary>
        Public ReadOnly Property Parent() As IManFolder Implements IManFolder.Parent
            Get
                Return If(IsFolder(Element.Parent), New ManFolder(Db, Element.Parent), Nothing)
            End Get
        End Property

        Public ReadOnly Property Workspace() As IManWorkspace Implements IManFolder.Workspace
            Get
                Return New ManFolder(Db, Element.AncestorsAndSelf("workspace").First())
            End Get
        End Property

        ''' <summary>Tabs, document folders and search folders directly below.</summary>
        Public ReadOnly Property SubFolders() As IManFolders Implements IManFolder.SubFolders
            Get
                Return New ManFolders(Me, From e In Element.Elements() Where IsFolder(e) Select New ManFolder(Db, e))
            End Get
        End Property

        Public ReadOnly Property Tabs() As IManTabs Implements IManWorkspace.Tabs
            Get
                Return New ManFolders(Me, From e In Element.<tab> Select New ManFolder(Db, e))
            End Get
        End Property

        Public ReadOnly Property Security() As IManSecurity Implements IManFolder.Security
            Get
                Return New ManSecurity(Element)
            End Get
        End Property

        Public ReadOnly Property AdditionalProperties() As IManAdditionalProperties Implements IManFolder.AdditionalProperties
            Get
                Return New ManProperties(Element)
            End Get
        End Property

        Public ReadOnly Property DatabaseNames() As ManStrings Implements IManDocumentSearchFolder.DatabaseNames
            Get
                Dim names As New ManStrings
                names.AddRange(From db In Element.<database> Select db.@name)
                Return names
            End Get
        End Property

        Public ReadOnly Property ProfileSearchParameters() As IManProfileSearchParameters Implements IManDocumentSearchFolder.ProfileSearchParameters
            Get
                Dim parameters As New ManSearchParameters
                For Each p As XElement In Element.<param>
                    parameters.Add([Enum].Parse(GetType(imProfileAttributeID), p.@attribute), p.@value)
                Next
                Return parameters
            End Get
        End Property

        ''' <summary>
        ''' Removing a folder takes full rights, given to the logged-in user or to a group they are a
        ''' member of, in the folder's own ACLs or, where it inherits, in the nearest ones above it.
        ''' </summary>
        Public Function IsOperationAllowed(ByVal Operation As IManFolderOp) As Boolean Implements IManFolder.IsOperationAllowed
            ' In this stub the Operation argument is never read: whatever operation is asked for,
            ' the answer is the removal check below. The walk climbs while the element inherits
            ' and stops at the workspace, so the workspace's own ACLs are the last ones consulted.
            Dim holder As XElement = Element
            Do While holder.Name <> "workspace" AndAlso New ManSecurity(holder).Inherited
                holder = holder.Parent
            Loop
            Dim user As String = Db.Session.UserName
            Dim groups = From g In Db.Element.<group> Where g.<member>.Any(Function(m) m.@name = user) Select g.@name
            Return holder.<acl>.Any(Function(a) a.@right = imAccessRight.imRightAll.ToString() AndAlso (a.@user = user OrElse groups.Contains(a.@group)))
        End Function

        ''' <summary>The stored value, or "" where it is unset.</summary>
        Public Function GetAttributeValueByID(ByVal AttributeID As imProfileAttributeID) As Object Implements IManWorkspace.GetAttributeValueByID
            Return If(Element.Attribute(StoreKey(AttributeID))?.Value, "")
        End Function

        Public Sub SetAttributeByID(ByVal AttributeID As imProfileAttributeID, ByVal Value As Object) Implements IManWorkspace.SetAttributeByID
            Element.SetAttributeValue(StoreKey(AttributeID), Value)
        End Sub

        ''' <summary>Reads the XML file it is given (it throws when the file is missing), then saves.</summary>
        Public Sub UpdateAll(ByVal XmlFile As String, ByRef Errors As Object) Implements IManWorkspace.UpdateAll
            ' The file is only parsed, which fails when it is missing or malformed. Its content is
            ' then discarded and Errors is left as passed, where the client library applies the
            ' file to the workspace.
            XDocument.Load(XmlFile)
            Update()
        End Sub

        ''' <summary>Saves the store; a workspace made by CreateWorkspace is added to its database first.</summary>
        Public Sub Update() Implements IManFolder.Update
            If Element.Parent Is Nothing Then
                Element.@id = CStr(Db.NewID())
                Db.Element.Add(Element)
            End If
            Db.Session.Save()
        End Sub

        ''' <summary>Nothing to fetch: the store in memory is the server's current state.</summary>
        Public Sub Refresh() Implements IManWorkspace.Refresh
        End Sub
    End Class

    ''' <summary>A folder's tabs or subfolders, or the workspaces a search found (no owner).</summary>
    Friend Class ManFolders
        Inherits ManList(Of ManFolder)
        Implements IManFolders, IManTabs, IManDocumentFolders, IManDocumentSearchFolders

        Private ReadOnly Owner As ManFolder

        Friend Sub New(ByVal owner As ManFolder, ByVal folders As IEnumerable(Of ManFolder))
            MyBase.New(folders)
            Me.Owner = owner
        End Sub

        Private ReadOnly Property FolderCount() As Integer Implements IManFolders.Count
            Get
                Return Count
            End Get
        End Property

        Public Function AddNewTab(ByVal Name As String, ByVal Description As String) As IManTab Implements IManTabs.AddNewTab
            Return AddNew(<tab/>, Name, Description)
        End Function

        Public Function AddNewDocumentFolder(ByVal Name As String, ByVal Description As String) As IManFolder Implements IManDocumentFolders.AddNewDocumentFolder
            Return AddNew(<folder/>, Name, Description)
        End Function

        Public Function AddNewDocumentSearchFolder(ByVal Name As String, ByVal Description As String, ByVal DatabaseList As ManStrings, ByVal ProfileParameters As IManProfileSearchParameters) As IManDocumentSearchFolder Implements IManDocumentSearchFolders.AddNewDocumentSearchFolder
            Return AddNew(<searchfolder>
                              <%= From db In DatabaseList Select <database name=<%= db %>/> %>
                              <%= From p As ManSearchParameter In ProfileParameters Select <param attribute=<%= p.Attribute.ToString() %> value=<%= p.Value %>/> %>
                          </searchfolder>, Name, Description)
        End Function

        ''' <summary>Removes the folder from the owner's own subfolders; throws when it isn't one of them.</summary>
        Public Sub RemoveByObject(ByVal Folder As IManFolder) Implements IManFolders.RemoveByObject
            Owner.Element.Elements().First(Function(e) ManFolder.IsFolder(e) AndAlso e.@id = CStr(Folder.FolderID)).Remove()
            RemoveAll(Function(f) f.FolderID = Folder.FolderID)
            Owner.Db.Session.Save()
        End Sub

        Private Function AddNew(ByVal element As XElement, ByVal name As String, ByVal description As String) As ManFolder
            Dim folder As New ManFolder(Owner.Db, element)
            element.@id = CStr(Owner.Db.NewID())
            folder.Name = name
            folder.Description = description
            Owner.Element.Add(element)
            Add(folder)
            Owner.Db.Session.Save()
            Return folder
        End Function
    End Class

    Friend Class ManObjectType
        Implements IManObjectType

        Private ReadOnly Kind As imObjectType

        Friend Sub New(ByVal kind As imObjectType)
            Me.Kind = kind
        End Sub

        Public ReadOnly Property ObjectType() As imObjectType Implements IManObjectType.ObjectType
            Get
                Return Kind
            End Get
        End Property
    End Class

    ''' <summary>A folder's security, kept on its element: inherited flag, default visibility and ACL entries.</summary>
    Friend Class ManSecurity
        Implements IManSecurity

        Private ReadOnly Element As XElement

        Friend Sub New(ByVal element As XElement)
            Me.Element = element
        End Sub

        Public Property Inherited() As Boolean Implements IManSecurity.Inherited
            Get
                Return Element.@inherited <> "false"
            End Get
            Set(ByVal Value As Boolean)
                Element.@inherited = If(Value, "true", "false")
            End Set
        End Property

        Public Property DefaultVisibility() As imSecurityType Implements IManSecurity.DefaultVisibility
            Get
                Return [Enum].Parse(GetType(imSecurityType), If(Element.@visibility, imSecurityType.imPublic.ToString()))
            End Get
            Set(ByVal Value As imSecurityType)
                Element.@visibility = Value.ToString()
            End Set
        End Property

        Public ReadOnly Property UserACLs() As IManUserACLs Implements IManSecurity.UserACLs
            Get
                Return New ManACLs(Element, "user")
            End Get
        End Property

        Public ReadOnly Property GroupACLs() As IManGroupACLs Implements IManSecurity.GroupACLs
            Get
                Return New ManACLs(Element, "group")
            End Get
        End Property
    End Class

    ''' <summary>The user ACLs or the group ACLs of a folder, as kind says.</summary>
    Friend Class ManACLs
        Inherits ManList(Of ManACL)
        Implements IManUserACLs, IManGroupACLs

        Private ReadOnly Element As XElement
        Private ReadOnly Kind As String

        Friend Sub New(ByVal element As XElement, ByVal kind As String)
            MyBase.New(From acl In element.<acl> Where acl.Attribute(kind) IsNot Nothing Select New ManACL(acl, kind))
            Me.Element = element
            Me.Kind = kind
        End Sub

        Public Overloads Sub Add(ByVal Name As String, ByVal Right As imAccessRight) Implements IManUserACLs.Add, IManGroupACLs.Add
            Dim acl As New XElement("acl", New XAttribute(Kind, Name), New XAttribute("right", Right.ToString()))
            Element.Add(acl)
            Add(New ManACL(acl, Kind))
        End Sub
    End Class

    Friend Class ManACL
        Implements IManUserACL, IManGroupACL

        Private ReadOnly Element As XElement
        Private ReadOnly Kind As String

        Friend Sub New(ByVal element As XElement, ByVal kind As String)
            Me.Element = element
            Me.Kind = kind
        End Sub

        Public ReadOnly Property User() As IManUser Implements IManUserACL.User
            Get
                Return New ManUser(Element.Attribute(Kind).Value)
            End Get
        End Property

        Public Property Group() As IManGroup Implements IManGroupACL.Group
            Get
                Return New ManUser(Element.Attribute(Kind).Value)
            End Get
            Set(ByVal Value As IManGroup)
                Element.SetAttributeValue(Kind, Value.Name)
            End Set
        End Property

        Public Property Right() As imAccessRight Implements IManUserACL.Right, IManGroupACL.Right
            Get
                Return [Enum].Parse(GetType(imAccessRight), Element.@right)
            End Get
            Set(ByVal Value As imAccessRight)
                Element.@right = Value.ToString()
            End Set
        End Property
    End Class

    ''' <summary>A user or a group, known by name.</summary>
    Friend Class ManUser
        Implements IManUser, IManGroup

        Private ReadOnly UserName As String

        Friend Sub New(ByVal name As String)
            UserName = name
        End Sub

        Public ReadOnly Property Name() As String Implements IManUser.Name, IManGroup.Name
            Get
                Return UserName
            End Get
        End Property
    End Class

    ''' <summary>A lookup entry of a custom field; its children are the entries of the field below it.</summary>
    Friend Class ManCustomAttribute
        Implements IManCustomAttribute

        Private ReadOnly Element As XElement

        Friend Sub New(ByVal element As XElement)
            Me.Element = element
        End Sub

        Public ReadOnly Property Name() As String Implements IManCustomAttribute.Name
            Get
                Return Element.@name
            End Get
        End Property

        ''' <summary>
        ''' As in SearchCustomAttributes, searchType and SearchAtBegin are ignored in this stub. The
        ''' children searched are the lookup elements nested directly in this entry.
        ''' </summary>
        Public Function GetChildList(ByVal SearchCriteria As String, ByVal searchType As imSearchAttributeType, ByVal EnabledOrDisabled As imSearchEnabledDisabled, ByVal SearchAtBegin As Boolean) As IManCustomAttributes Implements IManCustomAttribute.GetChildList
            Return Search(Element.<lookup>, SearchCriteria, EnabledOrDisabled)
        End Function

        ''' <summary>The entries whose name begins with the criterion, ignoring case; enabled ones only where asked.</summary>
        Friend Shared Function Search(ByVal entries As IEnumerable(Of XElement), ByVal criteria As String, ByVal enabled As imSearchEnabledDisabled) As IManCustomAttributes
            Return New ManList(Of ManCustomAttribute)(From e In entries
                                                      Where ManDatabase.StartsWith(e, criteria) AndAlso Not (enabled = imSearchEnabledDisabled.imSearchEnabledOnly AndAlso e.@enabled = "false")
                                                      Select New ManCustomAttribute(e))
        End Function
    End Class

    Friend Class ManProperties
        Inherits ManList(Of ManProperty)
        Implements IManAdditionalProperties

        Private ReadOnly Element As XElement

        Friend Sub New(ByVal element As XElement)
            MyBase.New(From p In element.<property> Select New ManProperty(p))
            Me.Element = element
        End Sub

        Public Overloads Sub Add(ByVal Name As String, ByVal Value As String) Implements IManAdditionalProperties.Add
            Dim p As XElement = <property name=<%= Name %> value=<%= Value %>/>
            Element.Add(p)
            Add(New ManProperty(p))
        End Sub
    End Class

    Friend Class ManProperty
        Implements IManAdditionalProperty

        Private ReadOnly Element As XElement

        Friend Sub New(ByVal element As XElement)
            Me.Element = element
        End Sub

        Public Property Name() As String Implements IManAdditionalProperty.Name
            Get
                Return Element.@name
            End Get
            Set(ByVal Value As String)
                Element.@name = Value
            End Set
        End Property

        Public Property Value() As String Implements IManAdditionalProperty.Value
            Get
                Return Element.@value
            End Get
            Set(ByVal Value As String)
                Element.@value = Value
            End Set
        End Property
    End Class

    Friend Class ManSearchParameters
        Inherits List(Of ManSearchParameter)
        Implements IManProfileSearchParameters, IManWorkspaceSearchParameters

        Public Overloads Sub Add(ByVal AttributeID As imProfileAttributeID, ByVal Value As String) Implements IManProfileSearchParameters.Add
            Add(New ManSearchParameter(AttributeID, Value))
        End Sub

        Public Overloads Sub Add(ByVal AttributeID As imFolderAttributeID, ByVal Value As String) Implements IManWorkspaceSearchParameters.Add
            Add(New ManSearchParameter(AttributeID, Value))
        End Sub
    End Class

    Friend Class ManSearchParameter
        Implements IManProfileSearchParameter

        Private ReadOnly AttributeID As [Enum]
        Private SearchValue As String

        Friend Sub New(ByVal attributeID As [Enum], ByVal value As String)
            Me.AttributeID = attributeID
            SearchValue = value
        End Sub

        Public ReadOnly Property Attribute() As imProfileAttributeID Implements IManProfileSearchParameter.Attribute
            Get
                Return AttributeID
            End Get
        End Property

        Public Property Value() As String Implements IManProfileSearchParameter.Value
            Get
                Return SearchValue
            End Get
            Set(ByVal Value As String)
                SearchValue = Value
            End Set
        End Property

        ''' <summary>True when the workspace holds this value, ignoring case.</summary>
        Friend Function Matches(ByVal workspace As XElement) As Boolean
            Return String.Equals(workspace.Attribute(ManFolder.StoreKey(AttributeID))?.Value, SearchValue, StringComparison.OrdinalIgnoreCase)
        End Function
    End Class

End Namespace
