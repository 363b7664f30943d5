Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("50450C6D-899A-5D26-B585-E03356536187"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface ExtnDynUnitOpContainer

    ''' <summary>
    ''' Stream and fluid go as interface pointers to ProcessStream and Fluid, not as IDispatch. Flag
    ''' is a plain 32-bit integer.
    ''' </summary>
    <DispId(1610743808)> _
    Sub UpdateStreamFluidFromFluid(<[In](), MarshalAs(UnmanagedType.Interface)> ByVal stream As ProcessStream, <[In](), MarshalAs(UnmanagedType.Interface)> ByVal fluid As Fluid, <[In]()> ByVal flag As Integer)

    ''' <summary>
    ''' The whole stream set is one VARIANT argument, so a .NET array of streams arrives as a
    ''' SAFEARRAY.
    ''' </summary>
    <DispId(1610743809)> _
    Sub UpdateFluidsOfStreams(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal streams As Object)

    <DispId(1610743810)> _
    Sub GetStreamsPropertiesFromFluids(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal streams As Object)

    ''' <summary>
    ''' i and k are passed by value as 32-bit integers with a Double coefficient. A failing HRESULT
    ''' from these Subs is raised in .NET as an exception, since no return value carries it.
    ''' </summary>
    <DispId(1610743811)> _
    Sub UpdatePressureBalanceEquationCoef(<[In]()> ByVal i As Integer, <[In]()> ByVal k As Integer, <[In]()> ByVal value As Double)

    <DispId(1610743812)> _
    Sub UpdateFlowBalanceEquationCoef(<[In]()> ByVal i As Integer, <[In]()> ByVal k As Integer, <[In]()> ByVal value As Double)
End Interface
End Namespace
