Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' Item takes a moniker such as ":Boolean.520" and returns an object whose Variable holds the value.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("8F523E4A-F73D-5C62-AB0F-1218EDA02EDD"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface BackDoor

    <DispId(1610743808)> _
    ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal moniker As String) As <MarshalAs(UnmanagedType.IDispatch)> Object

    <DispId(1610743809)> _
    Sub SendBackDoorMessage(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal message As String)
End Interface
End Namespace
