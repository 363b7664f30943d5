Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' DefaultMember and DispId 0 together make name the member late-bound callers reach when none is
''' named.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("name"),  System.Runtime.InteropServices.Guid("BB8C8791-4E4F-11D6-B214-00D0B775BD53"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface FluidPackage
    Inherits _FluidPackage5

    ''' <summary>
    ''' Shadows hides the name inherited from _FluidPackage5, so calls through this interface bind
    ''' to this declaration.
    ''' </summary>
    <DispId(0)> _
    Shadows Property name() As <MarshalAs(UnmanagedType.BStr)> String

    ''' <summary>
    ''' name can be written through this interface, but UniqueID cannot.
    ''' </summary>
    <DispId(1610809347)> _
    ReadOnly Property UniqueID() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610874880)> _
    ReadOnly Property Components() As <MarshalAs(UnmanagedType.Interface)> Components
End Interface
End Namespace
