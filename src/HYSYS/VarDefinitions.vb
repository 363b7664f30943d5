Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' Reached through DataTable.VarDefinitions.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("7DBE6675-2A17-5283-B6EC-F8F163022573"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface VarDefinitions

    ''' <summary>
    ''' A failing HRESULT here is raised in .NET as an exception rather than returned.
    ''' </summary>
    <DispId(1610743808)> _
    Sub RemoveAll()

    ''' <summary>
    ''' variable goes as IDispatch, and label and tag go as BStr. units and mode are optional
    ''' VARIANTs that default to Nothing and are sent as empty VARIANTs.
    ''' </summary>
    <DispId(1610743809)> _
    Sub Add(<[In](), MarshalAs(UnmanagedType.IDispatch)> ByVal variable As Object, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal label As String, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal tag As String, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal units As Object = Nothing, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal mode As Object = Nothing)
End Interface
End Namespace
