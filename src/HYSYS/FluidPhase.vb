' Declares the COM interface for one phase of a fluid, the type returned by Fluid's VapourPhase,
' LightLiquidPhase and HeavyLiquidPhase properties; name is its default member and shadows the
' inherited one.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("name"),  System.Runtime.InteropServices.Guid("662E0387-9D2D-408D-9155-3B6C66B3290F"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface FluidPhase
    Inherits _FluidPhase2

    <DispId(0)> _
    Shadows Property name() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610874891)> _
    ReadOnly Property MolarFlowValue() As Double

    <DispId(1610874893)> _
    ReadOnly Property MassFlowValue() As Double

    ''' <summary>
    ''' MolecularWeight returns the RealVariable object, while MolecularWeightValue returns a bare
    ''' Double.
    ''' </summary>
    <DispId(1610874908)> _
    ReadOnly Property MolecularWeight() As <MarshalAs(UnmanagedType.Interface)> RealVariable

    <DispId(1610874909)> _
    ReadOnly Property MolecularWeightValue() As Double

    <DispId(1610874946)> _
    ReadOnly Property MolarFractions() As <MarshalAs(UnmanagedType.Interface)> RealFlexVariable
End Interface
End Namespace
