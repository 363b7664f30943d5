' Process simulator stand-in: components, fluids with a plain flash (each component belongs to one
' phase: gas, oil or water), and material streams.
Imports HYSYS

Namespace HostStandIn

Public Class HostComponent
    Public Property Name() As String
    Public Property Formula() As String
    Public Property MolecularWeight() As Double
    Public Property Phase() As PhaseType_enum
End Class

Public Class HostComponents
    Implements Components
    Public List As New List(Of HostComponent)

    Public ReadOnly Property Count() As Integer Implements Components.Count
        Get
            Return List.Count
        End Get
    End Property

    Public ReadOnly Property Names() As Object Implements Components.Names
        Get
            Return List.ConvertAll(Function(c) c.Name).ToArray()
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Object) As Object Implements Components.Item
        Get
            Return List(CInt(index))
        End Get
    End Property
End Class

Public Class HostFluidPackage
    Implements FluidPackage
    Public Property name() As String = "Basis-1" Implements FluidPackage.name
    Public Property Components() As HostComponents = New HostComponents

    Public ReadOnly Property UniqueID() As String Implements FluidPackage.UniqueID
        Get
            Return name
        End Get
    End Property

    Private ReadOnly Property ComponentsOf() As Components Implements FluidPackage.Components
        Get
            Return Components
        End Get
    End Property
End Class

'Temperature in C, pressure in kPa, molar flow in kgmole/s, mass flow in kg/s; the molar enthalpy
'is a plain 100 kJ/kgmole for each degree C
Public Class HostFluid
    Implements Fluid
    Private Const CP As Double = 100
    Public Package As HostFluidPackage
    Public T As Double = 25
    Public P As Double = 101.325
    Public MolarFlowValue As Double
    Public Fractions As New HostRealFlexVariable

    Public Sub New(ByVal objPackage As HostFluidPackage)
        Package = objPackage
        Fractions.SetBounds(Comps.Count)
        Fractions.Values = New Double(Comps.Count - 1) {}
    End Sub

    Private ReadOnly Property Comps() As List(Of HostComponent)
        Get
            Return Package.Components.List
        End Get
    End Property

    Public Function Copy() As HostFluid
        Dim objCopy As New HostFluid(Package) With {.T = T, .P = P, .MolarFlowValue = MolarFlowValue}
        objCopy.Fractions.Values = Fractions.Values
        Return objCopy
    End Function

    Public Function X() As Double()
        Return Fractions.Values
    End Function

    Public Function MolecularWeightValue() As Double
        Dim dblMW As Double = 0
        For i As Integer = 0 To Comps.Count - 1
            dblMW += X()(i) * Comps(i).MolecularWeight
        Next
        Return dblMW
    End Function

    'the part of this fluid in one phase
    Public Function PhasePart(ByVal enumPhase As PhaseType_enum) As HostFluid
        Dim objPart As HostFluid = Copy()
        Dim dblX() As Double = X()
        Dim dblSum As Double = 0
        For i As Integer = 0 To Comps.Count - 1
            If Comps(i).Phase <> enumPhase Then dblX(i) = 0
            dblSum += dblX(i)
        Next
        For i As Integer = 0 To Comps.Count - 1
            If dblSum > 0 Then dblX(i) /= dblSum
        Next
        objPart.Fractions.Values = dblX
        objPart.MolarFlowValue = MolarFlowValue * dblSum
        Return objPart
    End Function

    Public Property name() As String = "Fluid" Implements Fluid.name

    Public ReadOnly Property VapourPhase() As FluidPhase Implements Fluid.VapourPhase
        Get
            Return New HostFluidPhase(PhasePart(PhaseType_enum.ptVapourPhase))
        End Get
    End Property

    Public ReadOnly Property LightLiquidPhase() As FluidPhase Implements Fluid.LightLiquidPhase
        Get
            Return New HostFluidPhase(PhasePart(PhaseType_enum.ptLiquidPhase))
        End Get
    End Property

    Public ReadOnly Property HeavyLiquidPhase() As FluidPhase Implements Fluid.HeavyLiquidPhase
        Get
            Return New HostFluidPhase(PhasePart(PhaseType_enum.ptLiquid2Phase))
        End Get
    End Property

    Public ReadOnly Property FlashStatus() As FlashStatus_enum Implements Fluid.FlashStatus
        Get
            Return FlashStatus_enum.fsFlashOK
        End Get
    End Property

    Public ReadOnly Property Temperature() As RealVariable Implements Fluid.Temperature
        Get
            Return New HostRealVariable(Function() T, Sub(d) T = d)
        End Get
    End Property

    Public ReadOnly Property Pressure() As RealVariable Implements Fluid.Pressure
        Get
            Return New HostRealVariable(Function() P, Sub(d) P = d)
        End Get
    End Property

    Public Property MolarEnthalpyValue() As Double Implements Fluid.MolarEnthalpyValue
        Get
            Return CP * T
        End Get
        Set(ByVal dblH As Double)
            T = dblH / CP
        End Set
    End Property

    Public ReadOnly Property MolarFlow() As RealVariable Implements Fluid.MolarFlow
        Get
            Return New HostRealVariable(Function() MolarFlowValue, Sub(d) MolarFlowValue = d)
        End Get
    End Property

    Public ReadOnly Property MassFlow() As RealVariable Implements Fluid.MassFlow
        Get
            Return New HostRealVariable(Function() MassFlowValue, Sub(d) MassFlowValue = d)
        End Get
    End Property

    Public Property MassFlowValue() As Double Implements Fluid.MassFlowValue
        Get
            Return MolarFlowValue * MolecularWeightValue()
        End Get
        Set(ByVal dblMass As Double)
            If MolecularWeightValue() > 0 Then MolarFlowValue = dblMass / MolecularWeightValue()
        End Set
    End Property

    Public ReadOnly Property MolarFractions() As RealFlexVariable Implements Fluid.MolarFractions
        Get
            Return Fractions
        End Get
    End Property

    'component mass flows; setting them sets the molar flow and fractions
    Public ReadOnly Property MassFlows() As RealFlexVariable Implements Fluid.MassFlows
        Get
            Dim objFlows As New HostMassFlows(Me)
            Dim dblFlows(Comps.Count - 1) As Double
            For i As Integer = 0 To Comps.Count - 1
                dblFlows(i) = MolarFlowValue * X()(i) * Comps(i).MolecularWeight
            Next
            objFlows.SetBounds(Comps.Count)
            objFlows.Data = dblFlows
            Return objFlows
        End Get
    End Property

    Public Sub SetMassFlows(ByVal dblFlows() As Double)
        Dim dblMoles(Comps.Count - 1) As Double
        Dim dblSum As Double = 0
        For i As Integer = 0 To Comps.Count - 1
            dblMoles(i) = dblFlows(i) / Comps(i).MolecularWeight
            dblSum += dblMoles(i)
        Next
        For i As Integer = 0 To Comps.Count - 1
            If dblSum > 0 Then dblMoles(i) /= dblSum
        Next
        Fractions.Values = dblMoles
        MolarFlowValue = dblSum
    End Sub

    ''' <summary>
    ''' This stub only stores the temperature and pressure it is given and always returns fsFlashOK.
    ''' No equilibrium is computed: each phase holds just the components whose fixed Phase matches
    ''' it. In HYSYS, a flash calculates the phase split and can report a failed flash.
    ''' </summary>
    Public Function TPFlash(Optional ByVal Temperature As Object = Nothing, Optional ByVal Pressure As Object = Nothing) As FlashStatus_enum Implements Fluid.TPFlash
        If IsNumeric(Temperature) Then T = CDbl(Temperature)
        If IsNumeric(Pressure) Then P = CDbl(Pressure)
        Return FlashStatus_enum.fsFlashOK
    End Function

    ''' <summary>
    ''' The enthalpy given is turned straight into a temperature at 100 kJ/kgmole per degree C, and
    ''' fsFlashOK is always returned. This stands in place of the pressure-enthalpy flash HYSYS
    ''' performs.
    ''' </summary>
    Public Function PHFlash(Optional ByVal Pressure As Object = Nothing, Optional ByVal Enthalpy As Object = Nothing) As FlashStatus_enum Implements Fluid.PHFlash
        If IsNumeric(Pressure) Then P = CDbl(Pressure)
        If IsNumeric(Enthalpy) Then MolarEnthalpyValue = CDbl(Enthalpy)
        Return FlashStatus_enum.fsFlashOK
    End Function

    Public Sub [Erase]() Implements Fluid.Erase
        MolarFlowValue = 0
    End Sub

    Public Sub ExtractPhase(ByVal Phase As PhaseType_enum, ByVal DestinationFluid As Fluid) Implements Fluid.ExtractPhase
        Dim objPart As HostFluid = PhasePart(Phase)
        Dim objTo As HostFluid = DestinationFluid
        objTo.T = objPart.T
        objTo.P = objPart.P
        objTo.MolarFlowValue = objPart.MolarFlowValue
        objTo.Fractions.Values = objPart.Fractions.Values
    End Sub

    Public Sub AddFluid(ByVal FromFluid As Fluid) Implements Fluid.AddFluid
        Dim objFrom As HostFluid = FromFluid
        Dim dblTotal As Double = MolarFlowValue + objFrom.MolarFlowValue
        Dim dblX() As Double = X()
        For i As Integer = 0 To Comps.Count - 1
            If dblTotal > 0 Then dblX(i) = (dblX(i) * MolarFlowValue + objFrom.X()(i) * objFrom.MolarFlowValue) / dblTotal
        Next
        If dblTotal > 0 Then T = (T * MolarFlowValue + objFrom.T * objFrom.MolarFlowValue) / dblTotal
        Fractions.Values = dblX
        MolarFlowValue = dblTotal
    End Sub

    Public ReadOnly Property MassVapourFractionValue() As Double Implements Fluid.MassVapourFractionValue
        Get
            If MassFlowValue = 0 Then Return 0
            Return PhasePart(PhaseType_enum.ptVapourPhase).MassFlowValue / MassFlowValue
        End Get
    End Property
End Class

Public Class HostMassFlows
    Inherits HostRealFlexVariable
    Implements RealFlexVariable
    Private mobjFluid As HostFluid

    Public Sub New(ByVal objFluid As HostFluid)
        mobjFluid = objFluid
    End Sub

    Public Shadows Sub SetValues(ByVal val As Object, Optional ByVal unit As Object = Nothing) Implements RealFlexVariable.SetValues
        Data = val
        mobjFluid.SetMassFlows(Data)
    End Sub
End Class

Public Class HostFluidPhase
    Implements FluidPhase
    Private mobjPart As HostFluid

    Public Sub New(ByVal objPart As HostFluid)
        mobjPart = objPart
    End Sub

    Public Property name() As String = "Phase" Implements FluidPhase.name

    Public ReadOnly Property MolarFlowValue() As Double Implements FluidPhase.MolarFlowValue
        Get
            Return mobjPart.MolarFlowValue
        End Get
    End Property

    Public ReadOnly Property MassFlowValue() As Double Implements FluidPhase.MassFlowValue
        Get
            Return mobjPart.MassFlowValue
        End Get
    End Property

    Public ReadOnly Property MolecularWeight() As RealVariable Implements FluidPhase.MolecularWeight
        Get
            Return New HostRealVariable(Function() mobjPart.MolecularWeightValue(), Nothing)
        End Get
    End Property

    Public ReadOnly Property MolecularWeightValue() As Double Implements FluidPhase.MolecularWeightValue
        Get
            Return mobjPart.MolecularWeightValue()
        End Get
    End Property

    Public ReadOnly Property MolarFractions() As RealFlexVariable Implements FluidPhase.MolarFractions
        Get
            Return mobjPart.Fractions
        End Get
    End Property
End Class

'A material stream; its back door answers the specification flags of the stream
Public Class HostStream
    Implements ProcessStream, BackDoor
    Public Fluid As HostFluid
    Public PressureSpecified As Boolean = True
    Public FlowSpecified As Boolean = True

    Public Sub New(ByVal strName As String, ByVal objPackage As HostFluidPackage)
        name = strName
        Fluid = New HostFluid(objPackage)
    End Sub

    Public Property name() As String Implements ProcessStream.name

    Public Function DuplicateFluid() As Fluid Implements ProcessStream.DuplicateFluid
        Return Fluid.Copy()
    End Function

    Public Function GetFluid() As Fluid Implements ProcessStream.GetFluid
        Return Fluid.Copy()
    End Function

    Public ReadOnly Property FluidPackage() As FluidPackage Implements ProcessStream.FluidPackage
        Get
            Return Fluid.Package
        End Get
    End Property

    Public ReadOnly Property CanModifyStream() As Boolean Implements ProcessStream.CanModifyStream
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Pressure() As RealVariable Implements ProcessStream.Pressure
        Get
            Return Fluid.Pressure
        End Get
    End Property

    Public ReadOnly Property Temperature() As RealVariable Implements ProcessStream.Temperature
        Get
            Return Fluid.Temperature
        End Get
    End Property

    Public ReadOnly Property MassFlow() As RealVariable Implements ProcessStream.MassFlow
        Get
            Return Fluid.MassFlow
        End Get
    End Property

    Public ReadOnly Property MolarFlow() As RealVariable Implements ProcessStream.MolarFlow
        Get
            Return Fluid.MolarFlow
        End Get
    End Property

    'standard gas flow in STD_m3/s: 23.645 m3 for each kgmole of gas
    Public ReadOnly Property StdGasFlow() As RealVariable Implements ProcessStream.StdGasFlow
        Get
            Return New HostRealVariable(Function() Fluid.PhasePart(PhaseType_enum.ptVapourPhase).MolarFlowValue * 23.645, Nothing)
        End Get
    End Property

    Public ReadOnly Property PressureValue() As Double Implements ProcessStream.PressureValue
        Get
            Return Fluid.P
        End Get
    End Property

    Public ReadOnly Property TemperatureValue() As Double Implements ProcessStream.TemperatureValue
        Get
            Return Fluid.T
        End Get
    End Property

    Public ReadOnly Property MolarFlowValue() As Double Implements ProcessStream.MolarFlowValue
        Get
            Return Fluid.MolarFlowValue
        End Get
    End Property

    Public Property MassFlowValue() As Double Implements ProcessStream.MassFlowValue
        Get
            Return Fluid.MassFlowValue
        End Get
        Set(ByVal dblValue As Double)
            Fluid.MassFlowValue = dblValue
        End Set
    End Property

    Public ReadOnly Property MolecularWeightValue() As Double Implements ProcessStream.MolecularWeightValue
        Get
            Return Fluid.MolecularWeightValue()
        End Get
    End Property

    Private Function PhaseFraction(ByVal enumPhase As PhaseType_enum) As Double
        If Fluid.MolarFlowValue = 0 Then Return 0
        Return Fluid.PhasePart(enumPhase).MolarFlowValue / Fluid.MolarFlowValue
    End Function

    Public ReadOnly Property VapourFractionValue() As Double Implements ProcessStream.VapourFractionValue
        Get
            Return PhaseFraction(PhaseType_enum.ptVapourPhase)
        End Get
    End Property

    Public ReadOnly Property LightLiquidFractionValue() As Double Implements ProcessStream.LightLiquidFractionValue
        Get
            Return PhaseFraction(PhaseType_enum.ptLiquidPhase)
        End Get
    End Property

    Public ReadOnly Property HeavyLiquidFractionValue() As Double Implements ProcessStream.HeavyLiquidFractionValue
        Get
            Return PhaseFraction(PhaseType_enum.ptLiquid2Phase)
        End Get
    End Property

    Public ReadOnly Property ComponentMolarFraction() As RealFlexVariable Implements ProcessStream.ComponentMolarFraction
        Get
            Return Fluid.Fractions
        End Get
    End Property

    Public ReadOnly Property TaggedName() As String Implements ProcessStream.TaggedName
        Get
            Return name
        End Get
    End Property

    ':Boolean.520 pressure specified, :Boolean.521 flow specified, :Index.528 the flow specified is the mass flow
    Public ReadOnly Property Item(ByVal moniker As String) As Object Implements BackDoor.Item
        Get
            Dim dblValue As Double
            Select Case moniker
                Case ":Boolean.520"
                    dblValue = If(PressureSpecified, 1, 0)
                Case ":Boolean.521"
                    dblValue = If(FlowSpecified, 1, 0)
                Case Else
                    dblValue = 1
            End Select
            Return New HostObjectVariable With {.Object = Nothing, .Variable = New HostRealVariable With {.Value = dblValue}}
        End Get
    End Property

    Public Sub SendBackDoorMessage(ByVal message As String) Implements BackDoor.SendBackDoorMessage
    End Sub

    Public Overrides Function ToString() As String
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0}: T={1:0.###} C, P={2:0.###} kPa, mass flow={3:0.####} kg/s, molar flow={4:0.####} kgmole/s, x=[{5}]", name, Fluid.T, Fluid.P, MassFlowValue, Fluid.MolarFlowValue, String.Join(" ", Array.ConvertAll(Fluid.X(), Function(d) d.ToString("0.####", Globalization.CultureInfo.InvariantCulture))))
    End Function
End Class

End Namespace
