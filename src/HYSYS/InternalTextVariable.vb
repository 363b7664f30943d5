' Declares the COM interface for a single text variable built on TextVariable, with its default
' Value property shadowed here so that it marshals as a BSTR string.
Option Strict On

Imports System.Runtime.InteropServices

Namespace HYSYS

<System.Runtime.InteropServices.ComImportAttribute(), _
    System.Reflection.DefaultMember("Value"), _
    System.Runtime.InteropServices.GuidAttribute("DFC1C582-AE9F-11CF-8EB2-0020AF119B90"), _
    System.Runtime.InteropServices.TypeIdentifier()> _
     Public Interface InternalTextVariable
         Inherits HYSYS.TextVariable

         <DispId(0)> _
         Shadows Property Value() As <MarshalAs(UnmanagedType.BStr)> String
     End Interface
End Namespace
