' Prepares the OLGA link unit operation each time the host loads it, splitting on IsRecalling
' between a new case, which receives default settings and one blank row in each input table, and a
' recalled case, whose stored values are checked, padded and given defaults. A shared reference
' count decides whether stale PIDs are cleared before the first instance starts. Version-dependent
' upgrades read the stored version number before it is overwritten with the current one near the
' end. Client timeouts are then pushed to the OLGA client and the plot is created. Any runtime
' error jumps to one handler that reports it.
Namespace OLGAPipeline
Partial Public Class OLGA

    'INITIALIZE

#Region "INITIALIZE"
    'Called once per session, when the extension is loaded
    Public Function Initialize(ByRef Container As HYSYS.ExtnUnitOperationContainer, ByRef IsRecalling As Boolean) As Integer
        ' Every error in the method goes to GeneralErrorHandler, except the one region that
        ' temporarily redirects errors around GetOlgaServerPath.
        On Error GoTo GeneralErrorHandler
        ' The cached last values for temperature, mass flow, density and viscosity are reset to
        ' empty strings every session, whether new or recalled.
        mlastTemperatureValue = ""
        mlastMassFlowValue = ""
        mlastDensityValue = ""
        mlastViscosityValue = ""

        Dim i As Integer

        Dim boolCompatibleContainer As Boolean
        If (Container.SimulationCase.Application Is Nothing) Then
            boolCompatibleContainer = False
        Else
            boolCompatibleContainer = False And (Container.SimulationCase.Application.ProgramBuild < 6007)
        End If

        ' When the shared reference count is zero or negative, no other instance is counted as
        ' active, so RemoveAllPIDs runs before this instance adds itself.
        If OLGAVariables.gintRefCount <= 0 Then
            RemoveAllPIDs()
        End If
        gintRefCount += 1

        mobjContainer = Container
        ' The trace path is the case path in lower case.
        mobjOlgaClient.TraceFilePath = LCase(mobjContainer.SimulationCase.Path)

        InitializeInternalVariables()

        mirvControlIndexX.Value = 1
        menumOlgaStatus = OlgaStatus_enum.ServerNotStarted
        mirvSolverMode.Value = mobjContainer.SimulationCase.Solver.Mode
        mitvBehaviour.Value = 0
        mirvSourceIndex.Value = 0
        mirvBoundaryIndex.Value = 0
        mirvTRIndex.Value = 0
        mirvPRIndex.Value = 0

        mdblHysysDT = 0
        mboolTRIsDirty = True
        mboolPRIsDirty = True

        mirvIsConnected.Value = ConnectionState_enum.Disconnected
        mirvIsReady.Value = 0
        mirvCanLoadFile.Value = 0
        mirvIsNewPositionReady.Value = 0
        mboolUpdateOLGAOutputs = False

        mintBoundaryCount = 0
        mintSourceCount = 0
        ' The phase labels are filled by sizing the list to three, reading Values into a local,
        ' setting elements 0 to 2, and assigning the array back through Values.
        mitfvPhaseLabels.SetBounds(3)
        Dim vntPhaseLabels As Object = mitfvPhaseLabels.Values
        vntPhaseLabels(0) = "Gas"
        vntPhaseLabels(1) = "Oil"
        vntPhaseLabels(2) = "Water"
        mitfvPhaseLabels.Values = vntPhaseLabels

        mitvOLGAFileData.Value = "File Not Loaded."

        mitfvMudPhaseLabel.SetBounds(1)
        Dim vntMudPhaseLabel As Object = mitfvMudPhaseLabel.Values
        vntMudPhaseLabel(0) = "Mud"
        mitfvMudPhaseLabel.Values = vntMudPhaseLabel

        ' Trend and profile times start at -10000, far below the zero simulation time that a new
        ' case is given.
        mdblTrendTime = -10000
        mdblProfileTime = -10000

        Dim boolLoadServer As Boolean = False

        ' New case: defaults are written here. Recalled case (Else branch): stored values are kept
        ' and only empty or short ones are repaired.
        If Not IsRecalling Then
            mitvOlgaHost.Value = "localhost"
            mitvServerName.Value = ""
            mirvPortNumber.Value = 0

            miofvHYSYSInlets.SetBounds(1)
            miofvHYSYSOutlets.SetBounds(1)

            mirvUseAutoConnect.Value = 0

            ' A failure inside GetOlgaServerPath is tolerated. Execution resumes at
            ' MakeBackupPath, where the error is cleared and the general handler restored before
            ' any other step runs.
            On Error GoTo MakeBackupPath
            GetOlgaServerPath()
MakeBackupPath:
            On Error GoTo -1
            On Error GoTo GeneralErrorHandler

            mitvOlgaModelPath.Value = mitvOlgaExe.Value
            ' The model path is the executable path cut after its last backslash, so
            ' "dir\sub\prog.exe" gives "dir\sub\". With no backslash, InStrRev returns 0 and Left
            ' yields an empty string.
            mitvOlgaModelPath.Value = Left(mitvOlgaExe.Value, InStrRev(mitvOlgaExe.Value, "\"))

            mirvOlgaRunInterval.Value = mobjContainer.SimulationCase.Solver.Integrator.StepSize
            mirvOlgaSimTime.Value = 0
            mirvControlOn.Value = ControlState_enum.Off
            mirvControlIndex.Value = 0

            mintInletCount = 0
            mintOutletCount = 0
            mintControlCount = 0

            mboolProfileOn = False
            mirvTRFreq.Value = 10
            mirvPRFreq.Value = 10
            mirvIgnoreOlga.Value = 0
            mirvSyncOlgatoHYSYS.Value = 0
            mlngPrvContIdx = -1
            mirvLogOlgaClient.Value = 0
            mirvWritePFEquations.Value = 1
            mirvAutoLoadSS.Value = 1
            mirvTraceErrors.Value = 1
            mirvUseAutoLoad.Value = 0
            mirvTCPTimeOut.Value = 5
            mirvInitTimeOut.Value = 300
            mirvTimeStepTimeOut.Value = 10
            mirvNumConnectionAttempts.Value = 10
            ' The attempt counter starts at the configured number of connection attempts. The
            ' recall branch repeats this after its own default.
            connectionAttempt = mirvNumConnectionAttempts.Value

            AddANewText(mitfvPlugLABELs, "")
            ' The plug launch flags are sized to match the plug checkbox list. An empty list
            ' (UBound -1) still leaves one element.
            If UBound(mirfvPlugCheckBoxes.Values) >= 0 Then
                ReDim Preserve mboolLaunchDaPlug(UBound(mirfvPlugCheckBoxes.Values))
            Else
                ReDim Preserve mboolLaunchDaPlug(0)
            End If

            mirvIsOLGAInputFileLoaded.Value = 0

            ' Each source, well reservoir and heat-transfer table gets one blank row, with an
            ' empty label and HEmpty values, so all columns of a table start at the same length.
            AddANewText(mitfvSourceLABELs, "")
            AddANewText(mitfvSourceDRILLINGFLUIDLABELs, "")
            AddANewValue(mirfvSourceDrillingFluidTEMPERATUREs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvSourceDrillingFluidDENSITYs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvSourceDrillingFluidVISCOSITYs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvSourceDrillingFluidMASSFLOWs, HYSYS.EmptyValue_enum.HEmpty)

            AddANewText(mitfvWellResevoirLABELs, "")
            AddANewValue(mirfvWellResevoirPRESSUREs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvWellResevoirTEMPERATUREs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvWellResevoirGORSTs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvWellResevoirWATERCUTs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvWellResevoirPRODIs, HYSYS.EmptyValue_enum.HEmpty)
            mboolWellResevoirInputChanged = False

            AddANewText(mitfvHeatTransferBRANCHLABELs, "")
            AddANewText(mitfvHeatTransferPIPELABELs, "")
            AddANewText(mitfvHeatTransferSECTIONLABELs, "")
            AddANewValue(mirfvHeatTransferTAMBIENTs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvHeatTransferINTAMBIENTs, HYSYS.EmptyValue_enum.HEmpty)
            AddANewValue(mirfvHeatTransferOUTTAMBIENTs, HYSYS.EmptyValue_enum.HEmpty)
            mboolHeatTransferInputChanged = False

            mirvShutin.Value = 0
            mirvUseAutoConnect.Value = 1

            mstrTraceMsg = "It is recommended to always use UPPER case letters when referring to OLGA keyword labels with this extension."
            mobjContainer.Trace(mstrTraceMsg, False)
        Else
            'Add new cell
            'HYSYS 7.1 began adding extra cells when versions where being changed
            Dim UB As Integer = 0
            ' When the last inlet slot is occupied, one more slot is added, so the list ends with
            ' an empty cell. For example, 3 slots with the third filled become 4.
            UB = CType(miofvHYSYSInlets.Objects, Object()).Length
            If miofvHYSYSInlets.Objects(UB - 1) IsNot Nothing Then
                miofvHYSYSInlets.SetBounds(UB + 1)
            End If
            UB = CType(miofvHYSYSOutlets.Objects, Object()).Length
            If miofvHYSYSOutlets.Objects(UB - 1) IsNot Nothing Then
                miofvHYSYSOutlets.SetBounds(UB + 1)
            End If

            'Set values that were described in Initialize
            mintInletCount = UBound(miofvHYSYSInlets.Objects)
            mintOutletCount = UBound(miofvHYSYSOutlets.Objects)
            mintControlCount = UBound(mitfvControllers.Values) + 1

            'Add new cell
            mirfvOlgaControllerOPs.SetBounds(mintControlCount)

            ' Recalled settings that come back as HEmpty are replaced by defaults. For example, an
            ' empty port becomes 16800 and an empty TCP timeout becomes 5.
            mitvOlgaHost.Value = IIf(mitvOlgaHost.Value = "", "localhost", mitvOlgaHost.Value)
            mitvServerName.Value = IIf(mitvServerName.Value = "", "", mitvServerName.Value)
            mirvPortNumber.Value = IIf(mirvPortNumber.Value = HYSYS.EmptyValue_enum.HEmpty, 16800, mirvPortNumber.Value)
            mirvSyncOlgatoHYSYS.Value = IIf(mirvSyncOlgatoHYSYS.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvSyncOlgatoHYSYS.Value)
            mirvTraceErrors.Value = IIf(mirvTraceErrors.Value = HYSYS.EmptyValue_enum.HEmpty, 1, mirvTraceErrors.Value)

            mirvLogOlgaClient.Value = IIf(mirvLogOlgaClient.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvLogOlgaClient.Value)
            mirvAutoLoadSS.Value = IIf(mirvAutoLoadSS.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvAutoLoadSS.Value)

            mirvTraceErrors.Value = IIf(mirvTraceErrors.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvTraceErrors.Value)
            mirvUseAutoLoad.Value = IIf(mirvUseAutoLoad.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvUseAutoLoad.Value)

            ' Client tracing is turned on for any stored log setting other than 0.
            mobjOlgaClient.IsTracingClient = IIf(mirvLogOlgaClient.Value = 0, False, True)
            mirvTCPTimeOut.Value = IIf(mirvTCPTimeOut.Value = HYSYS.EmptyValue_enum.HEmpty, 5, mirvTCPTimeOut.Value)
            mirvWritePFEquations.Value = IIf(mirvWritePFEquations.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvWritePFEquations.Value)
            mirvIsOLGAInputFileLoaded.Value = IIf(mirvIsOLGAInputFileLoaded.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvIsOLGAInputFileLoaded.Value)

            'Set Drilling Fluid Source values during the recall from a file
            If UBound(mitfvSourceLABELs.Values) = -1 Then
                AddANewText(mitfvSourceLABELs, "")
                AddANewText(mitfvSourceDRILLINGFLUIDLABELs, "")
                AddANewValue(mirfvSourceDrillingFluidTEMPERATUREs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvSourceDrillingFluidDENSITYs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvSourceDrillingFluidVISCOSITYs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvSourceDrillingFluidMASSFLOWs, HYSYS.EmptyValue_enum.HEmpty)
            End If
            ' The temperature and mass-flow columns are padded by a single HEmpty entry when they
            ' are shorter than the density column.
            If UBound(mirfvSourceDrillingFluidTEMPERATUREs.Values) < UBound(mirfvSourceDrillingFluidDENSITYs.Values) Then
                AddANewValue(mirfvSourceDrillingFluidTEMPERATUREs, HYSYS.EmptyValue_enum.HEmpty)
            End If
            If UBound(mirfvSourceDrillingFluidMASSFLOWs.Values) < UBound(mirfvSourceDrillingFluidDENSITYs.Values) Then
                AddANewValue(mirfvSourceDrillingFluidMASSFLOWs, HYSYS.EmptyValue_enum.HEmpty)
            End If
            ' The recalled source, well reservoir and heat-transfer inputs are flagged as changed.
            mboolSourceDrillingFluidInputChanged = True

            If UBound(mitfvWellResevoirLABELs.Values) = -1 Then
                'HYSYS 7.2 lost all of the wellflow information during a Save As
                AddANewText(mitfvWellResevoirLABELs, "")
                AddANewValue(mirfvWellResevoirPRESSUREs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvWellResevoirTEMPERATUREs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvWellResevoirGORSTs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvWellResevoirWATERCUTs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvWellResevoirPRODIs, HYSYS.EmptyValue_enum.HEmpty)
            End If
            mboolWellResevoirInputChanged = True

            ' The heat-transfer rows are rebuilt if either the branch or the pipe label list is
            ' empty, even when the other list has entries.
            If UBound(mitfvHeatTransferBRANCHLABELs.Values) = -1 Or _
            UBound(mitfvHeatTransferPIPELABELs.Values) = -1 Then
                AddANewText(mitfvHeatTransferBRANCHLABELs, "")
                AddANewText(mitfvHeatTransferPIPELABELs, "")
                AddANewText(mitfvHeatTransferSECTIONLABELs, "")
                AddANewValue(mirfvHeatTransferTAMBIENTs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvHeatTransferINTAMBIENTs, HYSYS.EmptyValue_enum.HEmpty)
                AddANewValue(mirfvHeatTransferOUTTAMBIENTs, HYSYS.EmptyValue_enum.HEmpty)
            End If
            mboolHeatTransferInputChanged = True

            'Check all PlugCheckBoxes to see if a plug was loaded
            'Transfer the plug status into a bolean array
            Dim vtypTempArray() As Double
            Dim i1 As Integer
            Dim j As Integer

            vtypTempArray = mirfvPlugCheckBoxes.Values

            ' A checkbox value of exactly 1 sets the matching launch flag. Any other value,
            ' including HEmpty, clears it.
            For j = 0 To UBound(vtypTempArray)
                If vtypTempArray(j) = 1 Then
                    mboolLaunchDaPlug(j) = True
                Else
                    mboolLaunchDaPlug(j) = False
                End If
            Next j

            mirvShutin.Value = IIf(mirvShutin.Value = HYSYS.EmptyValue_enum.HEmpty, 0, mirvShutin.Value)
            ' A recalled shut-in value of 1 also marks the shut-in state as changed.
            If mirvShutin.Value = 1 Then mboolShutinChanged = True

            mirvUseAutoConnect.Value = IIf(mirvUseAutoConnect.Value = HYSYS.EmptyValue_enum.HEmpty, 1, mirvUseAutoConnect.Value)

            ' On a mismatch, zeros are appended after the stored entries up to one for each inlet.
            If mintInletCount <> UBound(mirfvInletBoundaryCB.Values) + 1 Then
                ' The loop starts one past the stored count. With 3 inlets and one stored entry
                ' (UBound 0), it runs for 2 and 3, appending two zeros. When more entries are
                ' stored than there are inlets, it does not run.
                For i1 = UBound(mirfvInletBoundaryCB.Values) + 2 To mintInletCount
                    AddANewValue(mirfvInletBoundaryCB, 0)
                Next
            End If

            If mintOutletCount <> UBound(mirfvOutletSourceCB.Values) + 1 Then
                For i1 = UBound(mirfvOutletSourceCB.Values) + 2 To mintOutletCount
                    AddANewValue(mirfvOutletSourceCB, 0)
                Next
            End If

            If mintOutletCount <> UBound(mirfvOutletFlowSwitch.Values) + 1 Then
                For i1 = UBound(mirfvOutletFlowSwitch.Values) + 2 To mintOutletCount
                    AddANewValue(mirfvOutletFlowSwitch, 0)
                Next
            End If

            ' An empty run interval falls back to the integrator step size, the same value a new
            ' case receives.
            If mirvOlgaRunInterval.Value = HYSYS.EmptyValue_enum.HEmpty Then
                mirvOlgaRunInterval.Value = mobjContainer.SimulationCase.Solver.Integrator.StepSize
            End If

            ' A stored TCP timeout above 4999 is divided by 1000, so 5000 becomes 5. Values up to
            ' 4999 are kept as they are.
            If mirvTCPTimeOut.Value > 4999 Then
                mirvTCPTimeOut.SetValue(mirvTCPTimeOut.Value / 1000)
            End If

            mirvInitTimeOut.Value = IIf(mirvInitTimeOut.Value = HYSYS.EmptyValue_enum.HEmpty, 300, mirvInitTimeOut.Value)
            mirvTimeStepTimeOut.Value = IIf(mirvTimeStepTimeOut.Value = HYSYS.EmptyValue_enum.HEmpty, 10, mirvTimeStepTimeOut.Value)
            mirvNumConnectionAttempts.Value = IIf(mirvNumConnectionAttempts.Value = HYSYS.EmptyValue_enum.HEmpty, 10, mirvNumConnectionAttempts.Value)
            connectionAttempt = mirvNumConnectionAttempts.Value

            ' This and the later version checks read the version stored in the recalled case. They
            ' must run before the version number is overwritten below.
            If mirvVersionNumber.Value < 1 Then
                FixUpTheEnums()
            End If

            ' Auto-load starts the server, and only for stored version 7 or later. boolLoadServer
            ' records that the start happened.
            If mirvUseAutoLoad.Value = 1 Then
                If mirvVersionNumber.Value >= 7 Then
                    boolLoadServer = True
                    StartServer()
                End If
            End If

            ' Auto-connect connects to the server. It starts the server first only if auto-load
            ' did not already start it, so StartServer is called at most once on this path.
            If mirvUseAutoConnect.Value = 1 Then
                If boolLoadServer = True Then
                    If mirvVersionNumber.Value >= 7 Then
                        ConnectServer()
                    End If
                Else
                    If mirvVersionNumber.Value >= 7 Then
                        StartServer()
                        ConnectServer()
                    End If
                End If
            End If
        End If

        ' For versions below 6, the profile and trend component lists and their index lists are
        ' sized to one entry per stored variable enum. Index entries that are HEmpty are set to 0.
        If mirvVersionNumber.Value < 6.0# Then
            'Add new cell
            mirfvProfileComponents.SetBounds(UBound(mirfvPRVarEnums.Values) + 1)
            ProfileComponentIndices.SetBounds(UBound(mirfvPRVarEnums.Values) + 1)
            For i = 0 To UBound(mirfvPRVarEnums.Values)
                If ProfileComponentIndices.Variables(i).Value = HYSYS.EmptyValue_enum.HEmpty Then
                    ProfileComponentIndices.Variables(i).Value = 0
                End If
            Next

            'Add new cell
            mirfvTrendComponents.SetBounds(UBound(mirfvTRVarEnums.Values) + 1)
            TrendComponentIndices.SetBounds(UBound(mirfvTRVarEnums.Values) + 1)
            For i = 0 To UBound(mirfvTRVarEnums.Values)
                If TrendComponentIndices.Variables(i).Value = HYSYS.EmptyValue_enum.HEmpty Then
                    TrendComponentIndices.Variables(i).Value = 0
                End If
            Next
        End If

        ' For versions below 7, the trend and profile definitions and the executable and input
        ' file paths are cleared.
        If mirvVersionNumber.Value < 7.0# Then
            mitfvTRUnits.SetBounds(0)
            mirfvTRValues.SetBounds(0)
            mitvOlgaExe.Value = ""
            mitvOlgaInputFile.Value = ""
            mitfvPRBranches.SetBounds(0)
            mirfvPRVarEnums.SetBounds(0)
            mirfvPREnable.SetBounds(0)
            mitfvPRUnits.SetBounds(0)
            mirfvPRTypeEnums.SetBounds(0)
        End If

        ' The current version is stamped after all version checks, so a later recall of this case
        ' skips the upgrades above.
        mitvVersion.Value = "HYSYS-OLGA Link 7.3.3"
        mirvVersionNumber.Value = 7.3
        mirvMaxMsgHistLength.Value = 10000
        mitvMessageHistory.Value = ""

        ' Timeouts are handed to the OLGA client only after both branches have resolved their
        ' defaults.
        mobjOlgaClient.TCPTimeOut = mirvTCPTimeOut.Value
        mobjOlgaClient.OlgaTimeStepTimeOut = mirvTimeStepTimeOut.Value

        CreatePlot()

        ' A fixed value is returned on success. After an error, the handler runs and the function
        ' returns the Integer default of 0.
        Initialize = 8433

        Exit Function
GeneralErrorHandler:
        ' Only the error description is reported. The steps after the failing line do not run.
        ReportError("METHOD -- Initialize: " & Err.Description)
    End Function
#End Region

End Class
End Namespace
