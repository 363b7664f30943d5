' Declares the COM interface for an integrator object, exposing its name as the default member, a
' settable IsRunning flag, the step size and the current time.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
 System.Reflection.DefaultMember("name"),  System.Runtime.InteropServices.Guid("632F0FC0-B92E-11D1-B215-080009B37DAC"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface Integrator
    Inherits _Integrator

    <DispId(0)> _
    Shadows Property name() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610874880)> _
    Property IsRunning() As Boolean

    <DispId(1610874891)> _
    ReadOnly Property StepSize() As Double

    ''' <summary>
    ''' Units is an optional VARIANT that is sent as Nothing when omitted, whereas the StepSize
    ''' property takes no units argument.
    ''' </summary>
    <DispId(1610874892)> _
    Function GetStepSize(<[In](), MarshalAs(UnmanagedType.Struct)> Optional ByVal Units As Object = Nothing) As Double

    <DispId(1610940435)> _
    Property CurrentTimeValue() As Double
End Interface
End Namespace
