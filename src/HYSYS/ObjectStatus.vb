Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("05EC217A-DDD4-5267-B947-C521CDC8E2B2"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface ObjectStatus

    ''' <summary>
    ''' level is a StatusLevel_enum passed by value, id a 32-bit integer and text a BStr. All three
    ''' are input-only, and nothing is returned.
    ''' </summary>
    <DispId(1610743808)> _
    Sub AddStatusCondition(<[In]()> ByVal level As StatusLevel_enum, <[In]()> ByVal id As Integer, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal text As String)
End Interface
End Namespace
