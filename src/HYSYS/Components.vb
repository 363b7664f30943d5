Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' Item takes a zero-based index and returns the component; Names lists their names.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("Item"),  System.Runtime.InteropServices.Guid("B4F07AF9-2B0C-5A96-A3E4-F3D7A1073B14"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Components

    <DispId(1610743808)> _
    ReadOnly Property Count() As Integer

    <DispId(1610743809)> _
    ReadOnly Property Names() As <MarshalAs(UnmanagedType.Struct)> Object

    <DispId(0)> _
    Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal index As Object) As <MarshalAs(UnmanagedType.IDispatch)> Object
End Interface
End Namespace
