Imports System.Runtime.InteropServices

Namespace IManage
    ''' <summary>
    ''' Any element of a ProfileSearchParameter collection. This represents one search condition.
    ''' </summary>
    <ComImport(), Guid("A7CEBB3D-A52F-47B8-8A35-1BC26EA70660"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeIdentifier()>
    Public Interface IManProfileSearchParameter
        Inherits IManObject

        ''' <summary>
        ''' Returns the DMS profile attribute-ID to which this search condition applies.
        ''' </summary>
        <DispId(1610743808)>
        ReadOnly Property Attribute() As imProfileAttributeID

        ''' <summary>
        ''' Returns or sets the profile value to search for.
        ''' </summary>
        <DispId(1610743809)>
        Property Value() As <MarshalAs(UnmanagedType.BStr)> String
    End Interface
End Namespace
