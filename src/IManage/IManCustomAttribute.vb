Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace IManage
    ''' <summary>
    ''' A custom attribute is a user data of arbitrary attribute type, which are combined to custom attribute records.
    ''' </summary>
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeIdentifier(), Guid("F6670B95-3E1D-4E7D-A1D5-B28929D79B32"), DefaultMember("Name")>
    Public Interface IManCustomAttribute
        Inherits IManObject

        ''' <summary>
        ''' Gets the name of the custom attribute.
        ''' </summary>
        <DispId(0)>
        ReadOnly Property Name() As <MarshalAs(UnmanagedType.BStr)> String

        ''' <summary>
        ''' Returns a custom attribute's children.
        ''' </summary>
        ''' <param name="SearchCriteria">Custom attribute values to search for.</param>
        ''' <param name="searchType">Defines how to interprete the search string. See possible values in the <see cref="imSearchAttributeType">imSearchAttribute Enumeration</see></param>
        ''' <param name="EnabledOrDisabled">Defines if only ENABLED, DISABLED or anytype of custom attributes should be found.</param>
        ''' <param name="SearchAtBegin">Set to TRUE to start the search at the beginning of the table.</param>
        ''' <returns>IManCustomAttributes collection of custom attributes.</returns>
        Function GetChildList(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal SearchCriteria As String, <[In]()> ByVal searchType As imSearchAttributeType, <[In]()> ByVal EnabledOrDisabled As imSearchEnabledDisabled, <[In]()> ByVal SearchAtBegin As Boolean) As <MarshalAs(UnmanagedType.Interface)> IManCustomAttributes
    End Interface
End Namespace
