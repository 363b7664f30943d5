Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("Item"),  System.Runtime.InteropServices.Guid("4987B6AB-E6BA-510F-893D-86FC612B5C0E"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Operations

    ''' <summary>
    ''' Names is a VARIANT, so the caller receives an Object and must convert it.
    ''' </summary>
    <DispId(1610743808)> _
    ReadOnly Property Names() As <MarshalAs(UnmanagedType.Struct)> Object

    ''' <summary>
    ''' DispId 0 makes Item the default, so operations(index) works. The result is IDispatch and
    ''' used late-bound.
    ''' </summary>
    <DispId(0)> _
    Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal index As Object) As <MarshalAs(UnmanagedType.IDispatch)> Object
End Interface
End Namespace
