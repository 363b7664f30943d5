Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("name"),  System.Runtime.InteropServices.Guid("88834EC1-A893-56EF-999C-FEF8775F965D"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface ExtnUnitOperationContainer

    ''' <summary>
    ''' DispId 0 with DefaultMember("name") makes name the default property. It can be both read and
    ''' written.
    ''' </summary>
    <DispId(0)> _
    Property name() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610743808)> _
    ReadOnly Property SimulationCase() As <MarshalAs(UnmanagedType.Interface)> SimulationCase

    ''' <summary>
    ''' Flowsheet is typed, so a chain such as Flowsheet.FluidPackage.Components resolves through
    ''' declared members.
    ''' </summary>
    <DispId(1610743809)> _
    ReadOnly Property Flowsheet() As <MarshalAs(UnmanagedType.Interface)> Flowsheet

    ''' <summary>
    ''' The wrapper comes back typed, and its Variable property then gives the underlying variable
    ''' as IDispatch.
    ''' </summary>
    <DispId(1610743810)> _
    Function FindVariable(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal name As String) As <MarshalAs(UnmanagedType.Interface)> InternalVariableWrapper

    <DispId(1610743811)> _
    Sub Trace(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal text As String, <[In]()> ByVal flag As Boolean)

    <DispId(1610743812)> _
    Sub WaitForTurn()

    <DispId(1610743813)> _
    Sub OpenView(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal name As String)

    <DispId(1610743814)> _
    Sub DeletePlot(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal name As String)

    ''' <summary>
    ''' plot is ByRef, so the created plot object is written back into the caller's variable as
    ''' IDispatch. The Boolean result travels as a VARIANT_BOOL, as do the Boolean arguments of
    ''' Trace.
    ''' </summary>
    <DispId(1610743815)> _
    Function BuildPlot2(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal name As String, <MarshalAs(UnmanagedType.IDispatch)> ByRef plot As Object, <[In]()> ByVal plotType As HPlotType_enum) As Boolean
End Interface
End Namespace
