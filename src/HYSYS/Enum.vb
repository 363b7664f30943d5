Option Strict On

Namespace HYSYS

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.HAxisType_enum")> _
Public Enum HAxisType_enum As Integer
    hatXAxis = 0
    hatYAxis = 1
End Enum

<System.Runtime.InteropServices.TypeIdentifier("dfc1c58b-ae9f-11cf-8eb2-0020af119b90", "HYSYS.HPlotType_enum")> _
Public Enum HPlotType_enum As Integer
    hptTwoDimensionalPlot = 0
    hptThreeDimensionalPlot = 1
    hptEquilateralTrianglePlot = 2
    ''' <summary>
    ''' The value 999 breaks the 0 to 2 run, so these values cannot be used as array indices.
    ''' </summary>
    hptNoPlotDefined = 999
End Enum

End Namespace
