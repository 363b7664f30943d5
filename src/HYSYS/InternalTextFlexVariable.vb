' Declares the COM interface for a text flex variable whose default Values member is a VARIANT,
' plus SetBounds with three optional VARIANT bounds; the file has no Option statements, so the
' project-level settings apply.
Imports System.Runtime.InteropServices

Namespace HYSYS

<System.Runtime.InteropServices.ComImport(), _
 System.Runtime.InteropServices.GuidAttribute("2B420854-7105-11D1-B928-00A0C90064F1"), _
 System.Reflection.DefaultMember("Values"), System.Runtime.InteropServices.TypeIdentifier()> _
 Public Interface InternalTextFlexVariable
   Inherits HYSYS._InternalTextFlexVariable1

   <DispId(0)> _
   Shadows Property Values() As <MarshalAs(UnmanagedType.Struct)> Object

   <DispId(1610940417)> _
   Sub SetBounds(<[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound1 As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound2 As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Bound3 As Object = Nothing)
End Interface

End Namespace
