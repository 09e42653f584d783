Imports System.Runtime.InteropServices

Namespace IManage
    ''' <summary>
    ''' Exposes an object's type; without an InterfaceType attribute, COM treats it as dual.
    ''' </summary>
    <ComImport(), TypeIdentifier(), Guid("34A9EDB0-ED43-47A9-B511-CB2A2833513F")>
    Public Interface IManObjectType
        ''' <summary>
        ''' Gets object type of the given instance.
        ''' </summary>
        <DispId(1610743808)>
        ReadOnly Property ObjectType() As imObjectType
    End Interface
End Namespace
