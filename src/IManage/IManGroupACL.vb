Imports System.Runtime.InteropServices

Namespace IManage
    ''' <summary>
    ''' An access control entry that associates a group with an access right.
    ''' </summary>
    <ComImport(), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeIdentifier(), Guid("14CE1CD3-C46C-43E7-9709-A38382265608")>
    Public Interface IManGroupACL
        Inherits IManObject

        ''' <summary>
        ''' Returns the group to which this access control entry applies to.
        ''' </summary>
        <DispId(1)>
        Property Group() As <MarshalAs(UnmanagedType.Interface)> IManGroup

        ''' <summary>
        ''' Returns the access right that is associated with the respective group.
        ''' </summary>
        <DispId(2)>
        Property Right() As imAccessRight
    End Interface
End Namespace
