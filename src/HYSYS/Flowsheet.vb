Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' Item finds an operation of this flowsheet by name.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("Item"),  System.Runtime.InteropServices.Guid("0055FE00-BA82-54CF-9F64-C4D7213D54BE"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Flowsheet

    <DispId(1610743808)> _
    ReadOnly Property Operations() As <MarshalAs(UnmanagedType.Interface)> Operations

    ''' <summary>
    ''' Flowsheets exposes only enumeration.
    ''' </summary>
    <DispId(1610743809)> _
    ReadOnly Property Flowsheets() As <MarshalAs(UnmanagedType.Interface)> Flowsheets

    ''' <summary>
    ''' GetHYSYSComponents reads Flowsheet.FluidPackage.Components from its container only when no
    ''' inlet and no outlet is connected.
    ''' </summary>
    <DispId(1610743810)> _
    ReadOnly Property FluidPackage() As <MarshalAs(UnmanagedType.Interface)> FluidPackage

    ''' <summary>
    ''' DispId 0 makes Item the default member, so flowsheet(index) works. The result is IDispatch
    ''' and is used late-bound through Object.
    ''' </summary>
    <DispId(0)> _
    Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal index As Object) As <MarshalAs(UnmanagedType.IDispatch)> Object
End Interface
End Namespace
