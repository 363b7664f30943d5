Option Strict On

Namespace HYSYS

''' <summary>
''' TypeIdentifier pairs this local enum with a type library scope and the name
''' HYSYS.HAxisType_enum. The runtime then treats it as the same type as any other embedded copy
''' carrying that pair, and the same holds for each enum below.
''' </summary>
<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.HAxisType_enum")> _
Public Enum HAxisType_enum As Integer
    hatXAxis = 0
    hatYAxis = 1
End Enum

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.HPlotType_enum")> _
Public Enum HPlotType_enum As Integer
    ''' <summary>
    ''' A newly declared variable of this type defaults to 0, which is hptTwoDimensionalPlot rather
    ''' than hptNoPlotDefined.
    ''' </summary>
    hptTwoDimensionalPlot = 0
    hptThreeDimensionalPlot = 1
    hptEquilateralTrianglePlot = 2
    ''' <summary>
    ''' The value 999 breaks the 0 to 2 run, so these values cannot be used as array indices.
    ''' </summary>
    hptNoPlotDefined = 999
End Enum

End Namespace

Namespace HYSYS

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.FlashStatus_enum")> _
Public Enum FlashStatus_enum As Integer
    ''' <summary>
    ''' Success is 0, so an unassigned FlashStatus_enum variable reads as fsFlashOK.
    ''' </summary>
    fsFlashOK = 0
    fsFlashFailed = 1
End Enum

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.PhaseType_enum")> _
Public Enum PhaseType_enum As Integer
    ptVapourPhase = 0
    ptLiquidPhase = 1
    ptLiquid2Phase = 2
End Enum

''' <summary>
''' HEmpty is the value of a variable that holds no value; the code also tests it as -32767.
''' </summary>
<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.EmptyValue_enum")> _
Public Enum EmptyValue_enum As Integer
    ''' <summary>
    ''' This enum has no zero member, so a default-initialized variable of this type holds 0, not
    ''' HEmpty.
    ''' </summary>
    HEmpty = -32767
End Enum

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.VariableStatus_enum")> _
Public Enum VariableStatus_enum As Integer
    vsSpecified = 0
    vsDefaultedValue = 1
    vsCalculated = 2
End Enum

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.DataTableAccessMode_enum")> _
Public Enum DataTableAccessMode_enum As Integer
    dtam_Read = 0
    dtam_Write = 1
End Enum

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.CheckBox_enum")> _
Public Enum CheckBox_enum As Integer
    Unchecked = 0
    Checked = 1
End Enum

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.StatusLevel_enum")> _
Public Enum StatusLevel_enum As Integer
    ''' <summary>
    ''' Only 0 and 3 are named; any other Integer still converts to this enum without error, so a
    ''' Select Case over it needs Case Else.
    ''' </summary>
    slOK = 0
    slMissingRequiredInformation = 3
End Enum

End Namespace
