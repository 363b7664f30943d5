Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Namespace HYSYS
<System.Runtime.InteropServices.ComImport(), _
  System.Runtime.InteropServices.Guid("14D3E556-2EC0-5B19-82D3-78D7BA0CC502"),  System.Runtime.InteropServices.TypeIdentifier()> _
Public Interface TwoDimensionalPlot

    ''' <summary>
    ''' TitleData and LegendVisible can both be read and written. The title travels as a BStr and
    ''' the flag as a VARIANT_BOOL.
    ''' </summary>
    <DispId(1610743808)> _
    Property TitleData() As <MarshalAs(UnmanagedType.BStr)> String

    <DispId(1610743809)> _
    Property LegendVisible() As Boolean

    ''' <summary>
    ''' Both axis methods take HAxisType_enum by value. The label is a BStr and the visibility flag
    ''' a VARIANT_BOOL.
    ''' </summary>
    <DispId(1610743810)> _
    Sub SetAxisLabelData(<[In]()> ByVal axis As HAxisType_enum, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal label As String)

    <DispId(1610743811)> _
    Sub SetAxisLabelVisible(<[In]()> ByVal axis As HAxisType_enum, <[In]()> ByVal visible As Boolean)

    ''' <summary>
    ''' The same integer index parameter appears on CreateXYDataSet and on each SetDataSet* method.
    ''' </summary>
    <DispId(1610743812)> _
    Sub CreateXYDataSet(<[In]()> ByVal index As Integer, <[In](), MarshalAs(UnmanagedType.BStr)> ByVal name As String)

    ''' <summary>
    ''' X and Y data each go as one VARIANT, so a Double() passed from .NET arrives as a SAFEARRAY.
    ''' </summary>
    <DispId(1610743813)> _
    Sub SetDataSetXData(<[In]()> ByVal index As Integer, <[In](), MarshalAs(UnmanagedType.Struct)> ByVal data As Object)

    <DispId(1610743814)> _
    Sub SetDataSetYData(<[In]()> ByVal index As Integer, <[In](), MarshalAs(UnmanagedType.Struct)> ByVal data As Object)

    ''' <summary>
    ''' colour is a VARIANT as well, not an integer.
    ''' </summary>
    <DispId(1610743815)> _
    Sub SetDataSetColour(<[In]()> ByVal index As Integer, <[In](), MarshalAs(UnmanagedType.Struct)> ByVal colour As Object)

    ''' <summary>
    ''' Takes no arguments. A failing HRESULT is raised as an exception.
    ''' </summary>
    <DispId(1610743816)> _
    Sub DestroyAllDataSets()
End Interface
End Namespace
