Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' Mode is 0 in steady state and 1 in dynamics.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("B9A6FA4F-5B97-5ECD-9A93-3B07730D7B61"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Solver

    ''' <summary>
    ''' Mode is a plain Integer, not an enum, so no named constant limits its range. Compare it
    ''' numerically.
    ''' </summary>
    <DispId(1610743808)> _
    ReadOnly Property Mode() As Integer

    ''' <summary>
    ''' Integrator is returned as a typed interface, not as IDispatch.
    ''' </summary>
    <DispId(1610743809)> _
    ReadOnly Property Integrator() As <MarshalAs(UnmanagedType.Interface)> Integrator
End Interface
End Namespace
