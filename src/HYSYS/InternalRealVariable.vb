' Declares two COM interfaces: a single real variable whose default Value is a Double, and a real
' flex variable whose default Values is a VARIANT. Both shadow the value accessors of the base
' interfaces they inherit, and each offers a setter that takes an optional unit argument. Option
' Strict On applies to the whole file, covering both namespace blocks.
Option Strict On

Imports System.Runtime.InteropServices

Namespace HYSYS

<System.Runtime.InteropServices.ComImport(), _
     System.Runtime.InteropServices.GuidAttribute("63F789C0-3804-11D5-8036-0090271CEA01"), _
     System.Reflection.DefaultMember("Value"), _
     System.Runtime.InteropServices.TypeIdentifier()> _
     Public Interface InternalRealVariable
         Inherits HYSYS._InternalRealVariable

         <DispId(0)> _
         Shadows Property Value() As Double

         ''' <summary>
         ''' val is always a Double, and unit is an optional VARIANT sent as Nothing when omitted.
         ''' </summary>
         <DispId(1610874883)> _
         Shadows Sub SetValue(<[In]()> ByVal val As Double, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal unit As Object = Nothing)
End Interface
End Namespace

namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
    System.Runtime.InteropServices.GuidAttribute("63F789C1-3804-11D5-8036-0090271CEA01"), _
    System.Reflection.DefaultMember("Values"), _
    System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface InternalRealFlexVariable
    Inherits HYSYS._InternalRealFlexVariable3

    <DispId(1610809345)> _
    ReadOnly Property State() As <MarshalAs(UnmanagedType.Struct)> Object

    <DispId(0)> _
    Shadows Property Values() As <MarshalAs(UnmanagedType.Struct)> Object

    ''' <summary>
    ''' Values, the val argument and the result of GetValues are all VARIANTs, so callers receive
    ''' Object and must convert it explicitly, as this file's Option Strict On requires.
    ''' </summary>
    <DispId(1610874883)> _
    Shadows Sub SetValues(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal val As Object, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal unit As Object = Nothing)

    <DispId(1610874884)> _
    Function GetValues(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal unit As Object) As <MarshalAs(UnmanagedType.Struct)> Object

    <DispId(1610874886)> _
    Sub [Erase]()

    <DispId(1610940416)> _
    Sub SetModifyState(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal State As Object)

    <DispId(1610940417)> _
    Sub SetBounds(<[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound1 As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound2 As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound3 As Object = Nothing)

    <DispId(1611005952)> _
    ReadOnly Property Variables() As <MarshalAs(UnmanagedType.Struct)> Object
End Interface
end namespace
