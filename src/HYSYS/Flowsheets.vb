Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
''' <summary>
''' The child flowsheets, read with For Each.
''' </summary>
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("2108492D-784C-5461-9479-E335B2B6D68A"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Flowsheets
    Inherits System.Collections.IEnumerable
End Interface
End Namespace
