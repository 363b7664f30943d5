Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("Item"),  System.Runtime.InteropServices.Guid("9BB22461-910F-5ACA-A1C9-E0A73ED21966"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface DataTables

    ''' <summary>
    ''' DispId 0 and the Default keyword make Item the default member, so a table can be reached as
    ''' tables(index).
    ''' </summary>
    <DispId(0)> _
    Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal index As Object) As <MarshalAs(UnmanagedType.Interface)> DataTable

    ''' <summary>
    ''' Omitting extra passes Nothing, which marshals as an empty VARIANT. The new table comes back
    ''' typed as DataTable.
    ''' </summary>
    <DispId(1610743808)> _
    Function Add(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal name As String, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal extra As Object = Nothing) As <MarshalAs(UnmanagedType.Interface)> DataTable
End Interface
End Namespace
