Imports hyisco = HYSYS.IExtnInternalSystemsCallback
Imports hysysx = HYSYS.IExtnUnitOperation
Imports hysysz = HYSYS.IExtnUnitOperationConnection
Imports hysysdynx = HYSYS.IExtnDynamicUnitOperation

Imports System.Array
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace OLGAPipeline
Partial Public Class OLGA
    'Local Outputs

    ''' <summary>
    ''' Appends one entry to a text flex variable. An empty list (UBound -1) gets index 0. A list of
    ''' three gets index 3 and size 4. The size is set before the values are assigned so that both
    ''' agree.
    ''' </summary>
    Private Sub AddANewText(ByRef itfvTags As HYSYS.InternalTextFlexVariable, ByRef strText As String)
        On Error GoTo ErrHandler

        Dim intuBound As Short, intNewUbound As Short
        Dim strBuffer() As String

        intuBound = UBound(itfvTags.Values)

        If intuBound = -1 Then
            intNewUbound = 0
        Else
            intNewUbound = intuBound + 1
        End If

        strBuffer = itfvTags.Values

        ReDim Preserve strBuffer(intNewUbound)

        strBuffer(intNewUbound) = strText

        itfvTags.SetBounds((intNewUbound + 1), Missing.Value, Missing.Value)
        itfvTags.Values = strBuffer

        Exit Sub

ErrHandler:
        ReportError("METHOD -- AddANewText: " & Err.Description)

    End Sub

    ''' <summary>
    ''' Removes entry i by copying every other entry down. With four entries and i = 1, the result
    ''' is entries 0, 2 and 3. A single entry is cleared whatever i is, and an empty list is left
    ''' alone. An i outside the list drops the last entry.
    ''' </summary>
    Private Sub RemoveAText(ByRef itfvTags As HYSYS.InternalTextFlexVariable, ByRef i As Short)
        On Error GoTo ErrHandler

        Dim intCurrentUbound As Short
        Dim intNewUbound As Short
        Dim strTemp() As String
        Dim strBuffer() As String
        Dim j As Short
        Dim intOffset As Short

        intOffset = 0

        intCurrentUbound = UBound(itfvTags.Values)

        If intCurrentUbound = -1 Then Exit Sub

        If intCurrentUbound = 0 Then
            itfvTags.SetBounds(0, Missing.Value, Missing.Value)
            Exit Sub
        End If

        intNewUbound = intCurrentUbound + 1

        ReDim strBuffer(intNewUbound - 2)

        strTemp = itfvTags.Values

        For j = 0 To intNewUbound - 2
            If j = i Then intOffset = intOffset + 1
            strBuffer(j) = strTemp(intOffset)
            intOffset = intOffset + 1
        Next

        itfvTags.SetBounds(intNewUbound - 1, Missing.Value, Missing.Value)
        itfvTags.Values = strBuffer

        Exit Sub

ErrHandler:
        ReportError("METHOD -- RemoveATag: " & Err.Description)

    End Sub
    ''' <summary>
    ''' Uses the same append rule as AddANewText, for real values. Resume Next continues after the
    ''' failing statement, so the remaining steps still run after a failure.
    ''' </summary>
    Private Sub AddANewValue(ByRef irfvVars As HYSYS.InternalRealFlexVariable, ByVal dblNewValue As Double)
        On Error GoTo ErrHandler
        Dim intuBound As Short, intNewUbound As Short
        Dim dblBuffer() As Double

        intuBound = UBound(irfvVars.Values)
        'Fix bounds
        If intuBound = -1 Then
            intNewUbound = 0
        Else
            intNewUbound = intuBound + 1
        End If

        dblBuffer = irfvVars.Values
        ReDim Preserve dblBuffer(intNewUbound)
        'Add the new Value
        dblBuffer(intNewUbound) = dblNewValue

        irfvVars.SetBounds((intNewUbound + 1), Missing.Value, Missing.Value)
        irfvVars.Values = dblBuffer

        Exit Sub

ErrHandler:
        ReportError("METHOD -- AddANewValue: " & Err.Description)

        Resume Next

    End Sub
    ''' <summary>
    ''' Uses the same removal rule as RemoveAText, for real values.
    ''' </summary>
    Private Sub RemoveAValue(ByRef irfvVars As HYSYS.InternalRealFlexVariable, ByRef i As Short)

        On Error GoTo ErrHandler

        Dim intCurrentUbound As Short
        Dim intNewUbound As Short
        Dim dblTemp() As Double
        Dim dblBuffer() As Double
        Dim j As Short
        Dim intOffset As Short

        intOffset = 0

        intCurrentUbound = UBound(irfvVars.Values)

        If intCurrentUbound = -1 Then Exit Sub

        If intCurrentUbound = 0 Then
            irfvVars.SetBounds(0, Missing.Value, Missing.Value)
            Exit Sub
        End If

        intNewUbound = intCurrentUbound + 1

        ReDim dblBuffer(intNewUbound - 2)

        dblTemp = irfvVars.Values

        For j = 0 To intNewUbound - 2
            If j = i Then intOffset = intOffset + 1
            dblBuffer(j) = dblTemp(intOffset)
            intOffset = intOffset + 1
        Next

        irfvVars.SetBounds(intNewUbound - 1, Missing.Value, Missing.Value)
        irfvVars.Values = dblBuffer

        Exit Sub

ErrHandler:
        ReportError("METHOD -- RemoveAValue: " & Err.Description)

    End Sub
    ''' <summary>
    ''' Expects mintOutletCount to already include the new outlet. The new outlet's column, index
    ''' mintOutletCount - 1, gets dblNewValue for all three flow types. Values is indexed (flow
    ''' type, outlet). With mintOutletCount at 0 the index -1 raises, and only the error is
    ''' reported.
    ''' </summary>
    Private Sub AddNewMassFlows(ByRef irfvFlows As HYSYS.InternalRealFlexVariable, ByRef dblNewValue As Double)
        On Error GoTo ErrHandler
        ' this routine has been shortened and the intUBound test removed since the bounds are already known, no need to test.
        irfvFlows.SetBounds(mintOutletCount, 3, Missing.Value)       ' 3 -> number of FlmTypes

        Dim dblFlows(,) As Double = irfvFlows.Values

        dblFlows(0, mintOutletCount - 1) = dblNewValue
        dblFlows(1, mintOutletCount - 1) = dblNewValue
        dblFlows(2, mintOutletCount - 1) = dblNewValue
        irfvFlows.Values = dblFlows


        Exit Sub

ErrHandler:
        ReportError("METHOD -- AddNewMassFlows: " & Err.Description)

    End Sub
    ''' <summary>
    ''' Removes outlet column i from a three-row array, where the second dimension is the outlet. It
    ''' uses the same skipping rule as RemoveAText, applied to all three rows.
    ''' </summary>
    Private Sub RemoveMassFlows(ByRef irfvFlows As HYSYS.InternalRealFlexVariable, ByRef i As Short)

        Dim intCurrentUbound As Short
        Dim intNewUbound As Short
        Dim ValueBuffer As Double(,)
        Dim dblbuffer(,) As Double = Nothing

        On Error GoTo ErrHandler

        Dim j As Short
        Dim intOffset As Short

        intOffset = 0

        intCurrentUbound = UBound(irfvFlows.Values, 2)

        If intCurrentUbound = -1 Then
            Exit Sub
        End If

        If intCurrentUbound = 0 Then
            irfvFlows.SetBounds(0, 3, Missing.Value)    ' 3 -> number of flmtypes
            Exit Sub
        End If

        intNewUbound = intCurrentUbound + 1

        ReDim dblbuffer(2, intNewUbound - 2)

        ValueBuffer = irfvFlows.Values

        For j = 0 To intNewUbound - 2
            If j = i Then intOffset = intOffset + 1
            dblbuffer(0, j) = ValueBuffer(0, intOffset)
            dblbuffer(1, j) = ValueBuffer(1, intOffset)
            dblbuffer(2, j) = ValueBuffer(2, intOffset)
            intOffset = intOffset + 1
        Next

        irfvFlows.SetBounds(intNewUbound - 1, 3, Missing.Value)  '3 -> number of flmtypes
        irfvFlows.Values = dblbuffer

        Exit Sub

ErrHandler:
        ReportError("METHOD -- RemoveMassFlows: " & Err.Description)

    End Sub
    ''' <summary>
    ''' Keeps the dynamic container and tells the caller this operation has no holdup.
    ''' </summary>
    Public Sub DynInitialize(ByRef objContainer As HYSYS.ExtnDynUnitOpContainer, ByRef boolIsRecalling As Boolean, ByRef lngVersion As Integer, ByRef boolHoldupExist As Boolean)
        On Error GoTo ErrHandler

        mobjDynContainer = objContainer
        boolHoldupExist = False
        Exit Sub
ErrHandler:
        ReportError("METHOD -- DynInitialize: " & Err.Description)
    End Sub


    ''' <summary>
    ''' Runs the checks in order and stops at the first failure. Exits with no explicit assignment,
    ''' and the error handler, leave the default False.
    ''' </summary>
    Public Function InitializeSystem(ByRef boolForceInit As Boolean) As Boolean
        On Error GoTo ErrHandler
        'First time a call is made to extension
        Dim lngSimTime As Double
        Dim lngIntStepCount As Double
        Dim i As Integer
        Dim strLog As String

        ' CLng rounds the OLE date to the nearest whole day, so this guard only ever moves forward
        ' a day at a time. Only a clock change that crosses a rounded day is seen.
        If mirvLastTimeCalled.Value <= CLng(Now.ToOADate) Then
            mirvLastTimeCalled.Value = CLng(Now.ToOADate)
        Else
            strLog = "It appears that your clock has been set back. Please set it back to continue using the extension."
            ReportError(strLog)
            InitializeSystem = False
            Exit Function
        End If

        ' Past the fixed expiry day the extension refuses to initialise. This comparison is also
        ' in whole days.
        If CLng(Now.ToOADate) > CLng(#6/1/2999#.ToOADate) Then
            strLog = "Your Copy of the Olga Link Extension has expired. Please contact your BelneLia Representative to obtain a more recent version."
            ReportError(strLog)
            InitializeSystem = False
            Exit Function
        End If

        If mobjOlgaClient.IsOLGAConnected() And menumOlgaStatus = OlgaStatus_enum.ServerReady Then
        End If
        DynamicsStatusUpdate()

        If mirvCompositionalType <> OLGACompositional_enum.COMPOSITIONAL And mobjHYSYSRefStream Is Nothing And UBound(miofvHYSYSInlets.Objects) < 0 Then
            strLog = "Initialize System failed: No Reference Stream or Inlets"
            ReportError(strLog)
            InitializeSystem = False
            Exit Function
        End If

        If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
            ' These exits return the default False without a message of their own here.
            If CheckComponents(True) > 1 Then Exit Function 'False
            If Not CheckPositions(True) Then Exit Function 'False
        End If


        If miofvHYSYSOutlets Is Nothing Then
            strLog = "Initialize System failed: No Outlets"
            ReportError(strLog)
            InitializeSystem = False
            Exit Function
        End If

        If Not CheckPressureFlowSpecs() Then Exit Function 'False

        ' When OLGA is ignored and the run is not standalone, initialisation succeeds with no
        ' server contact, time check or table build.
        If mirvIgnoreOlga.Value And Not mboolRunOLGAStandalone Then
            InitializeSystem = True
            Exit Function
        End If

        mobjOlgaClient.completedStep = True

        mdblHysysDT = mobjContainer.SimulationCase.Solver.Integrator.GetStepSize()

        'Make sure that the time step is a multiple of the HYSYS timestep
        lngIntStepCount = mirvOlgaRunInterval.Value / mdblHysysDT

        ' A run interval of -32767 fails the same check.
        If mirvOlgaRunInterval.Value = HYSYS.EmptyValue_enum.HEmpty Or Math.Abs(Int(lngIntStepCount) - lngIntStepCount) > 0.001 Then
            strLog = "OLGA Time step must be a multiple of the HYSYS time step"
            ReportError(strLog)
            InitializeSystem = False
            Exit Function
        End If

        mdblHysysTime = mobjContainer.SimulationCase.Solver.Integrator.CurrentTimeValue

        'First of all do not allow the setting of this until there is a OLGA server.
        If Not mobjOlgaClient.CheckTrendType("TIME", False) Then
            strLog = "OLGA variable ""TIME"" is not exposed"
            ReportError(strLog)
            InitializeSystem = False
            Exit Function
        End If

        'Update the hysys values to the current OLGA values for initialization

        If menumOlgaStatus = OlgaStatus_enum.ServerReady Then
            Update_OLGA_Inlet_T_P_Outlet_T_From_HYSYS()

            If Not SetupDerivatives Then
                InitializeSystem = False
                Exit Function
            End If

            mobjOlgaClient.GetSimTime(lngSimTime)
            mirvOlgaSimTime.Value = lngSimTime

            'Need to sync OLGA Time to Hysys here
            If mirvSyncOlgatoHYSYS.Value = 1 And (Not mboolRunOLGAStandalone) Then
                If Math.Abs(mirvOlgaSimTime.Value - mdblHysysTime) > 0.001 Then
                    mstrTraceMsg = "OLGA Time is not the same as HYSYS time. Synchronizing Hysys to Olga Simulation time."
                    mobjContainer.Trace(mstrTraceMsg, True)
                    mobjContainer.SimulationCase.Solver.Integrator.CurrentTimeValue = mirvOlgaSimTime.Value
                End If
            ElseIf Not mboolRunOLGAStandalone AndAlso Math.Abs(mirvOlgaSimTime.Value - mdblHysysTime) > 0.001 Then
                mstrTraceMsg = "OLGA Time is not the same as HYSYS time. Synchronizing Olga to current HYSYS Integrator time."
                mobjContainer.Trace(mstrTraceMsg, True)
                'Set Hysys time into Olga Client
                If mobjOlgaClient.SetSimTime(mdblHysysTime) Then
                    mirvOlgaSimTime.Value = mdblHysysTime
                End If
            End If

            If Not CheckInputTableValues() Then
                InitializeSystem = False
                Exit Function
            End If

            If Not CheckOutputTableValues() Then
                InitializeSystem = False
                Exit Function
            End If


            If Not UpdateTrends() Then
                mstrTraceMsg = "Initialize System failed: Check trend position names"
                ReportError(mstrTraceMsg)
                InitializeSystem = False
                Exit Function
            End If

            ' Any single enabled profile turns profiles on.
            For i = 0 To UBound(mirfvPREnable.Values)
                If mirfvPREnable.Values(i) = 1 Then
                    mboolProfileOn = True
                    Exit For
                End If
            Next

            UpdatePlot()

            If Not UpdateProfiles() Then
                mstrTraceMsg = "Initialize System failed: Check Branch names"
                ReportError(mstrTraceMsg)
                InitializeSystem = False
                Exit Function
            End If

            'updating input and output and the lof_defs
            If Not BuildInputTable() Then
                InitializeSystem = False
                Exit Function
            End If

            If Not BuildOutputTable() Then
                InitializeSystem = False
                Exit Function
            End If

            ' This is sent only after both tables have been built.
            PackageAndSendDataToOLGA(True)

            'Added the simtime to ensure step size to stepverification
            mirvOlgaPlannedDT.Value = lngSimTime

            InitializeSystem = True

        Else

            strLog = "Initialize System failed: OLGA Server did not initialize"
            ReportError(strLog)
            InitializeSystem = False
            Exit Function
        End If

        Exit Function
ErrHandler:
        ReportError("METHOD -- InitializeSystem: " & Err.Description)
    End Function

    ''' <summary>
    ''' Returns True whenever it reaches the end, even when the file is missing, OLGA is still busy
    ''' or LoadSnap fails. Only a raised error leaves it False. A SetupDerivatives failure is
    ''' reported but does not stop the load.
    ''' </summary>
    Private Function LoadSnapShot() As Boolean
        On Error GoTo ErrHandler

        Dim objFSO As New Scripting.FileSystemObject
        Dim strLog As String

        LoadSnapShot = False

        If Not SetupDerivatives() Then
            strLog = "SetUpDerivatives failed on loading snapshot"
            ReportError(strLog)
        End If

        ' Existence is checked here with the full path, while LoadSnap is given only the file
        ' name.
        If Not objFSO.FileExists(mitvOlgaModelPath.Value & "\" & mitvOlgaSnapshotFile.Value) Then
            strLog = "The OLGA Snapshot file (" & mitvOlgaModelPath.Value & "\" & mitvOlgaSnapshotFile.Value & ") does not exist (at least as seen from this computer)."
            ReportError(strLog)
        ElseIf Not WaitForOLGAToCompleteIntegration() Then
            mstrTraceMsg = "Since OLGA did not complete its timestep the Snapshot load has been cancelled."
            ReportError(mstrTraceMsg)
            ' Note that it does NOT return a Function value of False
        ElseIf mobjOlgaClient.LoadSnap(mitvOlgaSnapshotFile.Value) Then
            If mobjOlgaClient.IsOLGAConnected() Then
                menumOlgaStatus = OlgaStatus_enum.ServerReady
            Else
                menumOlgaStatus = OlgaStatus_enum.ServerNotStarted
                mstrTraceMsg = "Could not load " & mitvOlgaSnapshotFile.Value
                ReportError(mstrTraceMsg)
            End If
        End If

        LoadSnapShot = True

        Exit Function

ErrHandler:
        ReportError("METHOD -- LoadSnapShot: " & Err.Description)
    End Function

    ''' <summary>
    ''' dblTime is not used. Only compositional cases update temperatures here.
    ''' </summary>
    Public Function StepEnergyExplicitly(ByRef dblTime As Double) As Boolean
        On Error GoTo ErrHandler

        If mirvIgnoreOlga.Value Then
            StepEnergyExplicitly = True
            Exit Function
        End If

        If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
            Update_HYSYS_T_From_Compositional_OLGA()
        End If

        StepEnergyExplicitly = True
        Exit Function
ErrHandler:
        ReportError("METHOD -- StepEnergyExplicitly: " & Err.Description)
    End Function

    ''' <summary>
    ''' Non-compositional cases update outlet conditions here, then send gas and water fractions
    ''' back to OLGA.
    ''' </summary>
    Public Function StepCompositionExplicitly(ByRef dblTime As Double) As Boolean
        On Error GoTo ErrHandler
        If mirvIgnoreOlga.Value Then
            StepCompositionExplicitly = True
            Exit Function
        End If

        If mirvCompositionalType <> OLGACompositional_enum.COMPOSITIONAL Then
            Update_HYSYS_Outlet_P_T_MoleFlow_MoleFrac_From_OLGA()
            Update_OLGA_Gas_H2O_Fracs()
        Else
            Update_HYSYS_From_Compositional_OLGA()
        End If

        StepCompositionExplicitly = True
        Exit Function

ErrHandler:
        ReportError("METHOD -- StepCompositionExplicitly: " & Err.Description)
    End Function

    Public Function PreProcessStates(ByRef dblTime As Double) As Boolean
        On Error GoTo ErrHandler

        Dim i As Short
        Dim dblSimTime As Double
        Dim intPositionCount As Integer
        Dim j As Integer

        ' first check if we should ignore OLGA; if so, no lines are followed to simulate
        ' OLGA and simple cut/copy to OLGA is done whenever needed
        If mirvIgnoreOlga.Value Then
            SetOutletsAsInlets()
            PreProcessStates = True
            Exit Function
        End If

        'it has not completed part of the step
        If Not WaitForOLGAToCompleteIntegration() Then
            Exit Function
        End If
        ' Set here, so that a failure flagged below is what the caller gets.
        PreProcessStates = True

        mdblHysysTime = mobjContainer.SimulationCase.Solver.Integrator.CurrentTimeValue

        ' A pending trend change forces a refresh, and a failed refresh aborts the call.
        If mboolTRIsDirty Then
            If Not UpdateTrends() Then
                mstrTraceMsg = "Unable to obtain trend: check position names. "
                ReportError(mstrTraceMsg)
                PreProcessStates = False
                Exit Function
            End If
        Else
            ' Without a pending change, trends refresh once more than TRFreq has passed since
            ' mdblTrendTime. With TRFreq 10 and a last trend at 100, the next refresh comes after
            ' 110. A TRFreq of 0 or less turns this off, and a failure here is not reported.
            If mirvTRFreq.Value > 0 AndAlso mdblHysysTime - mdblTrendTime > mirvTRFreq.Value AndAlso Not UpdateTrends() Then
                PreProcessStates = False
                'It may not be a good idea to report the error every preprocess
            End If
        End If

        If mboolPRIsDirty Then
            UpdatePlot()

            If Not UpdateProfiles() Then
                mstrTraceMsg = "Unable to obtain profile: Check branch labels"
                ReportError(mstrTraceMsg)
                PreProcessStates = False
                Exit Function
            End If
        Else
            ' Profiles follow the same rule, using PRFreq and mdblProfileTime.
            If mirvPRFreq.Value > 0 AndAlso mdblHysysTime - mdblProfileTime > mirvPRFreq.Value AndAlso Not UpdateProfiles() Then
                PreProcessStates = False
                'It may not be a good idea to report the error every preprocess
            End If
        End If


        'This will do all of the data transfer for the LOF case.
        'Need to do every case

        For i = LBound(mboolLaunchDaPlug) To UBound(mboolLaunchDaPlug)
            ' The flag is cleared before launching, so a failed launch is not retried on later
            ' calls.
            If mboolLaunchDaPlug(i) Then
                mboolLaunchDaPlug(i) = False
                If SetupAndLaunchDaPlug(i) Then
                    'Tell Olga to start a new plot
                    PreProcessStates = True
                Else
                    'Report Error for not being able to launch daplug
                    PreProcessStates = False
                End If
            End If 'mboolLaunchDaPlug(i)
        Next 'mintOutletCount

        ' Each change flag is cleared before its action runs, so an action that fails is not
        ' repeated on the next call.
        If mboolSourceDrillingFluidInputChanged Then
            mboolSourceDrillingFluidInputChanged = False
            Change_SourceDRILLINGFLUIDs()
        End If

        If mboolWellResevoirInputChanged Then
            mboolWellResevoirInputChanged = False
            Change_WELLInputs()
        End If

        If mboolHeatTransferInputChanged Then
            mboolHeatTransferInputChanged = False
            Change_HEATTRANSFER_TAMBIENTs()
        End If

        If mboolLoggingStateChanged Then
            mboolLoggingStateChanged = False
        End If

        If mboolShutinChanged Then
            mboolShutinChanged = False
            ShutInOLGAModel()
        End If

        If mboolSendNewPosition Then
            mboolSendNewPosition = False
            SendNewPosition()
        End If

        If mboolUpdateOLGAOutputs Then
            StoreLastOutputs()

            Dim sngStepoutputs() As Double

            sngStepoutputs = mobjOlgaClient.stepOutputs

            ' Exiting here returns False and skips the OLGA step below. It also leaves
            ' mboolUpdateOLGAOutputs set, so the outputs are processed again on the next call.
            If mtypOutputTable.pdt Is Nothing Then
                PreProcessStates = False
                Exit Function
            End If

            mtypOutputTable.pdt.SetValues(mtypOutputTable.tags, sngStepoutputs, mtypOutputTable.Units)

            'Assign Boundary Mud Mass Values.
            j = 0

            ' This assumes stepOutputs lines up index for index with the output tags. Each tag
            ' containing GTOMUD or GTWMUD fills the next column of row 0, in tag order. For
            ' example, tags [PT, GTOMUD, GTWMUD] put outputs 1 and 2 into columns 0 and 1.
            For intPositionCount = 0 To UBound(mtypOutputTable.tags)
                'Pick up only the gas and liquid Outlet MudMass flows
                If InStr(mtypOutputTable.tags(intPositionCount), "GTOMUD") > 0 OrElse InStr(mtypOutputTable.tags(intPositionCount), "GTWMUD") > 0 Then
                    mirfvBoundaryMudMassFlows.Variables(0, j).Value = sngStepoutputs(intPositionCount)
                    j = j + 1
                End If
            Next

            ConvertFlowsForSign()

            mboolUpdateOLGAOutputs = False
        End If

        'Wait for this to complete for now so that action still comes out looking like explicit action
        Update_HYSYS_Inlet_P_Outlet_MassFlow_From_OLGA()

        ' OLGA is stepped only once HYSYS has caught up with it. With a run interval of 1.0 and a
        ' HYSYS step of 0.25, OLGA steps on one call in four. The three calls in between only take
        ' its last outputs.
        If mirvOlgaSimTime.Value - mdblHysysTime <= 0 Then

            'We need to get the parameters up here to OLGA so that it can start as soon as we come into preprocess steps so that we leave as many cpu cycles free for OLGA. 
            PackageAndSendDataToOLGA(False)

            If Not StepOLGA(mirvOlgaRunInterval.Value, False) Then PreProcessStates = False
            mobjOlgaClient.GetSimTime(dblSimTime)
            mirvOlgaSimTime.Value = dblSimTime
        End If

        Exit Function

ErrHandler:
        ReportError("METHOD -- PreProcessStates: " & Err.Description)
        PreProcessStates = False
        Exit Function
    End Function


    Public Function PostProcessStates(ByRef dblTime As Double) As Boolean
        On Error GoTo ErrHandler
        Dim oLoop As Integer

        Dim objStream As Object()
        Dim coll As New System.Collections.Generic.List(Of Object)


        'No olga information is passed to Hysys in postprocess
        'No need to check for olga running

        objStream = miofvHYSYSOutlets.Objects
        ' Empty outlet slots are Nothing and are left out of the array passed to
        ' UpdateFluidsOfStreams.
        For oLoop = 0 To objStream.Length - 1

            If objStream(oLoop) IsNot Nothing Then
                coll.Add(objStream(oLoop))
            End If
        Next

        mobjDynContainer.UpdateFluidsOfStreams(coll.ToArray())

        PostProcessStates = True
        Exit Function

ErrHandler:
        ReportError("METHOD -- PostProcessStates: " & Err.Description)
        Exit Function
    End Function
    Public Function NumberOfPressBalEquations() As Integer
        'This function returns the number of internal P-F equations that
        'the UOE can solve automatically.

        ' only write PBE's if demanded and if MPF is not ignored.
        If (mirvWritePFEquations.Value = 1) And (mirvIgnoreOlga.Value = 0) Then
            ' The count comes from mintSourceCount, not from the streams. It has to equal the
            ' number of streams PressureBalanceEquationVars accepts, or some requested indices
            ' match no stream.
            NumberOfPressBalEquations = mintSourceCount
            'write Press Bal Eqn's only if sources exist
        Else
            NumberOfPressBalEquations = 0
        End If


    End Function
    ''' <summary>
    ''' Each equation has two variables. When equations are off, a scalar 0 is returned instead of
    ''' an array.
    ''' </summary>
    Public Function VariablesInPressBalanceEquations()
        'This function reports the number of variables thatappear in
        'each press bal equation.
        Dim i As Short
        If (mirvWritePFEquations.Value = 1) And (mintSourceCount > 0) And (mirvIgnoreOlga.Value = 0) Then
            Dim j() As Integer
            ReDim j(mintSourceCount - 1)
            For i = 0 To mintSourceCount - 1
                j(i) = 2
            Next
            VariablesInPressBalanceEquations = j
        Else : VariablesInPressBalanceEquations = 0
        End If

    End Function
    Public Function PressureBalanceEquationVars(ByRef EquationIdx As Integer)
        'This function is called repeatedly to allow HYSYS to
        'collect the values of variables that appear in pressure
        'balance equations.  One call is made for each variable that
        'was (theoretically) reported in VariablesInPressBalanceEquations
        'function above.  A maximum of 2 calls are allowed for
        'any single equation.

        'NOTE: The procedure accepts as an input the index of the
        'pressure balance equation (EquationIdx parameter), and it
        'returns a two element array or relevant variable objects
        'that are used on that equation.
        'Variable 'EquationIdx' will be the same during the successive calls.
        '(i.e. when this function is called twice to obtain the vars
        'from the first eqn, then the third time it is called,
        'EquationIdx will be 1 because the 3rd call refers to the second
        'equation.)
        Dim objStream() As Object
        Dim j As Integer
        Dim k As Integer
        Dim EquationCounter As Short
        Dim dblCB() As Double           'Specification of Inputs in flow-pressure mode

        'Variables Set Up
        Dim objReturn(1) As HYSYS.RealVariable
        'Determine of pressure specification Inlet
        ' only when Profm is not disabled
        If (mirvWritePFEquations.Value = 1) And (mintSourceCount > 0) And mirvIgnoreOlga.Value = 0 Then
            ' Equations are numbered by walking inlets first, then outlets, counting only
            ' non-empty streams that qualify. With inlet CB values [1, 0] and outlet CB [1],
            ' equation 0 is inlet 1 and equation 1 is outlet 0.
            EquationCounter = 0
            For k = 0 To 1
                If k = 0 Then
                    objStream = miofvHYSYSInlets.Objects
                    dblCB = mirfvInletBoundaryCB.Values
                Else
                    objStream = miofvHYSYSOutlets.Objects
                    dblCB = mirfvOutletSourceCB.Values
                End If
                'Loop for each boundary stream
                For j = 0 To UBound(objStream)

                    If objStream(j) IsNot Nothing Then
                        'If Boundary Object list for inlets, then
                        'only consider those with a flow specification
                        'and vice versa

                        If Not (k = 0 And dblCB(j) = 1 Or k = 1 And dblCB(j) <> 1) Then
                            If EquationCounter = EquationIdx Then
                                Dim objProcessStream As HYSYS.ProcessStream
                                objProcessStream = objStream(j)
                                objReturn(0) = objProcessStream.Pressure
                                objReturn(1) = objProcessStream.MolarFlow
                                GoTo EquationFound
                            Else
                                EquationCounter = EquationCounter + 1
                            End If
                        End If
                    End If
                Next
            Next k
' If no stream matches EquationIdx, both loops run out and the array returned here holds two
' Nothing entries.
EquationFound:

            PressureBalanceEquationVars = objReturn
        Else : PressureBalanceEquationVars = 0
        End If
    End Function

    ''' <summary>
    ''' Three fixed coefficients are returned. The disabled case returns a scalar 0.
    ''' </summary>
    Public Function PressureBalanceEquationCoef(ByRef EquationIdx As Integer)
        'Ignore this function.
        'Return an array of the correct number of coeficients.
        Dim Coef(2) As Double

        If (mirvWritePFEquations.Value = 1) And (mintSourceCount > 0) And (mirvIgnoreOlga.Value = 0) Then
            Coef(0) = 1
            Coef(1) = 0
            Coef(2) = 101.325
            PressureBalanceEquationCoef = Coef
        Else : PressureBalanceEquationCoef = 0
        End If
    End Function
    Public Function NumberOfFlowBalEquations() As Integer
        'This function returns the number of internal F-P equations that
        'the UOE can solve automatically.

        If (mirvWritePFEquations.Value = 1) And (mirvIgnoreOlga.Value = 0) Then
            ' The count comes from mintBoundaryCount and has to equal the number of streams
            ' FlowBalanceEquationVars accepts.
            NumberOfFlowBalEquations = mintBoundaryCount
        Else
            NumberOfFlowBalEquations = 0
        End If

    End Function
    Public Function VariablesInFlowBalanceEquations()
        'This function reports the number of variables that appear in
        'each flow bal equation.
        Dim i As Short
        ' do not equate when MPF is ignored
        If (mirvWritePFEquations.Value = 1) And (mintBoundaryCount > 0) And (mirvIgnoreOlga.Value = 0) Then
            Dim j() As Integer
            ReDim j(mintBoundaryCount - 1)
            For i = 0 To mintBoundaryCount - 1
                j(i) = 2
            Next
            VariablesInFlowBalanceEquations = j
        Else : VariablesInFlowBalanceEquations = 0
        End If

    End Function
    Public Function FlowBalanceEquationVars(ByRef EquationIdx As Integer)
        'This function is called repeatedly to allow HYSYS to
        'collect the values of variables that appear in flow
        'bal equations.

        Dim objStream() As Object
        Dim j As Integer

        Dim EquationCounter As Short
        Dim k As Integer
        Dim dblCB() As Double           'Specification of Inputs in flow-pressure mode

        'Variables Set Up
        Dim objReturn(1) As HYSYS.RealVariable
        'Determine of pressure specification Inlet
        ' Do not equate when MPF is ignored
        If (mirvWritePFEquations.Value = 1) And (mintBoundaryCount > 0) And mirvIgnoreOlga.Value = 0 Then
            EquationCounter = 0
            For k = 0 To 1
                If k = 0 Then
                    objStream = miofvHYSYSInlets.Objects
                    dblCB = mirfvInletBoundaryCB.Values
                Else
                    objStream = miofvHYSYSOutlets.Objects
                    dblCB = mirfvOutletSourceCB.Values
                End If

                For j = 0 To UBound(objStream)
                    If objStream(j) IsNot Nothing Then
                        ' Flow equations take inlets with CB = 1 and outlets with any other CB.
                        ' With inlet CB [1, 0] and outlet CB [1], only inlet 0 qualifies, and it
                        ' becomes equation 0.
                        If k = 0 And dblCB(j) = 1 Or k = 1 And dblCB(j) <> 1 Then
                            If EquationCounter = EquationIdx Then
                                Dim objProcessStream As HYSYS.ProcessStream
                                objProcessStream = objStream(j)
                                objReturn(0) = objProcessStream.MolarFlow
                                objReturn(1) = objProcessStream.Pressure
                                GoTo EquationFound
                            Else
                                EquationCounter = EquationCounter + 1
                            End If
                        End If
                    End If
                Next

            Next
EquationFound:

            FlowBalanceEquationVars = Nothing
            FlowBalanceEquationVars = objReturn
        Else : FlowBalanceEquationVars = 0
        End If
    End Function
    ''' <summary>
    ''' Three fixed coefficients are returned. The disabled case returns a scalar 0.
    ''' </summary>
    Public Function FlowBalanceEquationCoef(ByRef EquationIdx As Integer)
        'Ignore this function.
        'Return an array of the correct number of coeficients.
        Dim Coef(2) As Double

        If (mirvWritePFEquations.Value = 1) And (mintBoundaryCount > 0) And (mirvIgnoreOlga.Value = 0) Then
            Coef(0) = 1
            Coef(1) = 0
            Coef(2) = 0
            FlowBalanceEquationCoef = Nothing
            FlowBalanceEquationCoef = Coef
        Else : FlowBalanceEquationCoef = 0
        End If

    End Function
End Class
End Namespace
