' Declares the COM interface for a fluid object, so managed code can read its name, phases,
' temperature, pressure and flow variables, and call flash, erase, phase-extraction and
' fluid-adding operations on it. ComImport with the Guid binds this declaration to the existing
' COM type with that identifier. TypeIdentifier lets it count as the same type as other embedded
' declarations that carry the same Guid. Phases come back as FluidPhase objects and per-component
' data as RealFlexVariable objects.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("name"),  System.Runtime.InteropServices.Guid("C306D38D-D150-48FD-A1CA-D2B3A0C97484"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Fluid
    Inherits _Fluid9

    ''' <summary>
    ''' DispId 0 together with DefaultMember("name") makes name the default property, and Shadows
    ''' hides the name inherited from _Fluid9.
    ''' </summary>
    <DispId(0)> _
    Shadows Property name() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610874881)> _
    ReadOnly Property VapourPhase() As <MarshalAs(UnmanagedType.Interface)> FluidPhase

    <DispId(1610874882)> _
    ReadOnly Property LightLiquidPhase() As <MarshalAs(UnmanagedType.Interface)> FluidPhase

    <DispId(1610874883)> _
    ReadOnly Property HeavyLiquidPhase() As <MarshalAs(UnmanagedType.Interface)> FluidPhase

    <DispId(1610874884)> _
    ReadOnly Property FlashStatus() As FlashStatus_enum

    ''' <summary>
    ''' Returns a RealVariable object, whereas members ending in Value, such as MolarEnthalpyValue
    ''' and MassFlowValue, read or write a plain Double.
    ''' </summary>
    <DispId(1610874891)> _
    ReadOnly Property Temperature() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610874894)> _
    ReadOnly Property Pressure() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610874898)> _
    Property MolarEnthalpyValue() As Double

    <DispId(1610874925)> _
    ReadOnly Property MolarFlow() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610874928)> _
    ReadOnly Property MassFlow() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610874929)> _
    Property MassFlowValue() As Double

    <DispId(1610874940)> _
    ReadOnly Property MolarFractions() As <MarshalAs(UnmanagedType.Interface)> RealFlexVariable

    <DispId(1610874952)> _
    ReadOnly Property MassFlows() As <MarshalAs(UnmanagedType.Interface)> RealFlexVariable

    ''' <summary>
    ''' Both arguments are optional VARIANTs, and an omitted one is sent as Nothing; the result has
    ''' the same FlashStatus_enum type as the FlashStatus property.
    ''' </summary>
    <DispId(1610874959)> _
    Function TPFlash(<[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Temperature As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Pressure As Object = Nothing) As FlashStatus_enum

    <DispId(1610874960)> _
    Function PHFlash(<[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Pressure As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Enthalpy As Object = Nothing) As FlashStatus_enum

    <DispId(1610874964)> _
    Sub [Erase]()

    <DispId(1610874968)> _
    Sub ExtractPhase(<[In]()> ByVal Phase As PhaseType_enum, <[In](), MarshalAs(UnmanagedType.Interface)> ByVal DestinationFluid As Fluid)

    <DispId(1610874970)> _
    Sub AddFluid(<[In](), MarshalAs(UnmanagedType.Interface)> ByVal FromFluid As Fluid)

    <DispId(1610874976)> _
    ReadOnly Property MassVapourFractionValue() As Double
End Interface
End Namespace
