' Process simulator stand-in: the case (path, solver, integrator, data tables, flowsheet with its
' operations), the plot and the object status, and the container it hands the extension.
Imports HYSYS

Namespace HostStandIn

Public Class HostApplication
    Implements Application
    Public ReadOnly Property ProgramBuild() As String Implements Application.ProgramBuild
        Get
            ' This stub returns a fixed build string, while the host's property reports the build
            ' of the program that is actually running.
            Return "7000"
        End Get
    End Property
End Class

Public Class HostIntegrator
    Implements Integrator
    Public Property name() As String = "Integrator" Implements Integrator.name
    Public Property IsRunning() As Boolean Implements Integrator.IsRunning
    Public Property StepSizeValue() As Double = 0.5
    Public Property CurrentTimeValue() As Double Implements Integrator.CurrentTimeValue

    Public ReadOnly Property StepSize() As Double Implements Integrator.StepSize
        Get
            Return StepSizeValue
        End Get
    End Property

    Public Function GetStepSize(Optional ByVal Units As Object = Nothing) As Double Implements Integrator.GetStepSize
        Return StepSizeValue
    End Function
End Class

Public Class HostSolver
    Implements Solver
    Public Property Mode() As Integer Implements Solver.Mode
    Public Property Integrator() As HostIntegrator = New HostIntegrator

    Private ReadOnly Property IntegratorOf() As Integrator Implements Solver.Integrator
        Get
            Return Integrator
        End Get
    End Property
End Class

'A definition binds a row of the table to the variable itself
Public Class HostVarDefinitions
    Implements VarDefinitions
    Public Rows As New List(Of Object())

    Public Sub RemoveAll() Implements VarDefinitions.RemoveAll
        Rows.Clear()
    End Sub

    Public Sub Add(ByVal variable As Object, ByVal label As String, ByVal tag As String, Optional ByVal units As Object = Nothing, Optional ByVal mode As Object = Nothing) Implements VarDefinitions.Add
        Rows.Add(New Object() {variable, label, tag, units, If(IsNumeric(mode), CInt(mode), 0)})
    End Sub
End Class

Public Class HostDataTable
    Implements DataTable
    Public Property name() As String
    Public Definitions As New HostVarDefinitions

    Public ReadOnly Property VarDefinitions() As VarDefinitions Implements DataTable.VarDefinitions
        Get
            Return Definitions
        End Get
    End Property

    Public Sub StartTransfer() Implements DataTable.StartTransfer
    End Sub

    Public Sub EndTransfer() Implements DataTable.EndTransfer
    End Sub

    Private Function TagsOf(ByVal enumMode As DataTableAccessMode_enum) As String()
        Return Definitions.Rows.FindAll(Function(r) CInt(r(4)) = enumMode).ConvertAll(Function(r) CStr(r(2))).ToArray()
    End Function

    Public ReadOnly Property ReadTags() As Object Implements DataTable.ReadTags
        Get
            Return TagsOf(DataTableAccessMode_enum.dtam_Read)
        End Get
    End Property

    Public ReadOnly Property WriteTags() As Object Implements DataTable.WriteTags
        Get
            Return TagsOf(DataTableAccessMode_enum.dtam_Write)
        End Get
    End Property

    Private Function Row(ByVal strTag As String) As Object()
        Dim objRow As Object() = Definitions.Rows.Find(Function(r) CStr(r(2)) = strTag)
        If objRow Is Nothing Then Throw New ArgumentException("No tag " & strTag & " in " & name)
        Return objRow
    End Function

    'the variables hold the host's units (C, kPa, kg/s, kgmole/s, s): a table unit is converted
    'as internal = value * scale + offset
    Private Shared Function Scale(ByVal objUnit As Object, ByRef dblOffset As Double) As Double
        dblOffset = 0
        Select Case If(IsNothing(objUnit) OrElse TypeOf objUnit Is Reflection.Missing, "", CStr(objUnit)).ToLower()
            Case "kg/h"
                Return 1 / 3600
            Case "bar", "bara"
                Return 100
            Case "bar_g"
                dblOffset = 101.325
                Return 100
            Case "pa"
                Return 0.001
            Case "k"
                dblOffset = -273.15
                Return 1
            Case "minutes"
                Return 60
            Case "hours"
                Return 3600
        End Select
        Return 1
    End Function

    Private Shared Function UnitOf(ByVal units As Object, ByVal objRow As Object(), ByVal i As Integer) As Object
        If IsArray(units) AndAlso i <= UBound(units) Then Return units(i)
        Return objRow(3)
    End Function

    Public Function GetValues(ByVal tags As Object, ByVal units As Object) As Object Implements DataTable.GetValues
        Dim dblValues(UBound(tags)) As Double
        Dim dblOffset As Double
        For i As Integer = 0 To UBound(tags)
            Dim objRow As Object() = Row(tags(i))
            Dim dblScale As Double = Scale(UnitOf(units, objRow, i), dblOffset)
            dblValues(i) = (objRow(0).Value - dblOffset) / dblScale
        Next
        Return dblValues
    End Function

    Public Sub SetValues(ByVal tags As Object, ByVal values As Object, ByVal units As Object) Implements DataTable.SetValues
        Dim dblOffset As Double
        For i As Integer = 0 To UBound(tags)
            Dim objRow As Object() = Row(tags(i))
            Dim dblScale As Double = Scale(UnitOf(units, objRow, i), dblOffset)
            objRow(0).Value = CDbl(values(i)) * dblScale + dblOffset
        Next
    End Sub
End Class

Public Class HostDataTables
    Implements DataTables
    Public List As New List(Of HostDataTable)

    Default Public ReadOnly Property Item(ByVal index As Object) As DataTable Implements DataTables.Item
        Get
            Return List.Find(Function(t) t.name = CStr(index))
        End Get
    End Property

    Public Function Add(ByVal name As String, Optional ByVal extra As Object = Nothing) As DataTable Implements DataTables.Add
        Dim objTable As New HostDataTable With {.name = name}
        List.Add(objTable)
        Return objTable
    End Function
End Class

'A controller (TypeName fbcontrolop, OP in %) or valve (valveop, ActuatorPosition in %); its back
'door opens its view
Public Class HostOperation
    Implements BackDoor
    Public Property name() As String
    Public Property TypeName() As String
    Public Property OP() As New HostRealVariable
    Public Property ActuatorPosition() As New HostRealVariable
    Public Output As IO.TextWriter

    Public ReadOnly Property Item(ByVal moniker As String) As Object Implements BackDoor.Item
        Get
            Return Nothing
        End Get
    End Property

    Public Sub SendBackDoorMessage(ByVal message As String) Implements BackDoor.SendBackDoorMessage
        ' This stub ignores the message text and, whatever is sent, only writes that the
        ' operation's view opened, while the host acts on the message it is given.
        Output.WriteLine("view of " & name & " opened")
    End Sub
End Class

Public Class HostOperations
    Implements Operations
    Public List As New List(Of HostOperation)

    Public ReadOnly Property Names() As Object Implements Operations.Names
        Get
            Return List.ConvertAll(Function(o) o.name).ToArray()
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Object) As Object Implements Operations.Item
        Get
            If TypeOf index Is String Then Return List.Find(Function(o) o.name = CStr(index))
            Return List(CInt(index))
        End Get
    End Property
End Class

Public Class HostFlowsheets
    Inherits List(Of Flowsheet)
    Implements Flowsheets
End Class

Public Class HostFlowsheet
    Implements Flowsheet
    Public Package As New HostFluidPackage
    Public OperationList As New HostOperations
    Public Children As New HostFlowsheets

    Public ReadOnly Property Operations() As Operations Implements Flowsheet.Operations
        Get
            Return OperationList
        End Get
    End Property

    Public ReadOnly Property Flowsheets() As Flowsheets Implements Flowsheet.Flowsheets
        Get
            Return Children
        End Get
    End Property

    Public ReadOnly Property FluidPackage() As FluidPackage Implements Flowsheet.FluidPackage
        Get
            Return Package
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Object) As Object Implements Flowsheet.Item
        Get
            Return OperationList(CStr(index))
        End Get
    End Property
End Class

Public Class HostCase
    Implements SimulationCase
    Public Property Path() As String = IO.Directory.GetCurrentDirectory() Implements SimulationCase.Path
    Public Solver As New HostSolver
    Public Tables As New HostDataTables
    Public Main As New HostFlowsheet

    Public ReadOnly Property Application() As Application Implements SimulationCase.Application
        Get
            Return New HostApplication
        End Get
    End Property

    Private ReadOnly Property SolverOf() As Solver Implements SimulationCase.Solver
        Get
            Return Solver
        End Get
    End Property

    Public ReadOnly Property DataTables() As DataTables Implements SimulationCase.DataTables
        Get
            Return Tables
        End Get
    End Property

    Public ReadOnly Property Flowsheet() As Flowsheet Implements SimulationCase.Flowsheet
        Get
            Return Main
        End Get
    End Property
End Class

Public Class HostPlot
    Implements TwoDimensionalPlot
    Public Property TitleData() As String Implements TwoDimensionalPlot.TitleData
    Public Property LegendVisible() As Boolean Implements TwoDimensionalPlot.LegendVisible
    Public DataSets As New Dictionary(Of Integer, Object())

    ''' <summary>
    ''' This stub ignores axis labels, their visibility and data set colours, because these methods
    ''' have empty bodies; the host's plot shows them on the drawn graph.
    ''' </summary>
    Public Sub SetAxisLabelData(ByVal axis As HAxisType_enum, ByVal label As String) Implements TwoDimensionalPlot.SetAxisLabelData
    End Sub

    Public Sub SetAxisLabelVisible(ByVal axis As HAxisType_enum, ByVal visible As Boolean) Implements TwoDimensionalPlot.SetAxisLabelVisible
    End Sub

    Public Sub CreateXYDataSet(ByVal index As Integer, ByVal name As String) Implements TwoDimensionalPlot.CreateXYDataSet
        DataSets(index) = New Object() {name, Nothing, Nothing}
    End Sub

    'the data are the flex variables themselves: the plot shows what they hold
    Public Sub SetDataSetXData(ByVal index As Integer, ByVal data As Object) Implements TwoDimensionalPlot.SetDataSetXData
        DataSets(index)(1) = data
    End Sub

    Public Sub SetDataSetYData(ByVal index As Integer, ByVal data As Object) Implements TwoDimensionalPlot.SetDataSetYData
        DataSets(index)(2) = data
    End Sub

    Public Sub SetDataSetColour(ByVal index As Integer, ByVal colour As Object) Implements TwoDimensionalPlot.SetDataSetColour
    End Sub

    Public Sub DestroyAllDataSets() Implements TwoDimensionalPlot.DestroyAllDataSets
        DataSets.Clear()
    End Sub
End Class

Public Class HostStatus
    Implements ObjectStatus
    Public Conditions As New List(Of String)

    Public Sub AddStatusCondition(ByVal level As StatusLevel_enum, ByVal id As Integer, ByVal text As String) Implements ObjectStatus.AddStatusCondition
        Conditions.Add(level.ToString() & ": " & text)
    End Sub
End Class

'The unit's container: its variables from the definitions shipped with the extension
Public Class HostContainer
    Implements ExtnUnitOperationContainer, ExtnDynUnitOpContainer
    Public Property name() As String Implements ExtnUnitOperationContainer.name
    Public [Case] As HostCase
    Public Variables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Public Names As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Plots As New Dictionary(Of String, HostPlot)
    Public Output As IO.TextWriter

    Public Sub New(ByVal strName As String, ByVal objCase As HostCase, ByVal strDefinitions As String, ByVal objOutput As IO.TextWriter)
        name = strName
        [Case] = objCase
        Output = objOutput
        For Each strLine As String In IO.File.ReadAllLines(strDefinitions)
            If strLine.StartsWith("#") OrElse strLine.Trim() = "" Then Continue For
            Dim strParts() As String = strLine.Split(" "c)
            Names(strParts(0)) = strParts(0)
            Select Case strParts(1)
                Case "real"
                    Variables(strParts(0)) = New HostRealVariable
                Case "text"
                    Variables(strParts(0)) = New HostTextVariable
                Case "realflex"
                    Variables(strParts(0)) = New HostRealFlexVariable
                Case "textflex"
                    Variables(strParts(0)) = New HostTextFlexVariable
                Case "objectflex"
                    Variables(strParts(0)) = New HostObjectFlexVariable
                Case "stream"
                    Variables(strParts(0)) = New HostObjectVariable
            End Select
        Next
    End Sub

    Public ReadOnly Property SimulationCase() As SimulationCase Implements ExtnUnitOperationContainer.SimulationCase
        Get
            Return [Case]
        End Get
    End Property

    Public ReadOnly Property Flowsheet() As Flowsheet Implements ExtnUnitOperationContainer.Flowsheet
        Get
            Return [Case].Main
        End Get
    End Property

    'an unknown name fails as the host fails
    Public Function FindVariable(ByVal name As String) As InternalVariableWrapper Implements ExtnUnitOperationContainer.FindVariable
        If Not Variables.ContainsKey(name) Then Throw New ArgumentException("Variable not found: " & name)
        Return New HostWrapper With {.Tag = Names(name), .Variable = Variables(name)}
    End Function

    Public Sub Trace(ByVal text As String, ByVal flag As Boolean) Implements ExtnUnitOperationContainer.Trace
        Output.WriteLine("trace: " & text)
    End Sub

    Public Sub WaitForTurn() Implements ExtnUnitOperationContainer.WaitForTurn
    End Sub

    Public Sub OpenView(ByVal name As String) Implements ExtnUnitOperationContainer.OpenView
        Output.WriteLine("view opened: " & name)
    End Sub

    Public Sub DeletePlot(ByVal name As String) Implements ExtnUnitOperationContainer.DeletePlot
        Plots.Remove(name)
    End Sub

    Public Function BuildPlot2(ByVal name As String, ByRef plot As Object, ByVal plotType As HPlotType_enum) As Boolean Implements ExtnUnitOperationContainer.BuildPlot2
        Plots(name) = New HostPlot
        plot = Plots(name)
        Return True
    End Function

    Public Sub UpdateStreamFluidFromFluid(ByVal stream As ProcessStream, ByVal fluid As Fluid, ByVal flag As Integer) Implements ExtnDynUnitOpContainer.UpdateStreamFluidFromFluid
        CType(stream, HostStream).Fluid = CType(fluid, HostFluid).Copy()
    End Sub

    Public Sub UpdateFluidsOfStreams(ByVal streams As Object) Implements ExtnDynUnitOpContainer.UpdateFluidsOfStreams
    End Sub

    Public Sub GetStreamsPropertiesFromFluids(ByVal streams As Object) Implements ExtnDynUnitOpContainer.GetStreamsPropertiesFromFluids
    End Sub

    'the coefficients of the balance equations, applied to their streams after each step
    Public PressureCoefficients As New Dictionary(Of String, Double)
    Public FlowCoefficients As New Dictionary(Of String, Double)

    Public Sub UpdatePressureBalanceEquationCoef(ByVal i As Integer, ByVal k As Integer, ByVal value As Double) Implements ExtnDynUnitOpContainer.UpdatePressureBalanceEquationCoef
        PressureCoefficients(i & "," & k) = value
    End Sub

    Public Sub UpdateFlowBalanceEquationCoef(ByVal i As Integer, ByVal k As Integer, ByVal value As Double) Implements ExtnDynUnitOpContainer.UpdateFlowBalanceEquationCoef
        FlowCoefficients(i & "," & k) = value
    End Sub
End Class

End Namespace
