Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("Value"),  System.Runtime.InteropServices.Guid("AE2A9021-50CC-5A05-AB77-CBEA15E15BD2"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface RealVariable

    <DispId(0)> _
    Property Value() As Double

    ''' <summary>
    ''' SetValue pairs a Double with an optional unit VARIANT, while the Value setter takes only the
    ''' number.
    ''' </summary>
    <DispId(1610743808)> _
    Sub SetValue(<[In]()> ByVal val As Double, <[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal unit As Object = Nothing)


    ''' <summary>
    ''' State is typed as VariableStatus_enum, the same enum whose vsDefaultedValue UpdateWellMatrix
    ''' passes to SetModifyState.
    ''' </summary>
    <DispId(1610743810)> _
    ReadOnly Property State() As VariableStatus_enum
End Interface
End Namespace
