Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("1B3123A6-E4D6-59AA-89E7-FB2CC0062448"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface InternalVariableWrapper

    ''' <summary>
    ''' Tag comes back as a BStr and is converted to a .NET String on return.
    ''' </summary>
    <DispId(1610743808)> _
    ReadOnly Property Tag() As <MarshalAs(UnmanagedType.BStr)> String

    ''' <summary>
    ''' Variable is IDispatch, so its members are reached late-bound through Object.
    ''' </summary>
    <DispId(1610743809)> _
    ReadOnly Property Variable() As <MarshalAs(UnmanagedType.IDispatch)> Object

    ''' <summary>
    ''' The new value comes in three read-only forms: Double, BStr string and IDispatch object.
    ''' </summary>
    <DispId(1610743810)> _
    ReadOnly Property NewRealValue() As Double

    <DispId(1610743811)> _
    ReadOnly Property NewStringValue() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610743812)> _
    ReadOnly Property NewObjectValue() As <MarshalAs(UnmanagedType.IDispatch)> Object

    <DispId(1610743813)> _
    ReadOnly Property Index1() As Integer
End Interface
End Namespace
