' Writes OLGA pipeline results back into the HYSYS streams on the pipe's inlets and outlets, and
' reads inlet conditions from OLGA source definition text. The three loop-based updates
' (reference-fluid based, compositional and temperature only) each walk the inlet array and then
' the outlet array. They classify each non-empty stream as a boundary or a source from the
' matching flag array, and advance running counters that index OLGA's per-boundary and per-source
' arrays across both passes, so stream order has to match OLGA's order. Each update sets OLGA
' values on a fluid from the stream's DuplicateFluid and hands it to
' mobjDynContainer.UpdateStreamFluidFromFluid. Run-time errors are caught with On Error and passed
' to ReportError, and Option Strict Off allows the implicit text-to-number conversion used by the
' parser.
Option Strict Off
Option Explicit On

Namespace OLGAPipeline
Partial Public Class OLGA

    ''' <summary>
    ''' Handles the non-compositional case. For each outlet with positive molar flow, it flashes the
    ''' reference fluid at OLGA's temperature and the stream pressure and turns OLGA's phase mass
    ''' flows into mole fractions. It optionally adds drilling mud and ends by setting the stream's
    ''' own molar flow. Outlets with zero or negative flow only get new mole fractions. Inlets are
    ''' never written here: they are counted to keep the indexes in step, and a negative inlet flow
    ''' is reported.
    ''' </summary>
    Private Sub Update_HYSYS_Outlet_P_T_MoleFlow_MoleFrac_From_OLGA()
        'Parameters:
        Dim i As Short
        Dim iStreamType As Short 'Outlet stream or Inlet stream
        Dim iBoundsIndx As Short
        Dim iDrillFluidIndx As Short
        Dim iImaginaryIndx As Short
        'Thermo Variables:
        Dim objFluidFrom As HYSYS.Fluid
        Dim objFluidTo As HYSYS.Fluid
        Dim objFluidFromMud As HYSYS.Fluid
        Dim objFluidToMud As HYSYS.Fluid
        Dim dblOLGAOutletMoleFracs() As Double
        Dim dblOLGAOutletMudMoleFracs() As Double
        Dim dblOLGAOutletT As Double
        'Unit Process Variables:
        Dim objStream As HYSYS.ProcessStream
        Dim dblOLGAOutletMolarFlow As Double
        Dim vObjStrms() As Object
        Dim vBCSS() As Double
        Dim dblSumOutletPhaseFlows As Double
        ' The dblEstB* values are per-phase mass flows for the current outlet, taken from OLGA's
        ' estimated boundary flows or from its source mass flows.
        Dim dblEstBGasF As Double
        Dim dblEstBOilF As Double
        Dim dblEstBWaterF As Double
        Dim dblEstBMudF As Double
        Dim dblOutletPhaseFlows() As Double
        Dim vObjStrmsBC As Collections.Generic.List(Of Object)
        Dim strTrace As String

        On Error GoTo MethodError

        ' iDrillFluidIndx indexes the boundary arrays and iImaginaryIndx the source arrays; both
        ' start at 0 and run on from the inlet pass into the outlet pass. For one inlet boundary
        ' followed by one outlet boundary, the inlet advances the index to 1 and the outlet reads
        ' index 1.
        iDrillFluidIndx = 0
        iImaginaryIndx = 0
        objFluidFromMud = Nothing
        objFluidToMud = Nothing
        ' Without a reference fluid no outlet composition can be built, so the method returns
        ' before touching any stream.
        objFluidFrom = Update_HYSYS_Reference_Fluid()
        If objFluidFrom Is Nothing Then Exit Sub
        'Flash the fluid to avoid subsequent errors
        If objFluidFrom.MolarFlow.Value = 0# Then
            ' Only an exactly zero molar flow is replaced by 1; any other value, including a
            ' negative one, is kept.
            objFluidFrom.MolarFlow.Value = 1
        End If

        ' The mud reference fluid is optional; when it is Nothing every mud step below is skipped,
        ' and the mud flow read from the boundary arrays is neither subtracted nor added back.
        objFluidFromMud = Update_HYSYS_MudReference_Fluid()
        If objFluidFromMud IsNot Nothing Then
            If objFluidFromMud.MolarFlow.Value = 0 Then objFluidFromMud.MolarFlow.Value = 1
        End If

        ' Pass 0 walks the inlets with the inlet boundary flags, and pass 1 walks the outlets with
        ' the outlet source flags; both arrays are read at the same index.
        For iStreamType = 0 To 1

            If iStreamType = 0 Then
                vObjStrms = miofvHYSYSInlets.Objects
                vBCSS = mirfvInletBoundaryCB.Values
            Else
                vObjStrms = miofvHYSYSOutlets.Objects
                vBCSS = mirfvOutletSourceCB.Values
            End If

            ' Empty slots are skipped without advancing either counter.
            For iBoundsIndx = 0 To UBound(vObjStrms)
                If vObjStrms(iBoundsIndx) IsNot Nothing Then

                    objStream = CType(vObjStrms(iBoundsIndx), HYSYS.ProcessStream)
                    dblOLGAOutletMolarFlow = objStream.MolarFlowValue
                    If iStreamType = 0 Then
                        ' On inlets a flag of 1 marks a boundary and advances the boundary index;
                        ' any other value advances the source index.
                        If vBCSS(iBoundsIndx) = 1 Then
                            iDrillFluidIndx = iDrillFluidIndx + 1
                        Else
                            iImaginaryIndx = iImaginaryIndx + 1
                        End If
                        ' A negative inlet flow only raises a report; the inlet stream is not
                        ' written.
                        If dblOLGAOutletMolarFlow < 0# Then
                            mstrTraceMsg = "Stream composition, etc will not be updated for negative flow in an Inlet since this can not be gotten from OLGA.  Stream will be held at last values."
                            Call ReportError(mstrTraceMsg)
                        End If
                    Else
                        ' On outlets the flag meaning is reversed: any value other than 1 marks a
                        ' boundary, which is read at the current boundary index before it
                        ' advances, and 1 marks a source, which is read at the source index.
                        If vBCSS(iBoundsIndx) <> 1 Then
                            dblOLGAOutletT = mirfvBoundaryTemps.Values(iDrillFluidIndx)
                            dblEstBGasF = mdblEstBFlows(0, iDrillFluidIndx)
                            dblEstBOilF = mdblEstBFlows(1, iDrillFluidIndx)
                            dblEstBWaterF = mdblEstBFlows(2, iDrillFluidIndx)
                            ' Mud mass flow comes from the first row of the boundary mud array;
                            ' sources carry no mud.
                            dblEstBMudF = mirfvBoundaryMudMassFlows.Values(0, iDrillFluidIndx)
                            iDrillFluidIndx = iDrillFluidIndx + 1
                        Else
                            dblOLGAOutletT = mirfvSourceTemps.Values(iImaginaryIndx)
                            dblEstBGasF = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaGas, iImaginaryIndx)
                            dblEstBOilF = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaOil, iImaginaryIndx)
                            dblEstBWaterF = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaWater, iImaginaryIndx)
                            dblEstBMudF = 0.0#
                            iImaginaryIndx = iImaginaryIndx + 1
                        End If

                        ' Only positive flow gets a composition from OLGA; zero or negative flow
                        ' takes the Else branch.
                        If dblOLGAOutletMolarFlow > 0# Then
                            ' A True return from TPFlash is treated as a failure. The stream is
                            ' reported and skipped through GetNextStream without being written,
                            ' but it is still in the list later passed to
                            ' GetStreamsPropertiesFromFluids.
                            If objFluidFrom.TPFlash(dblOLGAOutletT, objStream.PressureValue) Then
                                strTrace = "Flash Failure"
                                Call ReportError(strTrace)
                                GoTo GetNextStream
                            End If
                            If objFluidFromMud IsNot Nothing Then
                                ' The mud is removed from the liquid phase it travels in: water
                                ' for water-based drilling fluid, oil otherwise. For example,
                                ' water 10 and mud 4 leave 6 for the reservoir fluid, and the 4 is
                                ' added back through the mud fluid below.
                                If mDrillingFluidType = DrillingFluidTypeEnum.WATER Then
                                    dblEstBWaterF = dblEstBWaterF - dblEstBMudF
                                Else
                                    dblEstBOilF = dblEstBOilF - dblEstBMudF
                                End If
                            End If

                            strTrace = objStream.name
                            ' The helper gets the flashed reference fluid and the mud-free phase
                            ' flows and returns mole fractions; the last argument is False here
                            ' and True in the zero-flow branch.
                            dblOLGAOutletMoleFracs = Update_HYSYS_Fluid_MoleFrac_From_OLGA(strTrace, objFluidFrom, dblEstBGasF, dblEstBOilF, dblEstBWaterF, False)
                            objFluidTo = objStream.DuplicateFluid
                            objFluidTo.MolarFractions.SetValues(dblOLGAOutletMoleFracs)
                            objFluidTo.Temperature.SetValue(dblOLGAOutletT)
                            objFluidTo.Pressure.SetValue(objStream.PressureValue)

                            ' With gas 2, oil 3 and water 6, the total set is 11; a zero sum
                            ' leaves the duplicate's mass flow unset.
                            dblSumOutletPhaseFlows = dblEstBGasF + dblEstBOilF + dblEstBWaterF
                            If dblSumOutletPhaseFlows <> 0# Then
                                objFluidTo.MassFlow.SetValue(dblSumOutletPhaseFlows)
                            End If
                            ' dblOutletPhaseFlows takes the duplicate's MassFlows array and is
                            ' what gets written back at the end, with or without mud.
                            dblOutletPhaseFlows = objFluidTo.MassFlows.Values

                            If objFluidFromMud IsNot Nothing Then
                                dblOLGAOutletMudMoleFracs = objFluidFromMud.MolarFractions.Values
                                ' Both fluids come from objStream.DuplicateFluid, and the loop
                                ' below indexes the mud fluid's mass flows by the same i as
                                ' objFluidTo's. The mud fluid takes the mud reference composition,
                                ' the OLGA temperature, the stream pressure and the boundary mud
                                ' flow.
                                objFluidToMud = objStream.DuplicateFluid
                                objFluidToMud.MolarFractions.SetValues(dblOLGAOutletMudMoleFracs)
                                objFluidToMud.Temperature.SetValue(dblOLGAOutletT)
                                objFluidToMud.Pressure.SetValue(objStream.PressureValue)
                                objFluidToMud.MassFlow.SetValue(dblEstBMudF)

                                For i = 0 To UBound(objFluidTo.MassFlows.Values)
                                    ' Each entry becomes the reservoir-fluid mass flow plus the
                                    ' mud mass flow at the same index.
                                    dblOutletPhaseFlows(i) = objFluidTo.MassFlows.Values(i) + objFluidToMud.MassFlows.Values(i)
                                Next i
                            End If
                            ' The mass flows are written first and the molar flow last, so the
                            ' molar flow read from the stream at the start is the last value
                            ' applied.
                            objFluidTo.MassFlows.SetValues(dblOutletPhaseFlows)
                            objFluidTo.MolarFlow.SetValue(dblOLGAOutletMolarFlow)
                            Call mobjDynContainer.UpdateStreamFluidFromFluid(objStream, objFluidTo, True)
                        Else
                            ' With no outward flow, the duplicate is passed to the helper with
                            ' zero phase flows and the True flag. Only its mole fractions are then
                            ' set, and the update flag is False instead of True.
                            objFluidTo = objStream.DuplicateFluid
                            strTrace = objStream.name
                            dblOLGAOutletMoleFracs = Update_HYSYS_Fluid_MoleFrac_From_OLGA(strTrace, objFluidTo, 0.0#, 0.0#, 0.0#, True)
                            objFluidTo.MolarFractions.SetValues(dblOLGAOutletMoleFracs)
                            Call mobjDynContainer.UpdateStreamFluidFromFluid(objStream, objFluidTo, False)
                        End If
                    End If
                End If
GetNextStream:
            Next iBoundsIndx

            ' A list of the non-empty streams is built on each pass, but only the outlet pass
            ' hands it to GetStreamsPropertiesFromFluids, after every outlet has been written.
            vObjStrmsBC = New Collections.Generic.List(Of Object)
            For iBoundsIndx = 0 To vObjStrms.Length - 1
                If vObjStrms(iBoundsIndx) IsNot Nothing Then
                    vObjStrmsBC.Add(vObjStrms(iBoundsIndx))
                End If
            Next iBoundsIndx
            If iStreamType = 1 Then
                mobjDynContainer.GetStreamsPropertiesFromFluids(vObjStrmsBC.ToArray)
            End If

        Next iStreamType
        Exit Sub
' A run-time error ends the whole method here, so streams after the failing one are not updated on
' this call.
MethodError:
        strTrace = "METHOD -- Update_HYSYS_Outlet_P_T_MoleFlow_MoleFrac_From_OLGA: " & Err.Description
        Call ReportError(strTrace)
    End Sub

    ''' <summary>
    ''' Compositional case, applied to an inlet with negative mass flow or an outlet with positive
    ''' mass flow. Boundaries get component mass flows from OLGA's phase mass fractions times the
    ''' estimated phase flows, optionally corrected for pressure difference. Sources get OLGA's
    ''' source mole fractions. Other streams are left as they are.
    ''' </summary>
    Private Sub Update_HYSYS_From_Compositional_OLGA()
        'Parameters:
        Dim i As Short
        Dim iBoundsIndx As Short
        Dim iStreamType As Short  'Outlet stream or Inlet stream
        Dim iDrillFluidIndx As Short
        Dim iImaginaryIndx As Short
        'Thermo Variables:
        Dim objFluidTo As HYSYS.Fluid
        ' One element per component, as the stream's own arrays hold.
        Dim dblOutletComponantMoleFrac() As Double = New Double(CInt(mirfvComponentCount.Value) - 1) {}
        Dim dblOutletComponantMassFlow() As Double = New Double(CInt(mirfvComponentCount.Value) - 1) {}
        'Unit Process Variables:
        Dim objStream As HYSYS.ProcessStream
        Dim dblOutletTotalMassFlow As Double
        Dim dblOutletTotalMolarFlow As Double
        Dim vObjStrms() As Object
        Dim vBCSS() As Double
        ' Both counters start at -1 and are raised before use, so the first boundary and the first
        ' source each read index 0. They carry on from the inlet pass into the outlet pass.
        Dim iCountImaginary As Short = -1
        Dim iCountBoundary As Short = -1
        Dim dblEstBGasF As Double
        Dim dblEstBOilF As Double
        Dim dblEstBWaterF As Double
        Dim i1 As Short
        Dim dblEstSumFlows As Double
        Dim dblPressure As Double
        Dim dblBPress As Double
        Dim dblDeltaP As Double
        Dim blnMoveOn As Boolean
        Dim blnBoundaryTag As Boolean
        Dim strTrace As String
        Dim i2 As Short

        On Error GoTo MethodError

        For iStreamType = 0 To 1
            If iStreamType = 0 Then
                vObjStrms = miofvHYSYSInlets.Objects
                vBCSS = mirfvInletBoundaryCB.Values
            Else
                vObjStrms = miofvHYSYSOutlets.Objects
                vBCSS = mirfvOutletSourceCB.Values
            End If
            For iBoundsIndx = 0 To UBound(vObjStrms)
                If vObjStrms(iBoundsIndx) IsNot Nothing Then
                    ' An inlet with a non-zero flag or an outlet with a zero flag is a boundary.
                    ' For example, an inlet with flag 1 gives True Xor False = True, and an outlet
                    ' with flag 1 gives False Xor False = False, which makes it a source.
                    blnBoundaryTag = (iStreamType = 0) Xor (vBCSS(iBoundsIndx) = 0)
                    objStream = CType(vObjStrms(iBoundsIndx), HYSYS.ProcessStream)
                    dblOutletTotalMolarFlow = objStream.MolarFlowValue
                    dblOutletTotalMassFlow = objStream.MassFlowValue
                    ' The first test uses the stream's own mass flow: an inlet moves on only when
                    ' the flow is negative, an outlet only when it is positive, and zero never
                    ' moves on.
                    blnMoveOn = (iStreamType = 0 And dblOutletTotalMassFlow < 0#) Or (iStreamType = 1 And dblOutletTotalMassFlow > 0#)
                    ' Counters are raised for every non-empty stream, including those skipped
                    ' below, so they stay aligned with OLGA's arrays.
                    If blnBoundaryTag Then
                        iCountBoundary = iCountBoundary + 1
                    Else
                        iCountImaginary = iCountImaginary + 1
                    End If
                    If blnBoundaryTag Then
                        dblEstBGasF = mdblEstBFlows(0, iCountBoundary)
                        dblEstBOilF = mdblEstBFlows(1, iCountBoundary)
                        dblEstBWaterF = mdblEstBFlows(2, iCountBoundary)
                        'If rvWritePFEquations.Value = 1,  then we are using OLGA's algorithm of adjusting massflow boundary values for dP...  DP =Pipe.Boundary.Pressure(i) - Mp.PressureC(Line.NbrN1(i,1))
                        If mirvWritePFEquations.Value = 1.0# Then
                            dblPressure = objStream.Pressure.Value
                            dblBPress = mirfvBoundaryPress.Values(iCountBoundary)
                            dblDeltaP = (dblPressure - dblBPress)
                            ' Each phase flow is shifted by its boundary derivative times the
                            ' stream pressure minus OLGA's boundary pressure, times 1000. For a
                            ' derivative of 0.002 and pressures of 101 and 100, the gas flow grows
                            ' by 0.002 × 1 × 1000 = 2.
                            dblEstBGasF = dblEstBGasF + mirfvBoundaryDerivs.Values(OLGAphase_enum.olgaGas, iCountBoundary) * dblDeltaP * 1000
                            dblEstBOilF = dblEstBOilF + mirfvBoundaryDerivs.Values(OLGAphase_enum.olgaOil, iCountBoundary) * dblDeltaP * 1000
                            dblEstBWaterF = dblEstBWaterF + mirfvBoundaryDerivs.Values(OLGAphase_enum.olgaWater, iCountBoundary) * dblDeltaP * 1000
                        End If
                        dblEstSumFlows = dblEstBGasF + dblEstBOilF + dblEstBWaterF
                        ' For boundaries the decision is redone from the estimated phase sum and
                        ' replaces the one based on the stream's mass flow.
                        blnMoveOn = (iStreamType = 0 And dblEstSumFlows < 0#) Or (iStreamType = 1 And dblEstSumFlows > 0#)
                    End If
                    If blnMoveOn Then
                        If blnBoundaryTag Then
                            ' Math.Sign gives -1, 0 or 1, so a negative product means opposite
                            ' non-zero signs; a phase with zero flow never warns.
                            If Math.Sign(dblEstBGasF) * Math.Sign(dblEstSumFlows) < 0 Then
                                Call mobjContainer.Trace("WARNING " & mobjContainer.name & ": " & FormatNumber(Math.Abs(dblEstBGasF), 5) & " kg/s Flow of gas phase in stream " & objStream.name & " is counter to the overall flow. ", False)
                            End If
                            If Math.Sign(dblEstBOilF) * Math.Sign(dblEstSumFlows) < 0 Then
                                Call mobjContainer.Trace("WARNING " & mobjContainer.name & ": " & FormatNumber(Math.Abs(dblEstBOilF), 5) & " kg/s Flow of oil phase in stream " & objStream.name & " is counter to the overall flow. ", False)
                            End If
                            If Math.Sign(dblEstBWaterF) * Math.Sign(dblEstSumFlows) < 0 Then
                                Call mobjContainer.Trace("WARNING " & mobjContainer.name & ": " & FormatNumber(Math.Abs(dblEstBWaterF), 5) & " kg/s Flow of water phase in stream " & objStream.name & " is counter to the overall flow. ", False)
                            End If
                            For i1 = 0 To CInt(mirfvComponentCount.Value - 1)
                                ' Each component's mass flow sums its mass fraction times the flow
                                ' over the three phases; gas 0.5 × 4, oil 0.1 × -2 and water 0 × 1
                                ' give 1.8.
                                dblOutletComponantMassFlow(i1) = mirfvBoundaryGasMassFracs.Values(i1, iCountBoundary) * dblEstBGasF + mirfvBoundaryOilMassFracs.Values(i1, iCountBoundary) * dblEstBOilF + mirfvBoundaryWaterMassFracs.Values(i1, iCountBoundary) * dblEstBWaterF
                                ' A component flowing against the net flow is traced and then set
                                ' to zero, so the written total can differ from the estimated sum.
                                If Math.Sign(dblOutletComponantMassFlow(i1)) * Math.Sign(dblEstSumFlows) < 0 Then
                                    Call mobjContainer.Trace("WARNING " & mobjContainer.name & ": " & FormatNumber(dblOutletComponantMassFlow(i1), 5) & " kg/s Flow of " & mitfvComponentNames.Values(i1) & " at " & objStream.name & " is counter to the overall flow. " & "Component mass balance inconsistencies will result.", True)
                                    dblOutletComponantMassFlow(i1) = 0.0#
                                End If
                            Next i1
                            objFluidTo = objStream.DuplicateFluid
                            ' Only the component mass flows are set on the duplicate before it is
                            ' written; temperature and pressure are not set here.
                            objFluidTo.MassFlows.SetValues(dblOutletComponantMassFlow)
                            Call mobjDynContainer.UpdateStreamFluidFromFluid(objStream, objFluidTo, True)
                        Else
                            For i2 = 0 To CInt(mirfvComponentCount.Value - 1)
                                ' Sources take OLGA's mole fractions for the current source index;
                                ' no flow, temperature or pressure is set here.
                                dblOutletComponantMoleFrac(i2) = mirfvOLGASourceMoleFracs.Values(i2, iCountImaginary)
                            Next i2
                            objFluidTo = objStream.DuplicateFluid
                            objFluidTo.MolarFractions.SetValues(dblOutletComponantMoleFrac)
                            Call mobjDynContainer.UpdateStreamFluidFromFluid(objStream, objFluidTo, True)
                        End If
                    End If
                End If
            Next iBoundsIndx
        Next iStreamType
        Exit Sub
' As in the other updates, an error stops the remaining streams for this call.
MethodError:
        strTrace = "METHOD -- Update_HYSYS_From_Compositional_OLGA: " & Err.Description
        Call ReportError(strTrace)
    End Sub

    ''' <summary>
    ''' Updates temperature only. It uses the same boundary/source classification and running
    ''' counters as the compositional update and writes OLGA's boundary or source temperature into a
    ''' duplicate of each qualifying stream.
    ''' </summary>
    Private Sub Update_HYSYS_T_From_Compositional_OLGA()
        'Parameters:
        Dim iBoundsIndx As Short
        Dim iStreamType As Short  'Outlet stream or Inlet stream
        Dim iBoundaryCounter As Short = -1
        Dim iImaginaryCounter As Short = -1
        'Thermo Variables:
        Dim objFluidTo As HYSYS.Fluid
        'Unit Process Variables:
        Dim objStream As HYSYS.ProcessStream
        Dim dblOutletTotalMassFlow As Double
        Dim vObjStrms() As Object
        Dim vBCSS() As Double
        Dim blnBoundaryTag As Boolean
        Dim strTrace As String

        On Error GoTo MethodError

        For iStreamType = 0 To 1
            If iStreamType = 0 Then
                vObjStrms = miofvHYSYSInlets.Objects
                vBCSS = mirfvInletBoundaryCB.Values
            Else
                vObjStrms = miofvHYSYSOutlets.Objects
                vBCSS = mirfvOutletSourceCB.Values
            End If
            For iBoundsIndx = 0 To UBound(vObjStrms)
                If vObjStrms(iBoundsIndx) IsNot Nothing Then
                    ' Counters are raised for every non-empty stream, whether or not it passes the
                    ' flow test below, so indexes stay aligned.
                    blnBoundaryTag = (iStreamType = 0) Xor (vBCSS(iBoundsIndx) = 0)
                    objStream = CType(vObjStrms(iBoundsIndx), HYSYS.ProcessStream)
                    dblOutletTotalMassFlow = objStream.MassFlowValue
                    If blnBoundaryTag Then
                        iBoundaryCounter = iBoundaryCounter + 1
                    Else
                        iImaginaryCounter = iImaginaryCounter + 1
                    End If
                    ' There is no estimated-flow override here, so a boundary is skipped whenever
                    ' the stream's own mass flow fails the sign test.
                    If (iStreamType = 0 And dblOutletTotalMassFlow < 0#) Or (iStreamType = 1 And dblOutletTotalMassFlow > 0#) Then
                        If blnBoundaryTag Then
                            objFluidTo = objStream.DuplicateFluid
                            objFluidTo.Temperature.Value = mirfvBoundaryTemps.Values(iBoundaryCounter)
                            Call mobjDynContainer.UpdateStreamFluidFromFluid(objStream, objFluidTo, True)
                        Else
                            objFluidTo = objStream.DuplicateFluid
                            objFluidTo.Temperature.Value = mirfvSourceTemps.Values(iImaginaryCounter)
                            'Update the stream
                            Call mobjDynContainer.UpdateStreamFluidFromFluid(objStream, objFluidTo, True)
                        End If
                    End If
                End If
            Next iBoundsIndx
        Next iStreamType
        Exit Sub
MethodError:
        strTrace = "METHOD -- Update_HYSYS_T_From_Compositional_OLGA: " & Err.Description
        Call ReportError(strTrace)
    End Sub

    ''' <summary>
    ''' Reads temperature, pressure and mass flow for one stream from the source definition strings
    ''' and writes them into that stream in dynamics mode, then records a message. sourceName
    ''' selects the string, and a non-empty fluidName adds a second required substring and selects
    ''' the drilling-fluid message wording.
    ''' </summary>
    Private Sub Update_HYSYS_Inlet_P_T_MassFlow_From_OLGA(ByRef sourceName As String, ByRef fluidName As String, ByRef stream As HYSYS.ProcessStream)
        'Parameters:
        Dim intIndex As Integer
        Dim intIndex1 As Integer
        Dim intIndex2 As Integer
        Dim iTempPresFlow As Short
        Dim blnNumber As Boolean
        Dim blnContinue As Boolean
        Dim strTempVal As String
        Dim strFoundString As String
        Dim strNumberString As String
        Dim dblValue As Double
        Dim iValueLen As Short
        Dim strValue As String
        ' Each value starts as HEmpty and is applied only if parsing replaced it, so a keyword
        ' missing from the text leaves that property unset.
        Dim dblTemperature As Double = HYSYS.EmptyValue_enum.HEmpty
        Dim dblPressure As Double = HYSYS.EmptyValue_enum.HEmpty
        Dim dblMassFlow As Double = HYSYS.EmptyValue_enum.HEmpty
        Dim i As Short
        Dim objFluid As HYSYS.Fluid
        Dim blnMessage As Boolean
        Dim intLoc As Short
        Dim strTrace As String

        On Error GoTo MethodError

        strNumberString = ""
        blnMessage = False

        ' The upper bound is UBound - 1: the parse leaves one empty slot after the last definition
        ' string. The loop does not stop on a match, so the last matching string wins.
        For intIndex = 0 To UBound(mitfvSourceDefinitionStrings) - 1
            'REQ00015
            'The OLGA HYSYS Link will support the use of both the working standard substitutions and the old biased (by location) substitution.  That is to say that,
            '- If the fluid names are blank then current "by location" style syntax is used,
            '- If the fluid names are provided then the new working standard substitutions style is used...
            'When we have fluidnames, check that the source name is in the definition string and also that the fluid name is
            '   found in the definition string after the source name location.
            If fluidName <> "" Then
                ' Both names are found with InStr over the whole string, so any string containing
                ' both texts qualifies, wherever they stand.
                If (InStr(mitfvSourceDefinitionStrings(intIndex), sourceName) > 0) And (InStr(mitfvSourceDefinitionStrings(intIndex), fluidName) <> 0) Then
                    intLoc = intIndex
                    'Do the following for temperature (k=0), pressure (k=1) and massflow() (k=2)
                    For intIndex1 = 0 To 2
                        If intIndex1 = 0 Then strFoundString = "TEMPERATURE"
                        If intIndex1 = 1 Then strFoundString = "PRESSURE"
                        If intIndex1 > 1 Then strFoundString = "MASSFLOW"

                        iTempPresFlow = Len(strFoundString)
                        'Check to see if word temperature is in the line
                        If InStr(mitfvSourceDefinitionStrings(intIndex), strFoundString) > 0 Then
                            ' Only the first occurrence of the keyword is used; intIndex2 is its
                            ' 1-based start, so intIndex2 + iTempPresFlow is the first character
                            ' after it.
                            intIndex2 = InStr(mitfvSourceDefinitionStrings(intIndex), strFoundString)
                            'Left parse the line up to and including temperature
                            strTempVal = Left(mitfvSourceDefinitionStrings(intIndex), intIndex2 - 1 + iTempPresFlow)
                            'Search for the "=" starting from temp.  First set variable which states whether the string is numeric to false.
                            blnNumber = False
                            iValueLen = 0
                            ' The window after the keyword grows one character at a time until it
                            ' holds "=", which leaves i as the position of "=" within the window.
                            ' For "TEMPERATURE=45" the window "=" gives i = 1, so the value starts
                            ' at intIndex2 + iTempPresFlow + i, just after "=".
                            Do Until blnNumber 'Start the parse of the line after temperature
                                strValue = Mid(mitfvSourceDefinitionStrings(intIndex), intIndex2 + iTempPresFlow, iValueLen)
                                i = InStr(strValue, "=")
                                If i > 0 Then
                                    blnNumber = True
                                End If
                                iValueLen = iValueLen + 1
                            Loop
                            'Find the next group of characters which are numeric.  This could be the source number, the temperature, mass flow or	pressure value.
                            iValueLen = 1
                            strValue = ""
                            blnContinue = True
                            ' Characters after "=" are taken while the text stays numeric and the
                            ' line goes on, and the last numeric prefix is kept. For
                            ' "TEMPERATURE=45.5,", the prefixes "4", "45", "45." and "45.5" pass, and
                            ' "45.5," stops the loop, giving 45.5.
                            Do While blnContinue
                                strNumberString = strValue
                                strValue = Mid(mitfvSourceDefinitionStrings(intIndex), intIndex2 + iTempPresFlow + i, iValueLen)
                                ' The length test stops the loop at the end of the string, where
                                ' Mid returns fewer characters than asked; a number ending the
                                ' string would otherwise stay numeric on every pass.
                                blnContinue = IsNumeric(strValue) And Len(strValue) = iValueLen
                                iValueLen = iValueLen + 1
                            Loop
                            ' If no numeric prefix was found, the trimmed text is empty, the
                            ' conversion to Double raises an error and control goes to
                            ' MethodError, so the stream is not written.
                            dblValue = Trim(strNumberString)
                            ' blnMessage keeps the CanModifyStream result from the last keyword
                            ' parsed and only picks the wording of the message below.
                            blnMessage = stream.CanModifyStream
                            If intIndex1 = 0 Then
                                dblTemperature = dblValue
                            ElseIf intIndex1 = 1 Then
                                dblPressure = dblValue
                            Else
                                dblMassFlow = dblValue
                            End If
                        End If
                    Next intIndex1
                End If
                'USE THIS listING ONLY IF NO THE WORKING STANDARD SUBSTITUTIONS ARE PROVIDED
            ElseIf InStr(mitfvSourceDefinitionStrings(intIndex), sourceName) > 0 Then
                ' This branch runs only when fluidName is empty and the string contains the source
                ' name; the keyword parse below repeats the one above step for step.
                intLoc = intIndex

                strFoundString = Find_SourceDRILLINGFLUID_Name(sourceName)
                '******************Do the following for temperature (k=0), pressure (k=1) and massflow(k=2)********************
                For intIndex1 = 0 To 2
                    If intIndex1 = 0 Then strFoundString = "TEMPERATURE"
                    If intIndex1 = 1 Then strFoundString = "PRESSURE"
                    If intIndex1 > 1 Then strFoundString = "MASSFLOW"

                    iTempPresFlow = Len(strFoundString)
                    'Check to see if word temperature is in the line
                    If InStr(mitfvSourceDefinitionStrings(intIndex), strFoundString) > 0 Then
                        intIndex2 = InStr(mitfvSourceDefinitionStrings(intIndex), strFoundString)
                        'Left parse the line up to and including temperature
                        strTempVal = Left(mitfvSourceDefinitionStrings(intIndex), intIndex2 - 1 + iTempPresFlow)
                        'Search for the "=" starting from temp.  First set variable which states whether the string is numeric to false.
                        blnNumber = False
                        iValueLen = 0
                        Do Until blnNumber  'Start the parse of the line after Temperature
                            strValue = Mid(mitfvSourceDefinitionStrings(intIndex), intIndex2 + iTempPresFlow, iValueLen)
                            i = InStr(strValue, "=")
                            If i > 0 Then
                                blnNumber = True
                            End If
                            iValueLen = iValueLen + 1
                        Loop

                        'Find the next group of characters which are numeric.  This could be the source number, the temperature, mass flow or	pressure value.
                        iValueLen = 1
                        strValue = ""
                        blnContinue = True

                        Do While blnContinue
                            strNumberString = strValue

                            strValue = Mid(mitfvSourceDefinitionStrings(intIndex), intIndex2 + iTempPresFlow + i, iValueLen)

                            ' As above, characters are taken while the text stays numeric and Mid
                            ' still returns the full requested length.
                            blnContinue = IsNumeric(strValue) And Len(strValue) = iValueLen
                            iValueLen = iValueLen + 1
                        Loop

                        dblValue = Trim(strNumberString)
                        blnMessage = stream.CanModifyStream
                        If intIndex1 = 0 Then
                            dblTemperature = dblValue
                        ElseIf intIndex1 = 1 Then
                            dblPressure = dblValue
                        Else
                            dblMassFlow = dblValue
                        End If
                    End If
                Next intIndex1
            End If
        Next intIndex

        'Central location to update process stream temp, pres. and massflow.

        objFluid = stream.DuplicateFluid
        ' The duplicate is written back even when no string matched, with none of the three
        ' properties set on it.
        If dblTemperature <> HYSYS.EmptyValue_enum.HEmpty Then objFluid.Temperature.SetValue(dblTemperature)

        If dblPressure <> HYSYS.EmptyValue_enum.HEmpty Then objFluid.Pressure.SetValue(dblPressure)

        If dblMassFlow <> HYSYS.EmptyValue_enum.HEmpty Then objFluid.MassFlow.SetValue(dblMassFlow)

        ' Only solver mode 1 writes the stream; in any other mode the parsed values are dropped
        ' and a trace asks for dynamics mode, while the history message below is still recorded.
        If mirvSolverMode.Value = 1 Then
            'Force fluid properties update
            Call mobjDynContainer.UpdateStreamFluidFromFluid(stream, objFluid, False)
        Else
            Call mobjContainer.Trace("OLGALink not designed for Steady State operation, please switch to dynamics mode", False)
        End If

        ' The message wording depends on whether a fluid name was given and on blnMessage, and it
        ' includes the OLGA simulation time.
        If fluidName <> "" Then
            If blnMessage Then
                mstrTraceMsg = "'HYSYS Mud Stream'=" & stream.name & ", T, P, MassFlow set by 'OLGA Source w/ Drilling Fluid'=" & sourceName & " values (Stream is Flashed), Current OLGA Simulation Time=" & mirvOlgaSimTime.Value & "sec."
            Else
                mstrTraceMsg = "'HYSYS Mud Stream'=" & stream.name & ", T, P, MassFlow set by 'OLGA Source w/ Drilling Fluid'=" & sourceName & " values (Stream not Flashed), Current OLGA Simulation Time=" & mirvOlgaSimTime.Value & "sec."
            End If
        Else
            If blnMessage Then
                mstrTraceMsg = "'HYSYS Inlet Stream'=" & stream.name & ", T, P, MassFlow set by 'OLGA Source/Boundary'=" & sourceName & " values (Stream is not Flashed), Current OLGA Simulation Time=" & mirvOlgaSimTime.Value & "sec."
            Else
                mstrTraceMsg = "'HYSYS Inlet Stream'=" & stream.name & ", T, P, MassFlow set by 'OLGA Source/Boundary'=" & sourceName & " values (Stream not Flashed), Current OLGA Simulation Time=" & mirvOlgaSimTime.Value & "sec."
            End If
        End If
        strTrace = mstrTraceMsg
        Call UpdateMessageHistory(strTrace)
        Exit Sub
' An error during parsing or the update skips everything after it, including the history message.
MethodError:
        strTrace = "METHOD -- Update_HYSYS_Inlet_P_T_MassFlow_From_OLGA: " & Err.Description
        Call ReportError(strTrace)
    End Sub


End Class
End Namespace
