Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' The Guid with TypeIdentifier lets the runtime treat this declaration as equivalent to any other
''' type that carries the same Guid.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("1B263588-36B0-5D5A-8FB6-E9F9B6356B44"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Application

    <DispId(1610743808)> _
    ReadOnly Property ProgramBuild() As <MarshalAs(UnmanagedType.BStr)> String
End Interface
End Namespace
