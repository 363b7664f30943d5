Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("Values"),  System.Runtime.InteropServices.Guid("3AFED7AE-C803-59E1-88C4-755BDF045B72"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface RealFlexVariable

    ''' <summary>
    ''' Values is the default member, DispId 0, and is read and written as one VARIANT.
    ''' </summary>
    <DispId(0)> _
    Property Values() As <MarshalAs(UnmanagedType.Struct)> Object

    ''' <summary>
    ''' SetValues takes the values and an optional unit as VARIANTs. Omitting unit sends Nothing,
    ''' which marshals as an empty VARIANT.
    ''' </summary>
    <DispId(1610743808)> _
    Sub SetValues(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal val As Object, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal unit As Object = Nothing)
End Interface
End Namespace
