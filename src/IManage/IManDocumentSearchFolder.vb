Imports System.Runtime.InteropServices

Namespace IManage
    ''' <summary>
    ''' A search folder displays the results of a database search. It gets defined by the database it should look into and the profile record search criterias.
    ''' </summary>
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeIdentifier(), Guid("32569E0D-EE65-4C13-84CA-77BB652DC180")>
    Public Interface IManDocumentSearchFolder
        Inherits IManFolder
        ''' <summary>
        ''' Gets the database this search folder searches in.
        ''' </summary>
        <DispId(1610743810)>
        ReadOnly Property Database() As <MarshalAs(UnmanagedType.Interface)> IManDatabase

        ''' <summary>
        ''' Allows to specify the search folder description
        ''' </summary>
        <DispId(1610743811)>
        Property Description() As <MarshalAs(UnmanagedType.BStr)> String
        ''' <summary>
        ''' Gets or sets the search folder name.
        ''' </summary>
        <DispId(1610743819)>
        Overloads Property Name() As <MarshalAs(UnmanagedType.BStr)> String

        ''' <summary>
        ''' Gets a collection of all databases the search folder searches in.
        ''' </summary>
        <DispId(1610809346)>
        ReadOnly Property DatabaseNames() As <MarshalAs(UnmanagedType.Interface)> ManStrings

        ''' <summary>
        ''' Gets the profile search criteria of all documents this search folder displays.
        ''' </summary>
        <DispId(1610809347)>
        ReadOnly Property ProfileSearchParameters() As <MarshalAs(UnmanagedType.Interface)> IManProfileSearchParameters
    End Interface
End Namespace
