Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Runtime.InteropServices
Imports HYSYS

Namespace OLGAPipeline
    Partial Public Class OLGA

        ''' <summary>
        ''' Refreshes the X/Y plot arrays from the first enabled profile. When profiling is off,
        ''' both arrays are set to zero length and True is returned. An unplottable type, a failed
        ''' fetch or an error returns False.
        ''' </summary>
        Private Function UpdateProfiles() As Boolean

            Dim myProfVar As OLGAVariables.typOlgaVarInfo
            Dim ZeroArray(0) As Double
            Dim DoubleArray(0) As Double
            Dim ProfTag As String
            Dim strLocationQ As String
            Dim iRowCount As Integer
            Dim itmp As Integer
            Dim i As Integer
            Dim tmpVarType As Short

            myProfVar.varTag = ""
            myProfVar.unit = ""

            On Error GoTo ErrHand

            UpdateProfiles = True

            If mboolProfileOn = False Then

                mirfvXData.SetBounds(0, Missing.Value, Missing.Value)
                mirfvYData.SetBounds(0, Missing.Value, Missing.Value)
                UpdateProfiles = True
                Exit Function

            End If

            Dim QProfilePosition() As Double
            Dim PrsProfilePosition() As Double

            'Find the first enabled profile
            For itmp = 0 To UBound(mirfvPREnable.Values)
                ' If no entry equals 1, the loop leaves itmp one past the last index. The lookups
                ' below then raise, and the error handler returns False.
                If mirfvPREnable.Values(itmp) = 1 Then
                    Exit For
                End If

            Next itmp

            OLGAVariables.GetOLGAVariableInfo(mirfvPRVarEnums.Values(itmp), myProfVar)

            ' Compositional variable types are accepted only in a COMPOSITIONAL case. Boundary
            ' variables are located with ZZBOU, and volume variables with ZZVOL.
            If myProfVar.type = OLGAVariables.olgaTypeEnum.otBoundary Or (mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL And myProfVar.type = OLGAVariables.olgaTypeEnum.otCompBoundary) Then
                strLocationQ = "ZZBOU"
            ElseIf myProfVar.type = OLGAVariables.olgaTypeEnum.otVolume Or (mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL And myProfVar.type = OLGAVariables.olgaTypeEnum.otCompVolume) Then
                strLocationQ = "ZZVOL"
            Else
                ReportError("Can't plot this type of variable.")
                Return False
            End If

            ' The tag is "<branch>.<varTag>": branch B1 and tag PT give "B1.PT".
            ProfTag = mitfvPRBranches.Values(itmp).ToString() & "." & myProfVar.varTag

            ' The call replaces both one-element arrays. Their new lengths size the plot arrays
            ' below.
            If mobjOlgaClient.GetProfileData(DoubleArray, ProfTag, mitfvPRBranches.Values(itmp).ToString() & "." & strLocationQ, ZeroArray) = False Then
                Return False
            End If

            Dim tmpArray() As Integer = {DoubleArray.Length, ZeroArray.Length}
            QProfilePosition = mirfvXData.Values
            PrsProfilePosition = mirfvYData.Values

            QProfilePosition = (New Double(tmpArray(0) - 1) {})
            PrsProfilePosition = (New Double(tmpArray(1) - 1) {})

            'Remember: the radial coordinate array is usually the same size as the axial coordinate array for volumes
            'but one element larger for boundaries.
            iRowCount = tmpArray(0)

            If (myProfVar.type = OLGAVariables.olgaTypeEnum.otCompBoundary) Or (myProfVar.type = OLGAVariables.olgaTypeEnum.otCompVolume) Then

                tmpVarType = ProfileComponentIndices.Values(itmp)

                ' Both loops copy iRowCount entries, which is the number of profile values.
                For i = 0 To iRowCount - 1
                    QProfilePosition(i) = ZeroArray(i)
                    PrsProfilePosition(i) = DoubleArray(i)
                Next

            Else

                For i = 0 To iRowCount - 1
                    QProfilePosition(i) = ZeroArray(i)
                    PrsProfilePosition(i) = DoubleArray(i)
                Next

            End If

            ' Each bound is set before its values, so the array accepts the new length. X is
            ' stored in metres, and Y keeps its default unit.
            mirfvXData.SetBounds(UBound(QProfilePosition, 1) + 1, Missing.Value, Missing.Value)
            mirfvXData.SetValues(QProfilePosition, "m")
            mirfvYData.SetBounds(UBound(PrsProfilePosition, 1) + 1, Missing.Value, Missing.Value)
            mirfvYData.SetValues(PrsProfilePosition, Missing.Value)

            ' This records the integrator time at which the profile was taken.
            mdblProfileTime = mobjContainer.SimulationCase.Solver.Integrator.CurrentTimeValue

            'Mark the Profile as non-dirty (newly updated).
            mboolPRIsDirty = False

            Exit Function

ErrHand:

            UpdateProfiles = False
            ReportError("METHOD -- UpdateProfiles: " & Err.Description)
            Exit Function
        End Function

        ''' <summary>
        ''' Rebuilds the outlet composition. The reference fluid is split into vapour, liquid and
        ''' second-liquid phases, and each is scaled to the given mass flow.
        ''' </summary>
        Private Sub Update_HYSYS_Fluid_MoleFrac_From_OLGA_NotUsed(ByRef objOutlet As HYSYS.ProcessStream, ByVal dblOlgaGasMF As Double, ByVal dblOlgaOilMF As Double, ByVal dblOlgaWaterMF As Double)
            '------------------------------------------------------------------------------------------
            'this method updates a sub-Fluid of a liquidation package based on OLGA model outputs
            'It calculates the composition of the output stream based on the OLGA phase mass flows
            'Returns VOID
            '------------------------------------------------------------------------------------------

            On Error GoTo ErrHand

            'Declare variables
            Dim objGasPhase As HYSYS.Fluid 'sub-Fluid to be updated  (represent each phase in HYSYS)
            Dim objLiqPhase As HYSYS.Fluid
            Dim objWaterPhase As HYSYS.Fluid
            Dim objRefFluid As HYSYS.Fluid 'sub-Fluid representing the reference Fluid Package

            'Set objReference Fluid
            objRefFluid = Update_HYSYS_Reference_Fluid()

            'Initialise Flash, This gets all FlashVariables
            'set by from the HYSYS Source Stream Fluid pack.
            'THIS IS VERY IMPORTANT.
            objRefFluid.TPFlash(objOutlet.TemperatureValue, objOutlet.PressureValue)

            'Duplicate from source stream (will give all variables the Correct T, P set)
            objGasPhase = objOutlet.DuplicateFluid
            ' These are three copies of the outlet at its T and P. They are erased next, so each
            ' extraction fills an empty fluid.
            objLiqPhase = objOutlet.DuplicateFluid
            objWaterPhase = objOutlet.DuplicateFluid

            'Clear the fluid.
            objGasPhase.Erase()
            objLiqPhase.Erase()
            objWaterPhase.Erase()

            'Extract Gas, Liq and water from Reference Fluid
            On Error Resume Next
            ' Extraction errors are ignored, for example a phase that is not present. The
            ' FlashStatus checks below decide which phases are added.
            objRefFluid.ExtractPhase(HYSYS.PhaseType_enum.ptVapourPhase, objGasPhase)
            objRefFluid.ExtractPhase(HYSYS.PhaseType_enum.ptLiquidPhase, objLiqPhase)
            objRefFluid.ExtractPhase(HYSYS.PhaseType_enum.ptLiquid2Phase, objWaterPhase)
            On Error GoTo ErrHand

            ' The reference is rebound to a fresh copy of the outlet with zero mass flow. The
            ' total then equals the sum of the phases added below: gas 2, oil 5 and water 1 give
            ' 8.
            objRefFluid = objOutlet.DuplicateFluid
            objRefFluid.MassFlowValue = 0

            'Only add the Fluid to the package if the flash has worked for that phase

            If objGasPhase.FlashStatus = 0 Then
                ' A phase is added only when its flash status is 0. A failed phase contributes no
                ' mass.
                objGasPhase.MassFlowValue = dblOlgaGasMF
                objRefFluid.AddFluid(objGasPhase)
            End If

            If objLiqPhase.FlashStatus = 0 Then
                objLiqPhase.MassFlowValue = dblOlgaOilMF
                objRefFluid.AddFluid(objLiqPhase)
            End If

            If objWaterPhase.FlashStatus = 0 Then
                objWaterPhase.MassFlowValue = dblOlgaWaterMF
                objRefFluid.AddFluid(objWaterPhase)
            End If

            'Flash Resulting Flow.
            objRefFluid.TPFlash(objOutlet.TemperatureValue, objOutlet.PressureValue)

            'Update Stream if in Dynamics mode
            'Update the HYSYS Streams.
            If mirvSolverMode.Value = 1 Then
                ' The stream is written only when the solver mode value is 1. Otherwise only a
                ' trace message is issued, and the outlet is unchanged.
                mobjDynContainer.UpdateStreamFluidFromFluid(objOutlet, objRefFluid, False)

            Else
                mobjContainer.Trace("OLGALink not designed for Steady State operation, please switch to dynamics mode", False)
            End If

            Exit Sub

ErrHand:
            ReportError("METHOD -- Update_HYSYS_Fluid_MoleFrac_From_OLGA_NotUsed: " & Err.Description)
        End Sub

        ''' <summary>
        ''' Steps OLGA alone to mirvOlgaEndTime. The guards below stop the run while the HYSYS
        ''' integrator runs, before the server is ready, or when the end time is not ahead.
        ''' </summary>
        Private Sub RunOLGA()

            '-----------------------------------------------------------------------
            'Routine to run the OLGA model to simulation time, mirvOlgaEndTime.value
            'The model MUST be launched before this routine is called
            '-----------------------------------------------------------------------

            On Error GoTo ErrHand

            Dim Time As Double

            'HYSYS cannot run OLGA if it is holding the link, so assure
            'we are not running normally when the user wants to run OLGA on its own
            If mobjContainer.SimulationCase.Solver.Integrator.IsRunning Then
                ReportError("Can not run OLGA standalone while it is also running under the HYSYS Integrator.  Stop the Integrator.")
                Exit Sub
            End If

            If menumOlgaStatus <> OlgaStatus_enum.ServerReady Then
                ReportError("Can not run OLGA standalone until a Connection has been created and the OLGA input file has been loaded and the model initialized.")
                Exit Sub
            End If

            ' The end time must be strictly later than the current OLGA time; an equal time is
            ' also rejected.
            If mirvOlgaEndTime.Value <= mirvOlgaSimTime.Value Then
                ReportError("The OLGA simulation end time you have requested is less than the current OLGA simulation time.")
                Exit Sub
            End If

            'We are running OLGA alone, not under HYSYS
            mboolRunOLGAStandalone = True

            'Initialize links for if the OLGA EndTime is reset, the SimTime is also reset.
            ' mboolRunOLGAStandalone is already True here, so the FinishRunOlga handler treats the
            ' coming step as standalone and copies its outputs back. That handler clears the flag,
            ' and so does a run that fails to start.
            If InitializeSystem(False) = False Then mboolRunOLGAStandalone = False : Exit Sub

            'Step To The end of the simulation: StepOLGA moves the clock by the time left
            Time = mirvOlgaEndTime.Value - mirvOlgaSimTime.Value
            StepOLGA(Time, False)
            WaitForOLGAToCompleteIntegration()

            Exit Sub

ErrHand:
            mboolRunOLGAStandalone = False
            ReportError("METHOD -- RunOLGA: " & Err.Description)
            Exit Sub

        End Sub

        ''' <summary>
        ''' Copies the inlet reference fluid to each outlet. Each outlet is flashed at its own
        ''' pressure with the inlet molar enthalpy, and any specified mass flow is kept.
        ''' </summary>
        Private Sub SetOutletsAsInlets()
            On Error GoTo ErrHand

            Dim i As Integer
            ' We start we inlet enthalpy and adjust the flow to give the
            ' conservation of mass and energy.
            Dim InEnth As Double
            Dim objRefFluid As HYSYS.Fluid
            Dim MassConservationRequired As Boolean
            Dim dblOutletMassFlow As Double

            objRefFluid = Update_HYSYS_Reference_Fluid()

            ' With no reference fluid, no outlet is changed.
            If objRefFluid Is Nothing Then
                Exit Sub
            End If

            'get the reference fluids enthalpy before we change the mass flow 
            'This keeps the link computations lighter.
            InEnth = objRefFluid.MolarEnthalpyValue

            ' Outlets that are Nothing, or that have a negative molar flow, are left untouched.
            For i = 0 To mintOutletCount - 1
                If Not miofvHYSYSOutlets.Objects(i) Is Nothing Then
                    ' if the outlet has a non-negative molar flow
                    If miofvHYSYSOutlets.Objects(i).MolarFlowValue >= 0 Then
                        ' The actual molar flow in the inlet doesn't matter, it is a normalised flow, so just
                        ' set it to something representing 100%
                        objRefFluid.MolarFlow.SetValue(miofvHYSYSOutlets.Objects(i).MolarFlowValue)
                        ' The outlet mass flow is read before the stream update, which can
                        ' overwrite it. It is written back only when it was specified.
                        dblOutletMassFlow = miofvHYSYSOutlets.Objects(i).massFlowValue

                        ' If the HYSYS outlet stream mass flow is spec'd then it needs to be
                        ' restored after the fluid update.
                        ' --------------------------------------------------------------------------

                        If miofvHYSYSOutlets.Objects(i).MassFlow.State = VariableStatus_enum.vsSpecified Then
                            MassConservationRequired = True
                        Else
                            MassConservationRequired = False
                        End If

                        ' Flash the reference fluid at the outlet pressure and inlet enthalpy
                        If objRefFluid.PHFlash(miofvHYSYSOutlets.Objects(i).PressureValue, InEnth) = 0 Then
                            ' The outlet is updated only when the PH flash returns 0. The mass
                            ' flow spec is still restored after a failed flash.
                            mobjDynContainer.UpdateStreamFluidFromFluid(miofvHYSYSOutlets.Objects(i), objRefFluid, True)

                        Else
                            ReportError("Flash Failure in PHFlash.")
                        End If

                        If MassConservationRequired = True Then
                            miofvHYSYSOutlets.Objects(i).MassFlow.SetValue(dblOutletMassFlow)
                        End If

                    End If
                End If
            Next
            Exit Sub

ErrHand:
            ReportError("METHOD -- SetOutletsAsInlets: " & Err.Description)
            Exit Sub

        End Sub

        Private Sub Class_Initialize()

            ' The Parent link lets the client call back into this unit. This runs last in New,
            ' after the collections exist.
            mobjOlgaClient = New OLGA_Client
            mobjOlgaClient.Parent = Me

        End Sub

        Public Sub New()
            MyBase.New()
            InputTableData = New Dictionary(Of String, Integer)
            tag_list = New Dictionary(Of String, Double)
            source_list = New List(Of String)
            pig_list = New List(Of String)
            boundary_list = New List(Of String)
            position_list = New List(Of String)
            flowpath_list = New List(Of String)
            controller_list = New List(Of String)
            flowRate_list = New List(Of String)
            ' These are zero-length two-dimensional arrays, so UBound returns -1 instead of
            ' failing before any flows are stored.
            mdblLastBFlows = New Double(-1, -1) {}
            mdblEstBFlows = New Double(-1, -1) {}
            connectionAttempt = 0
            Class_Initialize()
        End Sub

        ''' <summary>
        ''' Resets the status to ServerNotStarted and clears every connection and readiness flag,
        ''' then refreshes the user's rows.
        ''' </summary>
        Private Sub mobjOlgaClient_OLGAServerDisconnected() Handles mobjOlgaClient.OLGAServerDisconnected

            '------------------------------------------------------------------------------------------
            'This method flags the HYSYS OLGALink as no longer active Connection with OLGA
            '------------------------------------------------------------------------------------------

            'Set Connection Flags back after termination is successfull
            On Error GoTo ErrHand

            menumOlgaStatus = OlgaStatus_enum.ServerNotStarted
            mirvIsConnected.Value = ConnectionState_enum.Disconnected
            mirvIsOLGAInputFileLoaded.Value = 0
            mirvCanLoadFile.Value = 0
            mirvIsNewPositionReady.Value = 0
            mirvIsReady.Value = 0

            'Update the Row Variables of the user
            DynamicsStatusUpdate()

            'Exit Method
            Exit Sub
ErrHand:
            'Handle Errors
            ReportError("METHOD -- OLGAServerDisconnected: " & Err.Description)

        End Sub

        ''' <summary>
        ''' Acts only after a standalone run. Under the integrator it returns at once.
        ''' </summary>
        Private Sub mobjOlgaClient_FinishRunOlga() Handles mobjOlgaClient.FinishRunOlga

            '----------------------------------------------------------------------
            'This method is called when the OLGA server has successfully
            'ended a run to a specific time, with the OLGA_Client.StepOLGA() method
            'and sets a couple of flags.
            'If the user was running OLGA to a specific time on its own,
            'this routine will retrieve and store the output data
            '----------------------------------------------------------------------

            Dim time As Double
            Dim tempOutputArray() As Double

            On Error GoTo ErrHand

            'See if the client just ran standalone, if so
            'an new OLGA Simulation time must be set to the HYSYS variable
            If mboolRunOLGAStandalone Then

                'Store the last outputs retrieved (CONTROLLER VALUES have already been gotten and applied)
                'Do this to store the inlet temperature and source gas molar flow for the 
                'Update_HYSYS_Inlet_P_Outlet_MassFlow_From_OLGA routine
                'This basically copies the whole outputTable over to the OutputStorageArray (for Cyclical data)
                StoreLastOutputs()
                ' StoreLastOutputs runs first, so the previous outputs are kept before the new
                ' step outputs are read.
                tempOutputArray = mobjOlgaClient.stepOutputs

                'Set Fill the OutputTable, 
                If mtypOutputTable.pdt Is Nothing Then mboolRunOLGAStandalone = False : Exit Sub
                ' When the output table is Nothing, the handler clears the standalone flag and
                ' returns here.
                mtypOutputTable.pdt.SetValues(mtypOutputTable.tags, tempOutputArray, mtypOutputTable.Units)

                'Convert Signs ie + into the sign convention used by HYSYS
                ConvertFlowsForSign()

                'Set flag so that simulation variable won't be overwritten with older data
                'when RunOLGA() finishes another step and calls this code again
                mboolUpdateOLGAOutputs = False

                ' Set all HYSYS Stream properties, and Distillation Column
                'products stream based on OLGA Variables
                Update_HYSYS_Inlet_P_Outlet_MassFlow_From_OLGA()

                'Set flag back to default
                mboolRunOLGAStandalone = False

                ' The simulation time is read only after the outputs have been applied.
                mobjOlgaClient.GetSimTime(time)
                mirvOlgaSimTime.Value = time

                'Update the Row Variables of the user
                DynamicsStatusUpdate()

            Else
                'If OLGA is running under HYSYS integrator, this method should not execute
                'Routine RunHYSYS should gather the data and command HYSYS to update the end-user.
                Exit Sub

            End If

            Exit Sub

ErrHand:
            ReportError("METHOD -- mobjOlgaClient_FinishRunOlga: " & Err.Description)
            Exit Sub

        End Sub

        ''' <summary>
        ''' Lists the link streams whose active specs do not match their boundary type. Any mismatch
        ''' returns False and is reported by name.
        ''' </summary>
        Private Function CheckPressureFlowSpecs() As Boolean

            '---------------------------------------------------------------
            'Routine ensures that all HYSYS streams beginning and ending the
            'OLGA-HYSYS link have the correct Spec (Flow or Pressure), making
            'the PF equations valid (flow is known to OLGA and Pressure removed)
            'or Flow is unknown to OLGA and Pressure (continuity of flow is 
            'removed)
            '---------------------------------------------------------------

            Dim i As Short
            Dim BackDoorArray As HYSYS.BackDoor
            Dim ValidStream As Object
            Dim NameForPressure As String = ""
            Dim NameForFlow As String = ""

            On Error GoTo ErrHand

            'with P/Q equations HYSYS solves the link's pressures and flows, so exit early; without
            'them the source pressures and boundary flows from OLGA are written as the specs below
            If mirvWritePFEquations.Value = 1 Then Return True

            '------------------------------------------------------
            'Check specs for ALL flow-boundaries in the link
            '------------------------------------------------------

            'for all inlet streams
            For i = 0 To UBound(miofvHYSYSInlets.Objects)
                If Not (miofvHYSYSInlets.Objects(i) Is Nothing) Then

                    'Set ValidStream obj to the next valid stream Found

                    ValidStream = miofvHYSYSInlets.Objects(i)
                    If ValidStream Is Nothing Then Return False
                    'Assign Backdoor To store info about stream's specs
                    BackDoorArray = ValidStream

                    'If pressure spec used on stream
                    If mirfvInletBoundaryCB.Values(i) = 1 Then
                        'Then check if stream has no boundary condition or the
                        'Wrong boundary condition for the flow model's
                        'zero pressure-drop condition at the location
                        If (BackDoorArray.Item(":Boolean.521").Variable.value = 0) Or _
                           (BackDoorArray.Item(":Index.528").Variable.value <> 1) Then

                            'Then report the inlets without the right boundary conditions
                            NameForFlow = NameForFlow & ValidStream.TaggedName & ", "

                        End If

                    ElseIf BackDoorArray.Item(":Boolean.520").Variable.value = 0 Then

                        'Then report the inlets without the right boundary conditions
                        NameForPressure = NameForPressure & ValidStream.TaggedName & ", "

                    End If

                End If
            Next

            '------------------------------------------------------
            'Check specs for ALL flow-boundaries in the link
            '------------------------------------------------------

            'for all outlet streams
            For i = 0 To UBound(miofvHYSYSOutlets.Objects)
                If Not (miofvHYSYSOutlets.Objects(i) Is Nothing) Then

                    'Set ValidStream obj to the next valid stream Found

                    ValidStream = miofvHYSYSOutlets.Objects(i)
                    BackDoorArray = ValidStream
                    If ValidStream Is Nothing Then Return False

                    'Find the stream depending on its orientation.  For all OLGASources
                    If mirfvOutletSourceCB.Values(i) = 1 Then

                        'If outlet type should have a mass flow Active spec (e.g. pressure drop Location)
                        If BackDoorArray.Item(":Boolean.520").Variable.value = 0 Then
                            'Then report the outlets without the right boundary conditions
                            NameForPressure = NameForPressure & ValidStream.TaggedName & ", "

                        End If
                    Else

                        'If outlet type should have a pressure spec (e.g. an OLGA Volume)
                        If (BackDoorArray.Item(":Boolean.521").Variable.value = 0) Or _
                           (BackDoorArray.Item(":Index.528").Variable.value <> 1) Then
                            'Then report the outlets without the right boundary conditions
                            NameForFlow = NameForFlow & ValidStream.TaggedName & ", "

                        End If

                    End If

                End If

            Next

            '------------------------------------------------------
            'Report any HYSYS streams with the wrong specs
            '------------------------------------------------------
            If NameForPressure <> "" Or NameForFlow <> "" Then

                ' The result is False if either list is non-empty. Both messages are reported when
                ' both lists have entries.
                CheckPressureFlowSpecs = True

                If NameForPressure <> "" Then
                    ' This trims the trailing separator: "S1, S2, " becomes "S1, S2".
                    NameForPressure = Left(NameForPressure, Len(NameForPressure) - 2)
                    ReportError("The following stream(s) REQUIRE an active Pressure spec: " & NameForPressure)
                    CheckPressureFlowSpecs = False
                End If

                If NameForFlow <> "" Then
                    NameForFlow = Left(NameForFlow, Len(NameForFlow) - 2)
                    ReportError("The following stream(s) REQUIRE an active Mass Flow spec: " & NameForFlow)
                    Return (False)
                End If

                Exit Function

            End If

            'If no problems were found, return True (boundary conditions OK)
            Return (True)

ErrHand:
            CheckPressureFlowSpecs = False
            ReportError("METHOD -- CheckPressureFlowSpecs: " & Err.Description)
            Exit Function

        End Function

        Public Sub ReportError(ByRef message As String)
            ' Errors in reporting are swallowed so that ReportError never raises into the caller's
            ' own error handler.
            On Error Resume Next

            If mobjContainer Is Nothing Then
                MsgBox(message, MsgBoxStyle.SystemModal, ": HYSYS-OLGA Link Error")
            Else
                If mirvTraceErrors.Value = 1 Then
                    ' With the container set and trace mode on, a message is dropped entirely
                    ' while ErrorReporting is False. With no container there is always a message
                    ' box.
                    If ErrorReporting Then
                        mobjContainer.Trace(CStr(message + ": " + mobjContainer.name + ": HYSYS-OLGA Link Error"), False)
                    End If
                Else
                    MsgBox(message, MsgBoxStyle.SystemModal, CStr(mobjContainer.name + ": HYSYS-OLGA Link Error"))
                End If
            End If
        End Sub

        ''' <summary>
        ''' A WhichPlug outside the checkbox range returns the default False with no message. The
        ''' labels array must be at least as long as the checkbox array.
        ''' </summary>
        Public Function SetupAndLaunchDaPlug(ByRef WhichPlug As Short) As Boolean

            '------------------------------------------------------------------------------------------
            'This routine is where the user makes calls to create a seperate HYSYS instance
            'to react the contents of the output streams from a Distillation Column.
            'The user adds code to call the specific version of HYSYS plug written by the user.
            'In this default version, calls are made to react streams in the plug using the default
            'HYSYS Enthalpy Method and standard Flash calls.
            '------------------------------------------------------------------------------------------
            Dim currentplugname As String

            Dim Plugs() As Double

            On Error GoTo ErrHand

            Plugs = mirfvPlugCheckBoxes.Values
            Dim PlugLabels() As String = mitfvPlugLABELs.Values

            'Which plug is being called
            If WhichPlug >= 0 And WhichPlug <= UBound(Plugs) Then

                currentplugname = PlugLabels(WhichPlug)

                If mobjOlgaClient.ActivatePlug(currentplugname) = False Then
                    SetupAndLaunchDaPlug = False

                    mstrTraceMsg = "The plug failed to Activate "
                    ReportError(mstrTraceMsg)

                Else
                    'Everything is ok
                    SetupAndLaunchDaPlug = True
                End If

            End If

            mirfvPlugCheckBoxes.Values = Plugs

            Exit Function

ErrHand:
            ReportError("METHOD -- SetupAndLaunchDaPlug: " & Err.Description)
            Exit Function

        End Function

        Public Sub ShutInOLGAModel()

            '--------------------------------------------------------------------------
            'This method will shutin the model if the user has set a flag to do so.
            '--------------------------------------------------------------------------

            'ShutIn OLGA if OLGA connection is active, Server has been started
            'and the Shutin flag is set by the HYSYS user.  
            On Error GoTo ErrHand

            ' This proceeds only when the client reports a connection and the status is exactly
            ' ServerStarted; ServerReady does not qualify.
            If (mobjOlgaClient.IsOLGAConnected() = False) Or _
                (Not (menumOlgaStatus = OlgaStatus_enum.ServerStarted)) Then
                Exit Sub
            End If

            If mirvShutin.Value <> 1 Then Exit Sub

            'Exit Method
            Exit Sub
ErrHand:
            'Handle Errors
            ReportError("METHOD -- ShutInOLGAModel: " & Err.Description)
        End Sub

        ''' <summary>
        ''' Builds a position string such as "POSITION LABEL= P1, BRANCH = B1, PIPE = X, Section = 3
        ''' ". Any status other than ServerNotStarted passes the guard.
        ''' </summary>
        Public Sub SendNewPosition()
            '------------------------------------------------------------------------------------------
            'This method allows the user to pass a new input position to the OLGASS server, i.e. step the model.
            '------------------------------------------------------------------------------------------

            Dim itvPosition As HYSYS.InternalTextVariable
            Dim irvPosSection As HYSYS.InternalRealVariable
            Dim intPosSection As Short
            Dim strBuff As String

            On Error GoTo ErrHand

            'Check other conditions
            If (mobjOlgaClient.IsOLGAConnected() = False) Or _
                (menumOlgaStatus = OlgaStatus_enum.ServerNotStarted) Then Exit Sub

            'Then pass position data to OLGA Client.
            'Labels, pipe and branch name are customer entered Tags.
            itvPosition = mobjContainer.FindVariable("PosLabel").Variable
            strBuff = "POSITION LABEL= " & itvPosition.Value

            'Load Branch and Pipe Name
            itvPosition = mobjContainer.FindVariable("PosBranch").Variable
            strBuff = strBuff & ", BRANCH = " & itvPosition.Value

            'Load Pipe name
            itvPosition = mobjContainer.FindVariable("PosPipe").Variable
            strBuff = strBuff & ", PIPE = " & itvPosition.Value

            'Load Section Number as whole number, turn off scientific notation
            irvPosSection = mobjContainer.FindVariable("PosSection").Variable
            ' Assigning the real value to a Short rounds it to the nearest whole number, with
            ' halves going to the even neighbour: 2.5 gives 2 and 3.7 gives 4. A value outside the
            ' Short range raises an overflow, which the error handler reports.
            intPosSection = irvPosSection.Value
            strBuff = strBuff & ", Section = " & intPosSection & " "

            CheckPositions(True)

            'Exit Method
            Exit Sub
ErrHand:
            'Handle Errors
            ReportError("METHOD -- SendNewPosition: " & Err.Description)

        End Sub

        Public Sub UpdateMessageHistory(ByRef mstrTraceMsg As String)

            ' The counter grows on every call, even when nothing is appended. With a maximum of 5
            ' and a start of 0, only the first four messages are kept, each ending in CR LF.
            mirvCurrentMsgHistLength = mirvCurrentMsgHistLength + 1

            If mirvCurrentMsgHistLength < mirvMaxMsgHistLength.Value Then
                mitvMessageHistory.Value = mitvMessageHistory.Value & mstrTraceMsg & Chr(13) & Chr(10)
            End If

        End Sub

        ''' <summary>
        ''' Pushes changed drilling-fluid values for each flagged source as
        ''' "&lt;label&gt;.&lt;KEYWORD&gt;" entries. Only keywords present in that source's keyword
        ''' data are sent.
        ''' </summary>
        Public Sub Change_SourceDRILLINGFLUIDs()

            Dim IDFS As Short
            ' This dictionary is created once, outside the loop, and cleared for each source, so
            ' each send carries that source's entries only.
            Dim KeywordValues As New System.Collections.Generic.Dictionary(Of String, Double)
            Dim SourceLabelsArray() As String
            Dim KeyWordData As OLGA.typeKeywordData
            Dim KeyIndex As Short
            Dim AMessage As String
            Dim AddOLGANameStr As String

            On Error GoTo ErrHand

            'for all sources with drilling fluid data that has been changed, load
            'the new values to OLGA as keywords which can be entered directly

            'GET THE NUMBER OF SOURCES and their labels
            SourceLabelsArray = mitfvSourceLABELs.Values

            For IDFS = 0 To mNumDrillingFluidSources - 1

                If mboolSourceDrillingFluidUpdateReq(IDFS) Then
                    KeywordValues.Clear()

                    ' Create Full Name
                    AddOLGANameStr = SourceLabelsArray(IDFS).ToString()
                    ' Surrounding double quotes are removed, so a label stored as "SRC1" with
                    ' quotes becomes SRC1.
                    AddOLGANameStr = AddOLGANameStr.Trim(""""c)

                    ' Get Proper Keyword Index for Drilling Fluid
                    KeyWordData = mKeywordData(mSourceDrillingFluidKeywordIndeces(IDFS))

                    ' Find the Keyword Index
                    KeyIndex = FindKeyIndex(KeyWordData, "DRILLINGFLUID")

                    If (KeyIndex >= 0) Then
                        ' We found the keyword, now push the variable values for this Index only
                        KeyIndex = FindKeyIndex(KeyWordData, "TEMPERATURE")

                        If (KeyIndex >= 0) Then
                            ' Values are read in the HYSYS units named by the keyword entry, then
                            ' indexed by source.
                            KeywordValues.Add(AddOLGANameStr & ".TEMPERATURE",
                                              mirfvSourceDrillingFluidTEMPERATUREs.GetValues(KeyWordData.KeyInputs(KeyIndex).HYSYSUnits)(IDFS))
                        End If

                        KeyIndex = FindKeyIndex(KeyWordData, "MASSFLOW")

                        If (KeyIndex >= 0) Then
                            KeywordValues.Add(AddOLGANameStr & ".MASSFLOW",
                                              mirfvSourceDrillingFluidMASSFLOWs.GetValues(KeyWordData.KeyInputs(KeyIndex).HYSYSUnits)(IDFS))
                        End If

                        KeyIndex = FindKeyIndex(KeyWordData, "DENSITY")

                        If (KeyIndex >= 0) Then
                            KeywordValues.Add(AddOLGANameStr & ".DENSITY",
                                              mirfvSourceDrillingFluidDENSITYs.GetValues(KeyWordData.KeyInputs(KeyIndex).HYSYSUnits)(IDFS))
                        End If

                        KeyIndex = FindKeyIndex(KeyWordData, "VISCOSITY")

                        If (KeyIndex >= 0) Then
                            KeywordValues.Add(AddOLGANameStr & ".VISCOSITY",
                                              mirfvSourceDrillingFluidVISCOSITYs.GetValues(KeyWordData.KeyInputs(KeyIndex).HYSYSUnits)(IDFS))
                        End If

                        ' Reset the Flag to False ( No Update Needed )
                        mboolSourceDrillingFluidUpdateReq(IDFS) = False

                        'send the value to the OLGA Keyword PROPERTY
                        If mobjOlgaClient.SendDataToServer(KeywordValues) = False Then

                            AMessage = "FAILED to set OLGA DRILLINGFLUID SOURCE for LABEL= " & SourceLabelsArray(IDFS)

                            mobjContainer.Trace(AMessage, False)

                        Else

                            AMessage = "Set OLGA DRILLINGFLUID SOURCE for LABEL= " & SourceLabelsArray(IDFS)

                        End If

                    Else
                        ' When DRILLINGFLUID is missing, the update flag stays set and nothing is
                        ' sent for that source.
                        ReportError("METHOD -- Change_SourceDRILLINGFLUIDs: Can't Find DRILLINGFLUID in SOURCE")

                    End If

                End If

            Next

            Exit Sub

ErrHand:
            ReportError("METHOD -- Change_SourceDRILLINGFLUIDs: " & Err.Description)
            Exit Sub

        End Sub

    End Class
End Namespace
