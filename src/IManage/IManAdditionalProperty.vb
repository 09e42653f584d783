Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace IManage
    ''' <summary>
    ''' This is one particular property in the collection of the additional properties
    ''' </summary>
    <ComImport(), Guid("57182871-CE4A-4CA6-AA5D-593E9B6C8EA1"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeIdentifier(), DefaultMember("Name")>
    Public Interface IManAdditionalProperty
        Inherits IManObject

        ''' <summary>
        ''' Gets or sets the name of the additional property.
        ''' </summary>
        <DispId(0)>
        Property Name() As <MarshalAs(UnmanagedType.BStr)> String

        ''' <summary>
        ''' Gets or sets the value of the additional property.
        ''' </summary>
        <DispId(1)>
        Property Value() As <MarshalAs(UnmanagedType.BStr)> String
    End Interface
End Namespace
