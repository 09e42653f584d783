Imports System.Runtime.InteropServices

Namespace IManage

    ''' <summary>
    ''' Enables a user to establish a session with a DMS
    ''' </summary>
    <ComImport(), Guid("F94677CE-B268-4D65-8BC9-D8FDAB4AD714"), TypeIdentifier(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)>
    Public Interface IManDMS
        Inherits IManObject

        ''' <summary>
        ''' Initializes a WorkspaceSearchParameters object.
        ''' </summary>
        ''' <returns>IManWorkspaceSearchParameters</returns>
        Function CreateWorkspaceSearchParameters() As <MarshalAs(UnmanagedType.Interface)> IManWorkspaceSearchParameters

        ''' <summary>
        ''' Initializes the ProfileSearchParameters object.
        ''' </summary>
        ''' <returns>IManProfileSearchParameters</returns>
        Function CreateProfileSearchParameters() As <MarshalAs(UnmanagedType.Interface)> IManProfileSearchParameters

        ''' <summary>
        ''' Provides access to sessions.
        ''' </summary>
        <DispId(1610743815)>
        ReadOnly Property Sessions() As <MarshalAs(UnmanagedType.Interface)> IManSessions

        ''' <summary>
        ''' Retrieves the DMS Object by ID.
        ''' </summary>
        ''' <param name="ObjectID">The ObjectID.</param>
        ''' <returns>The object with the given ID.</returns>
        Function GetObjectByID(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal ObjectID As String) As <MarshalAs(UnmanagedType.IDispatch)> Object

        ''' <summary>
        ''' Terminates the connection to the DMS.
        ''' </summary>
        Sub Close()
    End Interface

End Namespace
