' Declares the COM interface for a flex variable that holds objects; its default Objects member is
' marshaled as a VARIANT, and SetBounds sets its bounds.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS

<Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.Guid("96A38B10-911F-11D1-B93D-00A0C90064F1"), System.Reflection.DefaultMember("Objects"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface InternalObjectFlexVariable
    Inherits _InternalObjectFlexVariable1

    <DispId(0)> _
    Shadows Property Objects() As <MarshalAs(UnmanagedType.Struct)> Object

    ''' <summary>
    ''' Each of the three bounds is an optional VARIANT, and any that are omitted are sent as
    ''' Nothing.
    ''' </summary>
    <DispId(1610940417)> _
    Sub SetBounds(<[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound1 As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound2 As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound3 As Object = Nothing)

End Interface

End Namespace
