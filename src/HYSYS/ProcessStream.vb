Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("name"),  System.Runtime.InteropServices.Guid("2CFF5915-FBE4-57D5-A310-83878E4B8145"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface ProcessStream

    ''' <summary>
    ''' DispId 0 with DefaultMember("name") makes name the default property. It is writable, unlike
    ''' TaggedName.
    ''' </summary>
    <DispId(0)> _
    Property name() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610743808)> _
    Function DuplicateFluid() As <MarshalAs(UnmanagedType.Interface)> Fluid

    ''' <summary>
    ''' DuplicateFluid and GetFluid both return a typed Fluid interface pointer, not IDispatch.
    ''' </summary>
    <DispId(1610743809)> _
    Function GetFluid() As <MarshalAs(UnmanagedType.Interface)> Fluid

    ''' <summary>
    ''' GetHYSYSComponents reads FluidPackage.Components from the first connected outlet object, or
    ''' from the first inlet when no outlet is connected.
    ''' </summary>
    <DispId(1610743810)> _
    ReadOnly Property FluidPackage() As <MarshalAs(UnmanagedType.Interface)> FluidPackage

    <DispId(1610743811)> _
    ReadOnly Property CanModifyStream() As Boolean

    ''' <summary>
    ''' These return typed RealVariable interfaces. The *Value properties below return plain Doubles
    ''' and take no units argument.
    ''' </summary>
    <DispId(1610743812)> _
    ReadOnly Property Pressure() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610743813)> _
    ReadOnly Property Temperature() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610743814)> _
    ReadOnly Property MassFlow() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610743815)> _
    ReadOnly Property MolarFlow() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610743816)> _
    ReadOnly Property StdGasFlow() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610743817)> _
    ReadOnly Property PressureValue() As Double

    <DispId(1610743818)> _
    ReadOnly Property TemperatureValue() As Double

    <DispId(1610743819)> _
    ReadOnly Property MolarFlowValue() As Double

    ''' <summary>
    ''' MassFlowValue is the only *Value property here that can be written. Every other *Value
    ''' property is read-only.
    ''' </summary>
    <DispId(1610743820)> _
    Property MassFlowValue() As Double

    <DispId(1610743821)> _
    ReadOnly Property MolecularWeightValue() As Double

    <DispId(1610743822)> _
    ReadOnly Property VapourFractionValue() As Double

    <DispId(1610743823)> _
    ReadOnly Property LightLiquidFractionValue() As Double

    <DispId(1610743824)> _
    ReadOnly Property HeavyLiquidFractionValue() As Double

    ''' <summary>
    ''' This returns a RealFlexVariable, whose Values property carries the data as a single VARIANT.
    ''' </summary>
    <DispId(1610743825)> _
    ReadOnly Property ComponentMolarFraction() As <MarshalAs(UnmanagedType.Interface)> RealFlexVariable

    <DispId(1610743826)> _
    ReadOnly Property TaggedName() As <MarshalAs(UnmanagedType.BStr)> String

End Interface
End Namespace
