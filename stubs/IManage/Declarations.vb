' STAND-IN: the DMS client library's types that src/IManage does not declare, with only the
' members Form1 calls. The real library is COM and can't be had here; these are plain .NET
' interfaces and enums, implemented by the stand-in classes in Store.vb beside this file.

Namespace IManage

    Public Interface IManObject
    End Interface

    Public Interface IManSessions
        Inherits IEnumerable
        ReadOnly Property Count() As Integer
        Function ItemByIndex(ByVal Index As Integer) As IManSession
    End Interface

    Public Interface IManSession
        Inherits IManObject
        ReadOnly Property Connected() As Boolean
        ReadOnly Property ServerName() As String
        ReadOnly Property Databases() As IManDatabases
        Function SearchWorkspaces(ByVal DatabaseList As ManStrings, ByVal ProfileParameters As IManProfileSearchParameters, ByVal WorkspaceParameters As IManWorkspaceSearchParameters) As IManFolders
        Sub Logout()
    End Interface

    Public Interface IManDatabases
        Inherits IEnumerable
        Function ItemByName(ByVal Name As String) As IManDatabase
    End Interface

    Public Interface IManFolder
        Inherits IManObject
        ReadOnly Property ObjectID() As String
        ReadOnly Property ObjectType() As IManObjectType
        ReadOnly Property FolderID() As Integer
        Property Name() As String
        Property Description() As String
        Property EmailPrefix() As String
        ReadOnly Property Database() As IManDatabase
        ReadOnly Property Parent() As IManFolder
        ReadOnly Property Workspace() As IManWorkspace
        ReadOnly Property SubFolders() As IManFolders
        ReadOnly Property Security() As IManSecurity
        ReadOnly Property AdditionalProperties() As IManAdditionalProperties
        Function IsOperationAllowed(ByVal Operation As IManFolderOp) As Boolean
        Sub Update()
    End Interface

    Public Interface IManWorkspace
        Inherits IManFolder
        ReadOnly Property WorkspaceID() As Integer
        Property SubType() As String
        ReadOnly Property Tabs() As IManTabs
        Function GetAttributeValueByID(ByVal AttributeID As imProfileAttributeID) As Object
        Sub SetAttributeByID(ByVal AttributeID As imProfileAttributeID, ByVal Value As Object)
        Sub UpdateAll(ByVal XmlFile As String, ByRef Errors As Object)
        Sub Refresh()
    End Interface

    Public Interface IManTab
        Inherits IManFolder
    End Interface

    Public Interface IManFolders
        Inherits IEnumerable
        ReadOnly Property Count() As Integer
        Sub RemoveByObject(ByVal Folder As IManFolder)
    End Interface

    Public Interface IManTabs
        Inherits IEnumerable
        Function AddNewTab(ByVal Name As String, ByVal Description As String) As IManTab
    End Interface

    Public Interface IManDocumentFolders
        Inherits IManFolders
        Function AddNewDocumentFolder(ByVal Name As String, ByVal Description As String) As IManFolder
    End Interface

    Public Interface IManDocumentSearchFolders
        Inherits IManFolders
        Function AddNewDocumentSearchFolder(ByVal Name As String, ByVal Description As String, ByVal DatabaseList As ManStrings, ByVal ProfileParameters As IManProfileSearchParameters) As IManDocumentSearchFolder
    End Interface

    Public Interface IManSecurity
        Property Inherited() As Boolean
        Property DefaultVisibility() As imSecurityType
        ReadOnly Property UserACLs() As IManUserACLs
        ReadOnly Property GroupACLs() As IManGroupACLs
    End Interface

    Public Interface IManUserACLs
        Inherits IEnumerable
        Sub Add(ByVal UserName As String, ByVal Right As imAccessRight)
    End Interface

    Public Interface IManGroupACLs
        Inherits IEnumerable
        Sub Add(ByVal GroupName As String, ByVal Right As imAccessRight)
    End Interface

    Public Interface IManUserACL
        Inherits IManObject
        ReadOnly Property User() As IManUser
        ReadOnly Property Right() As imAccessRight
    End Interface

    Public Interface IManUser
        Inherits IManObject
        ReadOnly Property Name() As String
    End Interface

    Public Interface IManGroup
        Inherits IManObject
        ReadOnly Property Name() As String
    End Interface

    Public Interface IManUsers
        Inherits IEnumerable
    End Interface

    Public Interface IManGroups
        Inherits IEnumerable
    End Interface

    Public Interface IManCustomAttributes
        Inherits IEnumerable
    End Interface

    Public Interface IManAdditionalProperties
        Inherits IEnumerable
        Sub Add(ByVal Name As String, ByVal Value As String)
    End Interface

    Public Interface IManProfileSearchParameters
        Inherits IEnumerable
        Sub Add(ByVal AttributeID As imProfileAttributeID, ByVal Value As String)
    End Interface

    Public Interface IManWorkspaceSearchParameters
        Sub Add(ByVal AttributeID As imFolderAttributeID, ByVal Value As String)
    End Interface

    ''' <summary>A list of strings; its items are numbered from 1.</summary>
    Public Class ManStrings
        Inherits List(Of String)

        Public Function ItemByIndex(ByVal Index As Integer) As String
            Return Me(Index - 1)
        End Function
    End Class

    Public Enum imObjectType
        imTypeWorkspace
        imTypeTab
        imTypeDocumentFolder
        imTypeDocumentSearchFolder
    End Enum

    Public Enum imProfileAttributeID
        imProfileCustom1
        imProfileCustom2
        imProfileCustom3
        imProfileCustom4
        imProfileCustom5
        imProfileCustom6
        imProfileCustom7
        imProfileCustom8
        imProfileCustom9
        imProfileCustom10
        imProfileCustom11
        imProfileCustom12
        imProfileCustom29
        imProfileCustom30
        imProfileSubType
        imProfileContainerID
    End Enum

    Public Enum imFolderAttributeID
        imFolderSubtype
    End Enum

    Public Enum imDatabaseOperation
        imDatabaseCreateSystemWorkspace
        imDatabaseDeleteWorkspace
    End Enum

    Public Enum IManFolderOp
        imRemoveThisFolderOp
    End Enum

    Public Enum imSearchAttributeType
        imSearchID
    End Enum

    Public Enum imSearchEnabledDisabled
        imSearchEnabledOnly
    End Enum

    Public Enum imAccessRight
        imRightRead
        imRightReadWrite
        imRightAll
    End Enum

    Public Enum imSecurityType
        imPublic
        imView
        imPrivate
    End Enum

End Namespace
