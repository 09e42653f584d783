Imports System.Runtime.InteropServices

Namespace IManage
    ''' <summary>
    ''' Returns database information like its name or the existing workspaces.
    ''' </summary>
    <ComImport(), Guid("1E458DD7-B14D-4539-B1B7-BD2AD0C5E51C"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeIdentifier()>
    Public Interface IManDatabase
        Inherits IManObject

        ''' <summary>
        ''' Gets the name of the Database the connection should point to
        ''' </summary>
        <DispId(1610743808)>
        ReadOnly Property Name() As <MarshalAs(UnmanagedType.BStr)> String

        ''' <summary>
        ''' Creates a new Workspace in the database.
        ''' </summary>
        Function CreateWorkspace() As <MarshalAs(UnmanagedType.Interface)> IManWorkspace

        ''' <summary>
        ''' Provides access to users of this database.
        ''' </summary>
        ''' <param name="SearchCriteria">Attribute search string. Only attributes of records matching the given search string are retrieved.</param>
        ''' <param name="searchType">Defines how to interprete the search string. See possible values in the <see cref="imSearchAttributeType">imSearchAttribute Enumeration</see></param>
        ''' <param name="SearchAtBegin">Set to TRUE to start the search at the beginning of the table.</param>
        ''' <returns>IManUsers collection of users matching the search criteria</returns>
        Function SearchUsers(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal SearchCriteria As String, <[In]()> ByVal searchType As imSearchAttributeType, <[In]()> ByVal SearchAtBegin As Boolean) As <MarshalAs(UnmanagedType.Interface)> IManUsers

        ''' <summary>
        ''' Provides access to groups in the database.
        ''' </summary>
        ''' <param name="SearchCriteria">Attribute search string. Only attributes of records matching the given search string are retrieved. </param>
        ''' <param name="searchType">Defines how to interprete the search string. See possible values in the <see cref="imSearchAttributeType">imSearchAttribute Enumeration</see></param>
        ''' <param name="SearchAtBegin">Set to TRUE to start the search at the beginning of the table.</param>
        ''' <returns>IManGroups collection of groups matching the search criteria</returns>
        Function SearchGroups(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal SearchCriteria As String, <[In]()> ByVal searchType As imSearchAttributeType, <[In]()> ByVal SearchAtBegin As Boolean) As <MarshalAs(UnmanagedType.Interface)> IManGroups

        ''' <summary>
        ''' Provides access to the database custom attributes.
        ''' </summary>
        ''' <param name="SearchCriteria">Attribute search string. Only attributes of records matching the given search string are retrieved.</param>
        ''' <param name="tableType">The custom attribute table to search.</param>
        ''' <param name="searchType">Defines how to interprete the search string. See possible values in the <see cref="imSearchAttributeType">imSearchAttribute Enumeration</see></param>
        ''' <param name="EnabledOrDisabled">Defines if only ENABLED, DISABLED or anytype of custom attributes should be found.</param>
        ''' <param name="SearchAtBegin">Set to TRUE to start the search at the beginning of the table.</param>
        ''' <returns>IManCustomAttributes collection of user profile custom attributes.</returns>
        Function SearchCustomAttributes(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal SearchCriteria As String, <[In]()> ByVal tableType As imProfileAttributeID, <[In]()> ByVal searchType As imSearchAttributeType, <[In]()> ByVal EnabledOrDisabled As imSearchEnabledDisabled, <[In]()> ByVal SearchAtBegin As Boolean) As <MarshalAs(UnmanagedType.Interface)> IManCustomAttributes

        ''' <summary>
        ''' Checks whether the client is authorized to do the task passed as the parameter.
        ''' </summary>
        ''' <param name="TheOperation">Operation to be checked.</param>
        Function IsOperationAllowed(<[In]()> ByVal TheOperation As imDatabaseOperation) As Boolean

        ''' <summary>
        ''' Permanently deletes an existing workspace.
        ''' </summary>
        ''' <param name="WorkspaceID">ID number of the workspace to be removed.</param>
        Sub DeleteWorkspace(<[In]()> ByVal WorkspaceID As Integer)
    End Interface
End Namespace
