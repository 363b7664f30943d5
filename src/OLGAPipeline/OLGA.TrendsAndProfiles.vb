' Part of the OLGA class, this code turns OLGA's per-phase mass flows into a mole-fraction vector
' for a HYSYS stream, and manages the user's trend and profile rows. The mole fractions come from
' blending the compositions of the stream's flashed vapour, light-liquid and heavy-liquid phases,
' each weighted by the moles implied by the OLGA flows. Trend and profile rows are held as
' parallel HYSYS variable arrays (positions or branches, tags, units, type enums, components,
' component indices), so one index names the same row in each. Trend rows feed a case data table
' rebuilt by BuildTrendTable and are filled by UpdateTrends from the OLGA client. Profile rows are
' switched on one at a time, and UpdatePlot labels the plot made by CreatePlot from the enabled
' row. Errors go to ReportError.
Imports HYSYS

Imports Aspen.OpcDaNet

Namespace OLGAPipeline
Partial Public Class OLGA

    ''' <summary>
    ''' Returns a mole-fraction vector for the stream, built from the three OLGA mass flows and the
    ''' stream's own flashed phases. When boolUseTheFluidComposition is set, the passed flows are
    ''' ignored and replaced by the HYSYS phase flows. On a negative total or any error, the caller
    ''' receives the function's unset value, Nothing.
    ''' </summary>
    Public Function Update_HYSYS_Fluid_MoleFrac_From_OLGA(ByRef strmName As String, _
                                                          ByRef objFluid As HYSYS.Fluid, _
                                                          ByVal olgaGasMassFlow As Double, _
                                                          ByVal olgaOilMassFlow As Double, _
                                                          ByVal olgaH2OMassFlow As Double, _
                                                          ByVal boolUseTheFluidComposition As Boolean) As Double()

        Dim dblGasMoles As Double
        Dim dblLiqMoles As Double

        Dim virPhaseMoleFracs() As Double
        Dim objGas As FluidPhase
        Dim objOil As FluidPhase
        Dim objH2O As FluidPhase

        Dim intCount As Short

        Dim liquid_MassFlow As Double
        Dim total_MassFlow As Double

        ' Any error jumps to ErrorTrap, which reports it and returns the unset result.
        On Error GoTo ErrorTrap

        Dim boolGasPhase As Boolean = False
        Dim boolOilPhase As Boolean = False
        Dim boolWatPhase As Boolean = False

        'get the hysys phases
        ' The code below overrides the flows passed by the UDF interface procedure for O2OLGA and OLGA2O.
        Call Update_HYSYS_FluidPhases(objFluid, objGas, objOil, objH2O)

        If boolUseTheFluidComposition Then

          ' The HYSYS phase mass flows are negated. A phase flow of -2.0 therefore becomes an OLGA
          ' flow of 2.0, and a positive HYSYS flow becomes negative.
          If objGas IsNot Nothing Then olgaGasMassFlow = -objGas.MassFlowValue
          If objOil IsNot Nothing Then olgaOilMassFlow = -objOil.MassFlowValue
          If objH2O IsNot Nothing Then olgaH2OMassFlow = -objH2O.MassFlowValue

        Else

          ' Negative OLGA flows are clamped to zero; for example, -0.3 becomes 0. This means the
          ' total below cannot be negative on this branch.
          olgaGasMassFlow = IIf(olgaGasMassFlow < 0, 0, olgaGasMassFlow)
          olgaOilMassFlow = IIf(olgaOilMassFlow < 0, 0, olgaOilMassFlow)
          olgaH2OMassFlow = IIf(olgaH2OMassFlow < 0, 0, olgaH2OMassFlow)

        End If
        total_MassFlow = olgaGasMassFlow + olgaOilMassFlow + olgaH2OMassFlow
        ' A negative total can only come from the negated HYSYS flows above. It leaves the stream
        ' untouched and returns Nothing.
        If total_MassFlow < 0.0 Then
          mstrTraceMsg = "OLGA has all phase flows negative and yet the HYSYS stream flow is positive for an Outlet.  This should never happen.  The Outlet composition will not be updated.  Please check your model configuration."
          mobjContainer.Trace(mstrTraceMsg, True)
          Return Update_HYSYS_Fluid_MoleFrac_From_OLGA

        ElseIf total_MassFlow = 0.0 Then
          ' With zero total flow, the stream keeps its current composition.
          Return objFluid.MolarFractions.Values
        End If
        ' The liquid total is summed before the checks below can zero the oil or water flow. Later
        ' uses therefore see the liquid total as it was here.
        liquid_MassFlow = olgaOilMassFlow + olgaH2OMassFlow

        'Below has been introduced to check if Hysys stream flashes with 0 molar flows
        If Not objGas Is Nothing Then
          If objGas.MolarFlowValue <> 0 Then boolGasPhase = True
        End If

        If Not objOil Is Nothing Then
          If objOil.MolarFlowValue <> 0 Then boolOilPhase = True
        End If

        If Not objH2O Is Nothing Then
          If objH2O.MolarFlowValue <> 0 Then boolWatPhase = True
        End If



        ' A phase that OLGA reports and the flash does not yield has its OLGA flow set to 0.
        If Not boolGasPhase And olgaGasMassFlow > 0.0 Then
          mstrTraceMsg = "HYSYS Stream: " & strmName & " flash yields 0 flow for a GAS Phase that OLGA says is present. The OLGA flow is set to 0, Current OLGA Simulation Time=" & CStr(mirvOlgaSimTime.Value) & "sec."
          mobjContainer.Trace(mstrTraceMsg, True)
          ' Zeroing the gas flow sends the final blend down a branch that ignores vapour.
          olgaGasMassFlow = 0.0

        End If
        If Not boolOilPhase And olgaOilMassFlow > 0.0 Then
          mstrTraceMsg = "HYSYS Stream: " & strmName & " flash yields 0 flow for a Oil Phase that OLGA says is present. The OLGA flow is set to 0, Current OLGA Simulation Time=" & CStr(mirvOlgaSimTime.Value) & "sec."
          mobjContainer.Trace(mstrTraceMsg, True)
          olgaOilMassFlow = 0.0

        End If

        If Not boolWatPhase And olgaH2OMassFlow > 0.0 Then
          mstrTraceMsg = "HYSYS Stream: " & strmName & " flash yields 0 flow for a H2O Phase that OLGA says is present. The OLGA flow is set to 0, Current OLGA Simulation Time=" & CStr(mirvOlgaSimTime.Value) & "sec."
          mobjContainer.Trace(mstrTraceMsg, True)
          olgaH2OMassFlow = 0.0
        End If
        ' With nothing left to flow, the stream's current composition is kept as for a zero total.
        If olgaGasMassFlow = 0.0 And liquid_MassFlow = 0.0 Then Return objFluid.MolarFractions.Values

        ' When exactly one phase flashed with flow, that phase's composition is returned directly,
        ' whatever split OLGA reports. For example, if only oil flashed, the oil phase fractions
        ' are returned even if OLGA reports gas.
        If boolOilPhase And Not boolWatPhase And Not boolGasPhase Then
          Return objOil.MolarFractions.Values
        ElseIf boolWatPhase And Not boolOilPhase And Not boolGasPhase Then
          Return objH2O.MolarFractions.Values
        ElseIf boolGasPhase And Not boolWatPhase And Not boolOilPhase Then
          Return objGas.MolarFractions.Values
        End If


        ' This array is sized like the stream's component list and zeroed, so it stays all zeros
        ' when none of the liquid cases below applies.
        Dim virLiquidMolarFracs() As Double = objFluid.MolarFractions.Values
        For intCount = 0 To UBound(virLiquidMolarFracs)
          virLiquidMolarFracs(intCount) = 0.0
        Next intCount
        ' The liquid cases depend on which liquid phases flashed. A single flashed liquid phase
        ' takes the whole liquid mass total.
        If boolWatPhase And Not boolOilPhase And liquid_MassFlow > 0.0 Then
          virLiquidMolarFracs = objH2O.MolarFractions.Values
          ' Moles are mass divided by molecular weight; for example, 36 over 18 gives 2 liquid
          ' moles.
          dblLiqMoles = liquid_MassFlow / objH2O.MolecularWeightValue

        ElseIf boolOilPhase And Not boolWatPhase And liquid_MassFlow > 0.0 Then
          virLiquidMolarFracs = objOil.MolarFractions.Values
          dblLiqMoles = liquid_MassFlow / objOil.MolecularWeightValue

        ElseIf boolOilPhase And boolWatPhase And liquid_MassFlow > 0.0 Then

          Dim virOilMolarFracs() As Double = objOil.MolarFractions.Values
          Dim virH2OMolarFracs() As Double = objH2O.MolarFractions.Values
          ' With both liquids present, each uses its own corrected OLGA flow, so the liquid moles
          ' reflect any zeroing done above.
          Dim dblH2OMoles As Double = olgaH2OMassFlow / objH2O.MolecularWeight.Value
          Dim dblOilMoles As Double = olgaOilMassFlow / objOil.MolecularWeight.Value

          dblLiqMoles = dblH2OMoles + dblOilMoles
          ' This is a mole-weighted average. With 2 oil moles at 0.1 and 1 water mole at 0.9 for a
          ' component, the result is (0.2 + 0.9) / 3 = 0.367.
          If dblLiqMoles <> 0.0 Then
            For intCount = 0 To UBound(virOilMolarFracs)
              virLiquidMolarFracs(intCount) = (virOilMolarFracs(intCount) * dblOilMoles _
                                             + virH2OMolarFracs(intCount) * dblH2OMoles) / dblLiqMoles
            Next intCount
          End If
        End If

        Dim virVaporMolarFracs() As Double
        ' Without a gas phase object, the vapour vector is the stream's vector zeroed, so it has
        ' the right length for the blend.
        If Not objGas Is Nothing Then
          virVaporMolarFracs = objGas.MolarFractions.Values
        Else
          virVaporMolarFracs = objFluid.MolarFractions.Values
          For intCount = 0 To UBound(virVaporMolarFracs)
            virVaporMolarFracs(intCount) = 0.0
          Next intCount
        End If
        ' Gas moles are only counted when the flash gave a gas phase and OLGA still has gas flow.
        ' Otherwise the vapour fractions are zeroed so they cannot enter the blend.
        If boolGasPhase And olgaGasMassFlow > 0.0 Then

          dblGasMoles = olgaGasMassFlow / objGas.MolecularWeightValue

        Else
          For intCount = 0 To UBound(virVaporMolarFracs)
            virVaporMolarFracs(intCount) = 0.0
          Next intCount
        End If

        'Update the Molar Fractions of the Stream
        virPhaseMoleFracs = objFluid.MolarFractions.Values

        ' Gas and liquid are mixed by moles only when both flows are positive. For example, 3
        ' liquid moles at 0.2 and 1 gas mole at 0.6 give (0.6 + 0.6) / 4 = 0.3. Otherwise the
        ' result is the vapour vector alone, or else the liquid vector.
        If olgaGasMassFlow > 0.0 And liquid_MassFlow > 0.0 _
        And (dblLiqMoles + dblGasMoles = 0.0) = False Then
          For intCount = 0 To UBound(virLiquidMolarFracs)
            virPhaseMoleFracs(intCount) = (virLiquidMolarFracs(intCount) * dblLiqMoles + virVaporMolarFracs(intCount) * dblGasMoles) _
                  / (dblLiqMoles + dblGasMoles)
          Next intCount
        ElseIf olgaGasMassFlow > 0.0 Then
          virPhaseMoleFracs = virVaporMolarFracs
        Else
          virPhaseMoleFracs = virLiquidMolarFracs
        End If
        Return virPhaseMoleFracs


        Exit Function
' Errors are reported with the method name, and the function returns its unset value.
ErrorTrap:
        ReportError("METHOD -- Update_HYSYS_Fluid_MoleFrac_From_OLGA: " & Err.Description)
        Exit Function
    End Function


    ''' <summary>
    ''' Fills the three ByRef outputs from the fluid's vapour, light-liquid and heavy-liquid phases.
    ''' </summary>
    Private Sub Update_HYSYS_FluidPhases(ByRef objFluid As HYSYS.Fluid, _
                                         ByRef objGasPhase As HYSYS.FluidPhase, _
                                         ByRef objOilPhase As HYSYS.FluidPhase, _
                                         ByRef objH2OPhase As HYSYS.FluidPhase)
        'This procedure will find the fluid phases in a HYSYS fluid flow object.
        'This procedure assumes that it will not be passed any fluids that merely
        ' have a mass flow value at zero.  If the Phases is passed a zero mass flow
        ' fluid then something else as caused this so the fluid will not be updated
        ' to match OLGA's predicted fluid conditions.

        On Error Resume Next

        ' The outputs are cleared first because, with Resume Next, a phase property that raises
        ' leaves its output as it was. Clearing turns such a failure into Nothing, which the
        ' caller tests for.
        objGasPhase = Nothing
        objOilPhase = Nothing
        objH2OPhase = Nothing

        objGasPhase = objFluid.VapourPhase
        objOilPhase = objFluid.LightLiquidPhase
        objH2OPhase = objFluid.HeavyLiquidPhase

    End Sub

    ''' <summary>
    ''' Appends one trend row to every trend array. The row gets the placeholder position "New
    ''' Trend" and a var enum of -1, and takes its tag, unit and type from the initial-selection
    ''' variable. The method then opens the positions view and rebuilds the data table, which skips
    ''' rows still marked "New Trend".
    ''' </summary>
    Private Sub AddTrend()
        Dim typVarInfo As OLGAVariables.typOlgaVarInfo
        typVarInfo.varTag = ""
        typVarInfo.unit = ""

        On Error GoTo ErrorTrap

        OLGAVariables.GetOLGAVariableInfo(OLGAVariables.olgaVarEnum.ovIntialSelection, typVarInfo)
        Dim strComponent As String
        AddANewText(mitfvTRPositions, "New Trend")
        AddANewValue(mirfvTRVarEnums, -1)
        AddANewText(mitfvTRVarTags, typVarInfo.varTag)
        AddANewValue(mirfvTRValues, 0)
        AddANewText(mitfvTRUnits, typVarInfo.unit)
        AddANewValue(mirfvTRTypeEnums, typVarInfo.type)

        PositionViewFor = SelectionView_enum.ForTrend
        mobjContainer.OpenView("PositionsView")

        ' Component-typed variables default to the first component name with index 0. Other
        ' variables get empty text and an HEmpty index, so the component arrays stay the same
        ' length as the other trend arrays.
        If typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompBoundary Or typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompVolume Then
          strComponent = CStr(mitfvComponentNames.Values(0))
          AddANewText(mirfvTrendComponents, strComponent)
          AddANewValue(TrendComponentIndices, 0)
        Else
          AddANewText(mirfvTrendComponents, "")
          AddANewValue(TrendComponentIndices, HYSYS.EmptyValue_enum.HEmpty)
        End If

        BuildTrendTable()
        Exit Sub
ErrorTrap:
        ReportError("METHOD -- AddTrend: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Points trend row intRow at a new OLGA variable. Each array is read into a local array,
    ''' edited at intRow, and written back whole.
    ''' </summary>
    Private Function ChangeTrendVariable(ByRef enumTrendV As OLGAVariables.olgaVarEnum, ByRef intRow As Short) As Boolean
        Dim typVarInfo As OLGAVariables.typOlgaVarInfo
        typVarInfo.varTag = ""
        typVarInfo.unit = ""

        On Error GoTo ErrorTrap

        OLGAVariables.GetOLGAVariableInfo(OLGAVariables.olgaVarEnum.ovAL, typVarInfo)
        Dim strUnits() As String = mitfvTRUnits.Values
        Dim strVarTags() As String = mitfvTRVarTags.Values
        Dim dblTypeEnums() As Double = mirfvTRTypeEnums.Values
        Dim strPositions() As String = mitfvTRPositions.Values

        OLGAVariables.GetOLGAVariableInfo(enumTrendV, typVarInfo)
        strUnits(intRow) = typVarInfo.unit
        strVarTags(intRow) = typVarInfo.varTag
        dblTypeEnums(intRow) = typVarInfo.type
        ' The unit from the variable info is replaced by the OLGA client's unit for
        ' "position.tag", using the row's position before it may be cleared below.
        strUnits(intRow) = mobjOlgaClient.GetUnitTable(mitfvTRPositions.Values(intRow) & "." & strVarTags(intRow))
        ' A type value of 15 clears the row's position.
        If dblTypeEnums(intRow) = 15 Then
          strPositions(intRow) = ""
        End If

        mitfvTRUnits.Values = strUnits
        mitfvTRVarTags.Values = strVarTags
        mirfvTRTypeEnums.Values = dblTypeEnums
        mitfvTRPositions.Values = strPositions

        Dim strComponents() As String = mirfvTrendComponents.Values
        If typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompBoundary Or typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompVolume Then
          ' An existing component choice is kept; a default component is only supplied when the
          ' row has none.
          If TrendComponentIndices.Values(intRow) = HYSYS.EmptyValue_enum.HEmpty Then
            strComponents(intRow) = CStr(mitfvComponentNames.Values(0))
            mirfvTrendComponents.Values = strComponents
            TrendComponentIndices.Variables(intRow) = 0
          End If
        Else
          TrendComponentIndices.Variables(intRow) = HYSYS.EmptyValue_enum.HEmpty
          strComponents(intRow) = ""
          mirfvTrendComponents.Values = strComponents
        End If
        Exit Function
ErrorTrap:
        ReportError("METHOD -- ChangeTrendVariable: " & Err.Description)
    End Function

    ''' <summary>
    ''' Fetches current values for the checked trend rows from the OLGA client and stores them in
    ''' the trend value variables. On success it clears the dirty flag and records the integrator
    ''' time.
    ''' </summary>
    Private Function UpdateTrends() As Boolean
        Dim boolAnyChecked As Boolean
        Dim dblTrendData(0) As Double
        Dim dblChecks() As Double
        Dim lstTags As New List(Of String)
        Dim strNames() As String = Nothing

        dblChecks = mirfvTrendVariableCheck.Values
        strNames = mitfvTrendVariableName.Values

        On Error GoTo ErrorTrap

        UpdateTrends = True
        Dim dblIndex, dblDataIndex As Double
        ' A row counts as checked only when its check value is exactly 1.
        For dblIndex = 0 To dblChecks.Length - 1
          If dblChecks(dblIndex) = 1 Then
            lstTags.Add(strNames(dblIndex))
            boolAnyChecked = True
          End If
        Next
        ' With no rows checked this gives an empty array, because the upper bound is -1.
        ReDim dblTrendData(lstTags.Count - 1)

        ' When the server is not ready, the function returns True but leaves the dirty flag and
        ' the trend time unchanged.
        If menumOlgaStatus <> OlgaStatus_enum.ServerReady Then Exit Function

        If boolAnyChecked Then
          If Not mobjOlgaClient.GetTrendPlotData(dblTrendData, lstTags) Then Return False
          dblDataIndex = 0
          ' Returned values come back in tag-list order. The data index advances only on a match,
          ' so with checks [1,0,1] the two values go to rows 0 and 2.
          For dblIndex = 0 To strNames.Length - 1
            If lstTags.Contains(strNames(dblIndex)) Then
              mirfvTRValues.Variables(dblIndex).Value = dblTrendData(dblDataIndex)
              dblDataIndex += 1
            End If
          Next
        End If

        mboolTRIsDirty = False
        mdblTrendTime = mobjContainer.SimulationCase.Solver.Integrator.CurrentTimeValue
        Exit Function
ErrorTrap:
        UpdateTrends = False
        ReportError("METHOD -- UpdateTrends: " & Err.Description)
    End Function

    ''' <summary>
    ''' Marks the trends dirty. While the integrator runs, it returns True and leaves the refresh
    ''' for later; otherwise it refreshes at once, which clears the flag on success.
    ''' </summary>
    Private Function UpDateTrendsOrSetDirty() As Boolean
        On Error GoTo ErrorTrap

        mboolTRIsDirty = True
        If mobjContainer.SimulationCase.Solver.Integrator.IsRunning Then Return True
        Return UpdateTrends()
ErrorTrap:
        ReportError("METHOD -- UpdateTrendsOrSetDirty: " & Err.Description)
    End Function

    ''' <summary>
    ''' Rebuilds the data table's variable list from the trend rows. The table is created once and
    ''' reused, and its definitions are cleared on each call so removed or changed rows do not
    ''' linger.
    ''' </summary>
    Private Function BuildTrendTable() As Boolean
        On Error GoTo ErrorTrap

        Dim strTableName As String = mobjContainer.name & " OLGA Trend data"
        If mtypTrendTable.pdt Is Nothing Then
          mtypTrendTable.pdt = mobjContainer.SimulationCase.DataTables.Add(strTableName)
        End If
        mtypTrendTable.pdt.VarDefinitions.RemoveAll()

        Dim strComponent As String
        Dim intRow As Short
        For intRow = 0 To UBound(mirfvTRValues.Values)
          If mitfvTRPositions.Values(intRow) <> "New Trend" Then
            If mirfvTRTypeEnums.Values(intRow) = OLGAVariables.olgaTypeEnum.otCompBoundary Or mirfvTRTypeEnums.Values(intRow) = OLGAVariables.olgaTypeEnum.otCompVolume Then
              strComponent = "(" & mirfvTrendComponents.Values(intRow) & ")"
            Else
              strComponent = ""
            End If
            ' One definition is added per row. With tag PT, component C1, unit bara and position
            ' X, the name is "PT(C1)bara at X" and the description is "PT bara at X".
            mtypTrendTable.pdt.VarDefinitions.Add(mirfvTRValues.Variables(intRow), _
                mitfvTRVarTags.Values(intRow) & strComponent & mitfvTRUnits.Values(intRow) & " at " & mitfvTRPositions.Values(intRow), _
                mitfvTRVarTags.Values(intRow) & " " & mitfvTRUnits.Values(intRow) & " at " & mitfvTRPositions.Values(intRow))
          End If
        Next
        Return True
ErrorTrap:
        ReportError("METHOD -- BuildTrendTable: " & Err.Description)
    End Function

    ''' <summary>
    ''' Appends a disabled profile row with a var enum of 825, taking its unit and type from the
    ''' ovAL variable.
    ''' </summary>
    Private Sub AddProfile()
        Dim typVarInfo As OLGAVariables.typOlgaVarInfo
        typVarInfo.varTag = ""
        typVarInfo.unit = ""

        On Error GoTo ErrorTrap

        OLGAVariables.GetOLGAVariableInfo(OLGAVariables.olgaVarEnum.ovAL, typVarInfo)
        AddANewValue(mirfvPRVarEnums, 825)
        AddANewValue(mirfvPREnable, 0)
        AddANewText(mitfvPRUnits, typVarInfo.unit)
        AddANewValue(mirfvPRTypeEnums, typVarInfo.type)

        Dim strComponent, strBranch As String
        ' An upper bound of 0 means exactly one branch, which is used directly. With several
        ' branches the user picks one in the branch view, and with none no branch text is added.
        If UBound(mitfvBranchNames.Values) = 0 Then
          strBranch = CStr(mitfvBranchNames.Values(0))
          AddANewText(mitfvPRBranches, strBranch)
        ElseIf UBound(mitfvBranchNames.Values) > 0 Then
          BranchViewFor = SelectionView_enum.ForProfile
          mobjContainer.OpenView("BranchNamesView")
        End If

        If typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompBoundary Or typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompVolume Then
          strComponent = CStr(mitfvComponentNames.Values(0))
          AddANewText(mirfvProfileComponents, strComponent)
          AddANewValue(ProfileComponentIndices, 0)
        Else
          AddANewText(mirfvProfileComponents, "")
          AddANewValue(ProfileComponentIndices, EmptyValue_enum.HEmpty)
        End If
        Exit Sub
ErrorTrap:
        ReportError("METHOD -- AddProfile: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Removes profile row intRow from the profile arrays. Rows past the end are ignored.
    ''' </summary>
    Private Sub RemoveProfile(ByRef intRow As Short)
        On Error GoTo ErrorTrap

        If intRow > UBound(mirfvPREnable.Values) Then Exit Sub

        RemoveAText(mitfvPRBranches, intRow)
        RemoveAValue(mirfvPRVarEnums, intRow)
        RemoveAText(mitfvPRUnits, intRow)
        RemoveAText(mirfvProfileComponents, intRow)
        RemoveAValue(ProfileComponentIndices, intRow)

        ' When the removed row was the enabled one, profiles are switched off and the plot is
        ' refreshed. This happens before the enable and type entries are removed, so those arrays
        ' still hold the row during the refresh.
        If mirfvPREnable.Values(intRow) Then
          mboolProfileOn = False
          UpdatePlot()
          UpdateProfiles()
        End If

        RemoveAValue(mirfvPREnable, intRow)
        RemoveAValue(mirfvPRTypeEnums, intRow)
        Exit Sub
ErrorTrap:
        ReportError("METHOD -- RemoveProfile: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Points profile row intRow at a new variable, but only if the OLGA client agrees to expose
    ''' "branch.tag"; otherwise the row is left unchanged.
    ''' </summary>
    Private Sub ChangeProfileVariable(ByRef enumProfileVar As OLGAVariables.olgaVarEnum, ByRef intRow As Short)
        Dim typVarInfo As OLGAVariables.typOlgaVarInfo
        Dim strUnits() As String
        Dim dblTypeEnums() As Double
        Dim strComponents() As String
        Dim strBranch As String = ""

        ' The branch is read before the error trap is set, so a failure here is not routed to
        ' ReportError.
        strBranch = CStr(mitfvPRBranches.Values(intRow))
        typVarInfo.varTag = ""
        typVarInfo.unit = ""

        On Error GoTo ErrorTrap

        strUnits = mitfvPRUnits.Values
        dblTypeEnums = mirfvPRTypeEnums.Values

        OLGAVariables.GetOLGAVariableInfo(enumProfileVar, typVarInfo)
        If Not mobjOlgaClient.ProfileExpose(strBranch & "." & typVarInfo.varTag) Then Exit Sub

        strUnits(intRow) = typVarInfo.unit
        dblTypeEnums(intRow) = typVarInfo.type
        mitfvPRUnits.Values = strUnits
        mirfvPRTypeEnums.Values = dblTypeEnums

        strComponents = mirfvProfileComponents.Values
        If typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompBoundary Or typVarInfo.type = OLGAVariables.olgaTypeEnum.otCompVolume Then
          If ProfileComponentIndices.Values(intRow) = HYSYS.EmptyValue_enum.HEmpty Then
            strComponents(intRow) = CStr(mitfvComponentNames.Values(0))
            mirfvProfileComponents.Values = strComponents
            ProfileComponentIndices.Variables(intRow) = 0
          End If
        Else
          ProfileComponentIndices.Variables(intRow) = HYSYS.EmptyValue_enum.HEmpty
          strComponents(intRow) = ""
          mirfvProfileComponents.Values = strComponents
        End If
        Exit Sub
ErrorTrap:
        ReportError("METHOD -- ChangeProfileVariable: " & Err.Description)
    End Sub

    ''' <summary>
    ''' A nonzero value turns profiles on and zeroes the enable flag of every other row, leaving
    ''' intRow's entry as stored. A zero value only switches profiles off and keeps the enable
    ''' flags.
    ''' </summary>
    Private Sub SelectProfile(ByRef intRow As Short, ByRef dblNewValue As Double)
        On Error GoTo ErrorTrap

        Dim dblEnables() As Double
        Dim intIndex As Integer
        If dblNewValue <> 0 Then
          mboolProfileOn = True
          dblEnables = mirfvPREnable.Values
          For intIndex = 0 To UBound(dblEnables)
            If intIndex <> intRow Then dblEnables(intIndex) = 0
          Next
          mirfvPREnable.SetValues(dblEnables)
        Else
          mboolProfileOn = False
        End If
        Exit Sub
ErrorTrap:
        ReportError("METHOD -- SelectProfile: " & Err.Description)
    End Sub

    Private Sub CreatePlot()
        On Error GoTo ErrorTrap

        ' Any existing plot is deleted by name before it is rebuilt into mobjPlot.
        If mobjPlot IsNot Nothing Then
          mobjContainer.DeletePlot("ProfilePlot")
        End If

        mobjContainer.BuildPlot2("ProfilePlot", mobjPlot, HYSYS.HPlotType_enum.hptTwoDimensionalPlot)
        mitvPlotName.Value = "ProfilePlot"
        mitvYDataName.Value = "yData"

        With mobjPlot
          .TitleData = "OLGA Profile"
          .SetAxisLabelData(HYSYS.HAxisType_enum.hatXAxis, "Branch Length")
          .SetAxisLabelData(HYSYS.HAxisType_enum.hatYAxis, "")
          .SetAxisLabelVisible(HYSYS.HAxisType_enum.hatXAxis, True)
          .SetAxisLabelVisible(HYSYS.HAxisType_enum.hatYAxis, True)
          .LegendVisible = True
          ' A single data set, number 1, is bound to the X and Y data variables. Updating those
          ' variables is what changes the curve.
          .CreateXYDataSet(1, "ProfileData")
          .SetDataSetXData(1, mirfvXData)
          .SetDataSetYData(1, mirfvYData)
          .SetDataSetColour(1, "Red")
        End With
        Exit Sub
ErrorTrap:
        ReportError("METHOD -- CreatePlot: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Relabels the profile plot from the enabled row. This is skipped unless the server is ready
    ''' and the plot exists.
    ''' </summary>
    Private Sub UpdatePlot()
        Dim typVarInfo As OLGAVariables.typOlgaVarInfo
        typVarInfo.unit = ""
        typVarInfo.varTag = ""

        On Error GoTo ErrorTrap

        If menumOlgaStatus <> OlgaStatus_enum.ServerReady OrElse mobjPlot Is Nothing Then Exit Sub

        ' When profiles are off, the title and Y-axis label are blanked.
        If Not mboolProfileOn Then
          With mobjPlot
            .TitleData = ""
            .SetAxisLabelData(HYSYS.HAxisType_enum.hatYAxis, "")
          End With
          Exit Sub
        End If

        Dim intRow As Integer
        Dim strComponent As String
        ' The first row whose enable value is exactly 1 is the one shown.
        For intRow = 0 To UBound(mirfvPREnable.Values)
          If mirfvPREnable.Values(intRow) = 1 Then Exit For
        Next

        OLGAVariables.GetOLGAVariableInfo(CType(mirfvPRVarEnums.Values(intRow), OLGAVariables.olgaVarEnum), typVarInfo)
        If mirfvProfileComponents.Values(intRow) = "" Then
          strComponent = ""
        Else
          strComponent = " (" & mirfvProfileComponents.Values(intRow) & ")"
        End If

        With mobjPlot
          .TitleData = Convert.ToString(mitfvPRBranches.Values(intRow))
          .SetAxisLabelData(HYSYS.HAxisType_enum.hatYAxis, typVarInfo.varTag & " " & strComponent & " " & typVarInfo.unit)
        End With
        ' The Y data name joins the branch with two spaces, then the tag, the component in
        ' brackets (if any) and the unit.
        mitvYDataName.Value = mitfvPRBranches.Values(intRow) & "  " & typVarInfo.varTag & strComponent & " " & typVarInfo.unit
        Exit Sub
ErrorTrap:
        ReportError("METHOD -- UpdatePlot: " & Err.Description)
    End Sub

End Class
End Namespace
