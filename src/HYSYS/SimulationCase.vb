Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("E845D70C-09C1-52D2-8C86-E9B1825EE2DE"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface SimulationCase

    <DispId(1610743808)> _
    ReadOnly Property Application() As <MarshalAs(UnmanagedType.Interface)> Application

    ''' <summary>
    ''' Path is a read-only BStr.
    ''' </summary>
    <DispId(1610743809)> _
    ReadOnly Property Path() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610743810)> _
    ReadOnly Property Solver() As <MarshalAs(UnmanagedType.Interface)> Solver

    ''' <summary>
    ''' DataTables returns the typed collection, where DataTable objects are reached by Item or
    ''' created by Add.
    ''' </summary>
    <DispId(1610743811)> _
    ReadOnly Property DataTables() As <MarshalAs(UnmanagedType.Interface)> DataTables

    ''' <summary>
    ''' This returns the same Flowsheet interface type as the container's Flowsheet property.
    ''' </summary>
    <DispId(1610743812)> _
    ReadOnly Property Flowsheet() As <MarshalAs(UnmanagedType.Interface)> Flowsheet
End Interface
End Namespace
