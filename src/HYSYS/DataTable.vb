Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' DataTables.Item and DataTables.Add both return this interface.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
 System.Runtime.InteropServices.Guid("5E79214B-4B33-5044-AB18-81ACDAD1A551"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface DataTable

    ''' <summary>
    ''' VarDefinitions comes back as a typed interface rather than IDispatch, so calls on it are
    ''' early-bound.
    ''' </summary>
    <DispId(1610743808)> _
    ReadOnly Property VarDefinitions() As <MarshalAs(UnmanagedType.Interface)> VarDefinitions

    <DispId(1610743809)> _
    Sub StartTransfer()

    <DispId(1610743810)> _
    Sub EndTransfer()

    <DispId(1610743811)> _
    ReadOnly Property ReadTags() As <MarshalAs(UnmanagedType.Struct)> Object

    <DispId(1610743812)> _
    ReadOnly Property WriteTags() As <MarshalAs(UnmanagedType.Struct)> Object

    ''' <summary>
    ''' Tags and units travel as VARIANTs, so a .NET array passed here arrives as a SAFEARRAY inside
    ''' the VARIANT. The result comes back the same way.
    ''' </summary>
    <DispId(1610743813)> _
    Function GetValues(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal tags As Object, <[In](), MarshalAs(UnmanagedType.Struct)> ByVal units As Object) As <MarshalAs(UnmanagedType.Struct)> Object

    ''' <summary>
    ''' Values goes in as a third VARIANT, next to tags and units.
    ''' </summary>
    <DispId(1610743814)> _
    Sub SetValues(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal tags As Object, <[In](), MarshalAs(UnmanagedType.Struct)> ByVal values As Object, <[In](), MarshalAs(UnmanagedType.Struct)> ByVal units As Object)
End Interface
End Namespace
