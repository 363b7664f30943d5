' Reacts to edits of the extension's HYSYS variables by dispatching on the changed variable's tag
' and updating the class's shared state. Grid edits keep parallel flex arrays the same length:
' inlets and outlets against their tag arrays, plug labels against their check boxes, and source
' labels against the drilling-fluid columns. Edits to well, heat-transfer and drilling-fluid
' inputs raise changed flags and per-row update flags. Button messages drive the OPC link in order
' (connect to the server, load the input file, load a snapshot), and each step is gated by
' menumOlgaStatus. Changes made while the integrator runs are stored as dirty or pending flags
' instead of being sent at once, and runtime errors jump to a handler that reports them.
Option Strict Off
Option Explicit On


Imports HYSYS
Imports AspenTech.AspenOPCSimClient
Imports System.IO
Imports System.Windows.Forms
Imports System.Threading

Namespace OLGAPipeline
Partial Public Class OLGA

    ''' <summary>
    ''' Called with the wrapper of whichever extension variable changed; Wrapper.Tag picks the case,
    ''' and Index1 is the row for flex-array variables. Cases that end with Exit Sub skip the
    ''' automatic solver-mode step at the end of the method, while Exit Select still reaches it.
    ''' </summary>
    Public Sub VariableChanged(ByRef Wrapper As HYSYS.InternalVariableWrapper)


        ' DESCRIPTION:
        '  This is an event handler to the variable changed event.  The variable
        ' Wrapper is provided in the argument list of the method.  We can look at
        ' this variable to determine what changed and what its new value/object is.

        Static bypass As Boolean

        ' Filled by GetOLGAVariableInfo in the ProfileIndex case; TrendVarInfo plays the same role
        ' for the TrendIndex case.
        Dim OLGAVarInfo As OLGAVariables.typOlgaVarInfo
        Dim TrendVarInfo As OLGAVariables.typOlgaVarInfo
        Dim fso As Scripting.FileSystemObject
        Dim strIsValid As String
        Dim strFilePath As String
        Dim strTypedPath As String


        On Error GoTo ErrHandler
        ' Clears the text fields of the info structure so they never hold stale text before a
        ' lookup fills them.
        OLGAVarInfo.varTag = ""
        OLGAVarInfo.unit = ""
        fso = New Scripting.FileSystemObject
        ' Tags with no matching case, and the empty ActiveTrendVariables and RemoveTrend cases, do
        ' nothing here but still fall through to the solver-mode check after End Select.
        Select Case Wrapper.Tag
            'all global variables
            Case "NumConnectionAttempts"
                'just to get the max and minimum values for the number of reconnection attempts
                If Wrapper.NewRealValue < 1 Then
                    mirvNumConnectionAttempts.Value = 1
                ElseIf Wrapper.NewRealValue > 50 Then
                    mirvNumConnectionAttempts.Value = 50
                Else
                    mirvNumConnectionAttempts.Value = Wrapper.NewRealValue

                End If
            Case "ReferenceStream"
                ' The stream is read back from the container's own variable rather than from
                ' Wrapper.
                Me.mobjHYSYSRefStream = mobjContainer.FindVariable("ReferenceStream").Variable.Object
            Case "MudReferenceStream"
                Me.mobjHYSYSMudRefStream = mobjContainer.FindVariable("MudReferenceStream").Variable.Object
            Case "Inlets"
                ' The flex variable is re-read so its Objects array reflects the edit. For
                ' example, if Objects has UBound 2, the count becomes 3.
                miofvHYSYSInlets = mobjContainer.FindVariable("Inlets").Variable
                mintInletCount = UBound(miofvHYSYSInlets.Objects) + 1
                'if the inlets flex variable has grown add and initialize the Inlet_itemchanged method
                If mintInletCount > (UBound(mitfvOLGAInletTags.Values) + 1) And Wrapper.NewObjectValue IsNot Nothing Then
                    If Wrapper.Index1 = UBound(miofvHYSYSInlets.Objects) Then
                        Call AddANewInlet()
                    End If

                    '... or shrunk, in which case remove and uninitialize
                ElseIf mintInletCount < (UBound(mitfvOLGAInletTags.Values) + 1) And Wrapper.NewObjectValue Is Nothing Then

                    Call RemoveAnInlet(CShort(Wrapper.Index1))
                End If
            Case "Outlets"
                ' Same grow and shrink bookkeeping as for inlets, applied to the outlet objects
                ' and mitfvOLGAOutletTags.
                miofvHYSYSOutlets = mobjContainer.FindVariable("Outlets").Variable
                mintOutletCount = UBound(miofvHYSYSOutlets.Objects) + 1
                'if the outlets flex variable has grown add and initialize the Outlet_itemchanged method
                If mintOutletCount > (UBound(mitfvOLGAOutletTags.Values) + 1) And Wrapper.NewObjectValue IsNot Nothing Then
                    If Wrapper.Index1 = UBound(miofvHYSYSOutlets.Objects) Then
                        Call AddANewOutlet()
                    End If

                    '... or shrunk, in which case remove and uninitialize
                ElseIf mintOutletCount < (UBound(mitfvOLGAOutletTags.Values) + 1) And Wrapper.NewObjectValue Is Nothing Then

                    Call RemoveAnOutlet(CShort(Wrapper.Index1))

                End If

            Case "OutletSourceCB"
                'When the value is changed to reference stream (=1) then make sure that
                'HYSYS doesn't set the P flows as we give P and flows to that outlet stream
                If mirfvOutletSourceCB.Values(Wrapper.Index1) = 1 Then
                    'Set the P-F specs on OLGA
                    mirfvOutletFlowSwitch.Variables(Wrapper.Index1).Value = 0 'Making the flow switch 0 means that flow is coming from Hysys
                End If

            Case "PlugLABELs"
                ' Naming the trailing label slot adds a row. A matching check box value of 0 is
                ' added, mboolLaunchDaPlug is resized to the check-box count, and a new blank
                ' label is appended so a trailing empty slot always exists for the next entry.
                If Wrapper.NewStringValue <> "" And Wrapper.Index1 = UBound(mitfvPlugLABELs.Values) Then

                    ' Only names found in pig_list are accepted. Unknown names get a message box
                    ' and no rows are added.
                    If pig_list.Contains(Wrapper.NewStringValue) = True Then
                        Call AddANewValue(mirfvPlugCheckBoxes, CInt(0))
                        If UBound(mirfvPlugCheckBoxes.Values) >= 0 Then
                            ReDim Preserve mboolLaunchDaPlug(UBound(mirfvPlugCheckBoxes.Values))
                        Else
                            ReDim Preserve mboolLaunchDaPlug(0)
                        End If
                        Call AddANewText(mitfvPlugLABELs, "")
                    Else
                        MessageBox.Show(Wrapper.NewStringValue & " Does not Exists")
                    End If

                ElseIf Wrapper.NewStringValue = "" And Wrapper.Index1 < UBound(mitfvPlugLABELs.Values) Then

                    If UBound(mitfvPlugLABELs.Values) > 0 Then

                        Call RemoveAText(mitfvPlugLABELs, CShort(Wrapper.Index1))

                        If UBound(mirfvPlugCheckBoxes.Values) >= Wrapper.Index1 Then
                            Call RemoveAValue(mirfvPlugCheckBoxes, CShort(Wrapper.Index1))
                        End If

                        ' The launch flags are resized to the new check-box count with their
                        ' values kept. When no check boxes remain, the array is left at its old
                        ' size.
                        If UBound(mirfvPlugCheckBoxes.Values) >= 0 Then
                            ReDim Preserve mboolLaunchDaPlug(UBound(mirfvPlugCheckBoxes.Values))
                        End If

                    End If
                End If

            Case "ActiveTrendVariables"
            Case "PlugCheckBoxes"
                'just to keep the PlugCheckBox values in sync with the mboolLaunchPlug values
                If Wrapper.NewRealValue = 0 Then
                    mboolLaunchDaPlug(Wrapper.Index1) = False
                Else
                    mboolLaunchDaPlug(Wrapper.Index1) = True
                End If
            Case "ClearMessageHistory"
                ' The text and the length counter are cleared together so the counter keeps
                ' matching the stored history.
                mitvMessageHistory.Value = ""
                mirvCurrentMsgHistLength = 0
            Case "MaxMsgHistLength"
                mirvMaxMsgHistLength.Value = Wrapper.NewRealValue

            'entries that can change how OLGA is setup

            Case "SourceLABELs" 'matches label to selection in combo box
                ' Typing into the last label slot appends one blank or empty entry to all six
                ' source arrays. Clearing an earlier slot removes that index from all six, so a
                ' row number refers to the same source in every column.
                If Wrapper.NewStringValue <> "" And Wrapper.Index1 >= UBound(mitfvSourceLABELs.Values) Then
                    Call AddANewText(mitfvSourceLABELs, "")
                    Call AddANewText(mitfvSourceDRILLINGFLUIDLABELs, "")
                    Call AddANewValue(mirfvSourceDrillingFluidTEMPERATUREs, EmptyValue_enum.HEmpty)
                    Call AddANewValue(mirfvSourceDrillingFluidDENSITYs, EmptyValue_enum.HEmpty)
                    Call AddANewValue(mirfvSourceDrillingFluidVISCOSITYs, EmptyValue_enum.HEmpty)
                    Call AddANewValue(mirfvSourceDrillingFluidMASSFLOWs, EmptyValue_enum.HEmpty)
                ElseIf Wrapper.NewStringValue = "" And Wrapper.Index1 < UBound(mitfvSourceLABELs.Values) Then
                    Call RemoveAText(mitfvSourceLABELs, CShort(Wrapper.Index1))
                    Call RemoveAText(mitfvSourceDRILLINGFLUIDLABELs, CShort(Wrapper.Index1))
                    Call RemoveAValue(mirfvSourceDrillingFluidTEMPERATUREs, CShort(Wrapper.Index1))
                    Call RemoveAValue(mirfvSourceDrillingFluidDENSITYs, CShort(Wrapper.Index1))
                    Call RemoveAValue(mirfvSourceDrillingFluidVISCOSITYs, CShort(Wrapper.Index1))
                    Call RemoveAValue(mirfvSourceDrillingFluidMASSFLOWs, CShort(Wrapper.Index1))
                End If
            Case "SourceDrillingFluidDENSITYs"
                ' A cleared cell carries the HEmpty marker and does not raise the flags. Any real
                ' value sets the group's changed flag and the per-row update flag at Index1.
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolSourceDrillingFluidInputChanged = True
                    mboolSourceDrillingFluidUpdateReq(Wrapper.Index1) = True
                End If
                ' The whole state array is copied from the variable, the edited row is marked
                ' specified, and the array is written back. This happens whether or not the value
                ' was emptied.
                Dim myState(0) As VariableStatus_enum
                myState = mirfvSourceDrillingFluidDENSITYs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvSourceDrillingFluidDENSITYs.SetModifyState(myState)
            Case "SourceDrillingFluidVISCOSITYs"
                ' Same flag and specified-state handling as the density column, here for
                ' viscosity.
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolSourceDrillingFluidInputChanged = True
                    mboolSourceDrillingFluidUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvSourceDrillingFluidVISCOSITYs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvSourceDrillingFluidVISCOSITYs.SetModifyState(myState)
            Case "SourceDrillingFluidTEMPERATUREs"
                ' Same flag and specified-state handling as the density column, here for
                ' temperature.
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolSourceDrillingFluidInputChanged = True
                    mboolSourceDrillingFluidUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvSourceDrillingFluidTEMPERATUREs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvSourceDrillingFluidTEMPERATUREs.SetModifyState(myState)
            Case "SourceDrillingFluidMASSFLOWs"
                ' Same flag and specified-state handling as the density column, here for mass
                ' flow.
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolSourceDrillingFluidInputChanged = True
                    mboolSourceDrillingFluidUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvSourceDrillingFluidMASSFLOWs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvSourceDrillingFluidMASSFLOWs.SetModifyState(myState)
            Case "WellResevoirPRESSUREs"
                ' The five well reservoir columns share mboolWellResevoirInputChanged and the
                ' per-row mboolWellResevoirUpdateReq. An edit to any column of a row marks that
                ' whole row for update.
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolWellResevoirInputChanged = True
                    mboolWellResevoirUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvWellResevoirPRESSUREs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvWellResevoirPRESSUREs.SetModifyState(myState)
            Case "WellResevoirTEMPERATUREs"
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolWellResevoirInputChanged = True
                    mboolWellResevoirUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvWellResevoirTEMPERATUREs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvWellResevoirTEMPERATUREs.SetModifyState(myState)
            Case "WellResevoirGORSTs"
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolWellResevoirInputChanged = True
                    mboolWellResevoirUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvWellResevoirGORSTs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvWellResevoirGORSTs.SetModifyState(myState)
            Case "WellResevoirWATERCUTs"
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolWellResevoirInputChanged = True
                    mboolWellResevoirUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvWellResevoirWATERCUTs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvWellResevoirWATERCUTs.SetModifyState(myState)
            Case "WellResevoirPRODIs"
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolWellResevoirInputChanged = True
                    mboolWellResevoirUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvWellResevoirPRODIs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvWellResevoirPRODIs.SetModifyState(myState)

            Case "HeatTransferTAMBIENTs"
                ' The three heat-transfer columns share one changed flag and one per-row update
                ' array, following the same pattern as the well reservoir inputs.
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolHeatTransferInputChanged = True
                    mboolHeatTransferUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvHeatTransferTAMBIENTs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvHeatTransferTAMBIENTs.SetModifyState(myState)
            Case "HeatTransferINTAMBIENTs"
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolHeatTransferInputChanged = True
                    mboolHeatTransferUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvHeatTransferINTAMBIENTs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvHeatTransferINTAMBIENTs.SetModifyState(myState)
            Case "HeatTransferOUTTAMBIENTs"
                If Wrapper.NewRealValue <> EmptyValue_enum.HEmpty Then
                    mboolHeatTransferInputChanged = True
                    mboolHeatTransferUpdateReq(Wrapper.Index1) = True
                End If
                Dim myState(0) As VariableStatus_enum
                myState = mirfvHeatTransferOUTTAMBIENTs.State
                myState(Wrapper.Index1) = HYSYS.VariableStatus_enum.vsSpecified
                mirfvHeatTransferOUTTAMBIENTs.SetModifyState(myState)

            Case "msgAddController"
                AddController()

            Case "msgRemController"
                ' Removes the controller row currently selected by mirvControlIndex.
                Call RemoveController(CShort(mirvControlIndex.Value))

            Case "msgBrowseOpcServer"
                mitvServerName.Value = mobjOlgaClient.SearchOpcServer()


            Case "OpenConnectionMessage"
                'Connecting with Server 
                Dim timeOutValue As Integer
                Dim connectionAttempt As Integer
                timeOutValue = CInt(mirvNumConnectionAttempts.Value) * 1000
                ' The loop below polls once per second, so the configured attempt count also acts
                ' as the wait in seconds. For example, 3 attempts give about 3 seconds of waiting
                ' before the error.
                connectionAttempt = CInt(mirvNumConnectionAttempts.Value)

                ' Stops before any polling when no server name has been chosen.
                If String.IsNullOrEmpty(mitvServerName.Value) = True Then
                    mstrTraceMsg = "Please Select a Server First and Then Try to connect"
                    Call ReportError(mstrTraceMsg)
                    Exit Sub
                End If

                While connectionAttempt > 0
                    If AspenOPCClient.isServerRunning(mitvServerName.Value) = False Then
                        connectionAttempt -= 1
                        Thread.Sleep(1000)
                        'keeps waiting while experimenting 
                        mobjContainer.WaitForTurn()

                        If connectionAttempt = 0 Then
                            mstrTraceMsg = "Could not connect to the Server. Attempted connecting to the server : " & CStr(mirvNumConnectionAttempts.Value) & " times"
                            Call ReportError(mstrTraceMsg)
                            Exit Sub
                        End If
                    Else
                        Exit While
                    End If
                End While

                'IS EXTREMELY SLOW TO GET TO THe CONNECT FAIL LOOP
                'THIS MAKES IT SEEM LIKE HYSYS HAS FROZEN
                '  MAYBE A MESSAGE BOX COULD BE PUT UP THAT INDICATES THAT AN
                '  REALY LONG PROCESS IS UNDER WAY
                If mobjOlgaClient.ConnectOpcServer(mitvServerName.Value) = True Then
                    If mobjOlgaClient.IsOLGAConnected = False Then
                        Exit Sub
                    Else
                        'Sets OLGA Status to 1, OLGA Server is started.
                        menumOlgaStatus = OlgaStatus_enum.ServerStarted
                        'ServerStarted() represents the server has started
                        mirvIsConnected.Value = ConnectionState_enum.Connected
                        mirvCanLoadFile.Value = 1.0#
                    End If
                Else
                    mstrTraceMsg = "Could not connect to the server"
                    'The server could not be found on this PC even after the timeout value is achieved.
                    Call ReportError(mstrTraceMsg)
                    Exit Sub
                End If
            Case "CloseConnectionMessage"
                Call CloseTheConnection()

            Case "LoadInputMsg"
                'Generates the input path based on OLGA model path and OLGA input file.
                'The combination of OLGA model path and OLGA input file is the OLGA input
                'path used by the OPC server
                Dim oFileSystem As Scripting.FileSystemObject
                oFileSystem = New Scripting.FileSystemObject
                ' Loading is refused until the server has started, which relies on the status
                ' values being ordered.
                If menumOlgaStatus >= OlgaStatus_enum.ServerStarted Then
                    '        Call LoadOLGAFile and InitializeOLGA only after
                    '        the file exists.
                    Dim strPath As String
                    ' The model folder and the input file name are joined with a backslash to form
                    ' the path the OPC server loads.
                    strPath = mitvOlgaModelPath.Value & "\" & mitvOlgaInputFile.Value
                    If oFileSystem.FileExists(strPath) Then
                        ' And does not short-circuit, so both LoadOLGAFile and InitializeOLGA run
                        ' before the result is tested. A False result from either one reports
                        ' nothing here.
                        If LoadOLGAFile And InitializeOLGA() = True Then
                            '            Sets OLGA status to servers is ready.
                            If mobjOlgaClient.IsOLGAConnected = True Then
                                ' Once ready, further file loads are disabled and the ready flag
                                ' is raised. If the OLGA link dropped during loading, the status
                                ' falls back to ServerNotStarted instead.
                                menumOlgaStatus = OlgaStatus_enum.ServerReady
                                'ServerReady() represents the server is ready to run
                                mirvCanLoadFile.Value = 0.0#
                                mirvIsReady.Value = 1.0#
                            Else
                                menumOlgaStatus = OlgaStatus_enum.ServerNotStarted
                                mstrTraceMsg = "Could not Load " & mitvOlgaInputFile.Value
                                Call ReportError(mstrTraceMsg)
                            End If
                        End If
                    Else
                        strIsValid = "The OLGA Input file (" & strPath & ") does not exist."
                        Call ReportError(strIsValid)
                    End If
                End If

            Case "LoadSnapMsg"
                ' Snapshots can only be loaded after the input file has brought the server to
                ' ServerReady.
                If menumOlgaStatus >= OlgaStatus_enum.ServerReady Then
                    LoadSnapShot()
                End If
            Case "InitializeMessage"
                'checking if everything is ready to run so unambiguous behavior when
                'running OLGA
                If InitializeOLGA() = False Then
                    Exit Sub
                End If
            Case "enumTrendVars"
                Dim trvarEnum As OLGAVariables.olgaVarEnum
                Dim intColumnIndex As Short

                ' The drop-down value arrives as a real number and is converted to the variable
                ' enum. The column index comes from the currently selected trend row.
                trvarEnum = CInt(Wrapper.NewRealValue)
                intColumnIndex = CShort(mirvTRIndex.Value)

                ' Both calls always run because And does not short-circuit. An error is reported
                ' only when the variable change and the trend update both return False.
                If ChangeTrendVariable(trvarEnum, intColumnIndex) = False _
                        And UpDateTrendsOrSetDirty() = False Then

                    strIsValid = "Variable Change Failed: There is a bad enumeration in the drop down list."
                    Call ReportError(strIsValid)
                    Exit Sub
                End If

            Case "TrendPositions"
                If UpDateTrendsOrSetDirty() = False Then
                    strIsValid = "There is something wrong with the Position Name you have selected."
                    Call ReportError(strIsValid)
                    Exit Sub
                End If

            Case "AddTrend"
                AddTrend()

            Case "RemoveTrend"

            Case "ProfileEnable"
                Dim intPR As Short
                Dim dblNewPlotNumber As Double

                intPR = CShort(mirvPRIndex.Value)
                dblNewPlotNumber = Wrapper.NewRealValue

                'This call causes the plot to be updated.
                Call SelectProfile(intPR, dblNewPlotNumber)

                If mobjContainer.SimulationCase.Solver.Integrator.IsRunning = True Then
                    mboolPRIsDirty = True
                    Exit Sub
                Else
                    Call UpdatePlot()
                    If UpdateProfiles() = False Then
                        mstrTraceMsg = "Unable to obtain profile: Check the Branch label"
                        Call ReportError(mstrTraceMsg)
                        Exit Sub
                    End If
                End If
            Case "enumProfileVars"
                Dim prVarEnum As OLGAVariables.olgaVarEnum
                Dim intColumnIndex As Short

                prVarEnum = CInt(Wrapper.NewRealValue)
                intColumnIndex = CShort(mirvPRIndex.Value)

                ChangeProfileVariable(prVarEnum, intColumnIndex)

                ' Int truncates the selected profile index. A variable change on a disabled
                ' profile row is stored but triggers no refresh.
                If mirfvPREnable.Values(Int(mirvPRIndex.Value)) Then 'if this is an active trend PR.
                    If mobjContainer.SimulationCase.Solver.Integrator.IsRunning = True Then
                        mboolPRIsDirty = True
                        Exit Sub
                    Else
                        Call UpdatePlot()
                        If UpdateProfiles() = False Then
                            mstrTraceMsg = "Unable to obtain profile: Check the Branch label"
                            Call ReportError(mstrTraceMsg)
                            Exit Sub
                        End If
                    End If
                End If
            Case "ProfileBranches"
                ' Same deferred-or-immediate refresh as for profile variables, run only when the
                ' selected profile row is enabled.
                If mirfvPREnable.Values(Int(mirvPRIndex.Value)) Then 'if this is an active trend PR.
                    If mobjContainer.SimulationCase.Solver.Integrator.IsRunning = True Then
                        mboolPRIsDirty = True
                        Exit Sub
                    Else
                        Call UpdatePlot()
                        If UpdateProfiles() = False Then
                            mstrTraceMsg = "Unable to obtain profile: Check the Branch label"
                            Call ReportError(mstrTraceMsg)
                            Exit Sub
                        End If
                    End If
                End If
            Case "msgAddProfile"
                AddProfile()
            Case "msgRemoveProfile"
                Call RemoveProfile(CShort(mirvPRIndex.Value))
            Case "msgRunOLGA"
                Call RunOLGA()

            Case "buildInputTable"
                BuildInputTable()
                BuildOutputTable()

            Case "OLGAsimTime"
                Dim intkCurrentTime As Single
                ' The time is held as a Single and is ignored until the server has reached the
                ' running status.
                intkCurrentTime = Wrapper.NewRealValue
                If menumOlgaStatus < OlgaStatus_enum.ServerRunning Then Exit Sub
                'when the simulation time changes this changes the plot time range.
                Call mobjOlgaClient.SetSimTime(intkCurrentTime)

            Case "boolLogClient"
                ' A value of 1 turns client tracing on and any other value turns it off. The OLGA
                ' logging switch is then sent only when connected, and is deferred through
                ' mboolLoggingStateChanged while the integrator runs.
                mobjOlgaClient.IsTracingClient = IIf(Wrapper.NewRealValue = 1, True, False)
                'if we are connected OLGA then set the INPUTLOG to ON/OFF
                If mobjOlgaClient.IsOLGAConnected = True Then
                    If mobjContainer.SimulationCase.Solver.Integrator.IsRunning = True Then
                        mboolLoggingStateChanged = True
                        Exit Sub
                    Else
                        ' A False return is reported as the logging variable not being exposed by
                        ' OLGA.
                        If mobjOlgaClient.SetLogging(CInt(Wrapper.NewRealValue)) = False Then
                            strIsValid = "Please Expose INPUTLOG From Olga to Log all the " & _
                                        "communication between Hysys and Olga"
                            Call ReportError(strIsValid)
                            Exit Sub
                        End If
                    End If
                End If

            Case "msgSelectOlgaExe"
                Dim strOlgaExe As String
                fso = New Scripting.FileSystemObject
                ' The browse dialog starts in the folder of the current executable if that folder
                ' exists, otherwise in the simulation case folder.
                If fso.FolderExists(fso.GetParentFolderName(mitvOlgaExe.Value)) Then
                    strFilePath = fso.GetParentFolderName(mitvOlgaExe.Value)
                Else
                    strFilePath = mobjContainer.SimulationCase.Path
                End If

                Dim strFilter As String = "Program Files (*.exe)|*.exe"
                strOlgaExe = modFileUsage.SelectFile(strFilter, strFilePath)

                ' The code treats the text "false" as no file chosen and leaves the executable
                ' path unchanged.
                If strOlgaExe = "false" Then Exit Sub
                mitvOlgaExe.Value = strOlgaExe
            Case "msgSelectInputFilePath"
                Dim strOlgaInputFile As String
                fso = New Scripting.FileSystemObject

                ' fill dialog box vars
                Dim strFilter As String = "Olga Input Files (*.genkey; *.geninp)|*.genkey;*.geninp|Key File (*.key)|*.key|All Files (*.*)|*.*"

                ' The dialog starts in the model folder when it exists, falling back to the case
                ' folder.
                If fso.FolderExists(mitvOlgaModelPath.Value) Then
                    strFilePath = mitvOlgaModelPath.Value
                Else
                    strFilePath = mobjContainer.SimulationCase.Path
                End If

                ' get file
                strOlgaInputFile = modFileUsage.SelectFile(strFilter, strFilePath)
                If strOlgaInputFile = "false" Then Exit Sub

                'check if directory of model is same as directory specified
                'in OlgaModelPath. if yes, then change to relative path
                '   & load file if allowed
                Call CheckOLGAModelPath(strOlgaInputFile, True)


            Case "InputFile"

                ' The typed value is kept in strTypedPath, and the field is set back to mstrTemp. The
                ' typed path then reaches the field only through CheckOLGAModelPath.
                strTypedPath = mitvOlgaInputFile.Value

                ' The field is reset before the check, so the typed path is stored only if
                ' CheckOLGAModelPath accepts and writes it back.
                mitvOlgaInputFile.Value = mstrTemp

                Call CheckOLGAModelPath(strTypedPath, True)

            Case "msgSelectSnapFilePath"
                Dim strSnapFile As String
                fso = New Scripting.FileSystemObject

                ' fill dialog box vars
                Dim strFilter As String = "Olgalink Snapshot Files (*.snp)|*.snp"

                If fso.FolderExists(mitvOlgaModelPath.Value) Then
                    strFilePath = mitvOlgaModelPath.Value
                Else
                    strFilePath = mobjContainer.SimulationCase.Path
                End If

                ' get file
                strSnapFile = modFileUsage.SelectFile(strFilter, strFilePath)

                If strSnapFile = "false" Then Exit Sub

                'check if directory of model is same as directory specified
                'in OlgaModelPath. if yes, then change to relative path
                '      & load file if allowed
                Call CheckOLGAModelPath(strSnapFile, False)

            Case "SnapshotFile"

                strTypedPath = mitvOlgaSnapshotFile.Value

                ' Uses the same reset-and-check pattern as InputFile, with False selecting
                ' snapshot handling.
                mitvOlgaSnapshotFile.Value = mstrTemp

                Call CheckOLGAModelPath(strTypedPath, False)

            Case "StartServer"
                Call StartServer()

            Case "msgSelectOlgaModelPath"

                fso = New Scripting.FileSystemObject
                ' fill dialog box vars
                strIsValid = modFileUsage.GetFolderFromAPI(mitvOlgaModelPath.Value, "Select Path for all Olga model files.")

                ' A returned "false" means no folder was picked and the model path is kept.
                If strIsValid = "false" Then Exit Sub
                mitvOlgaModelPath.Value = strIsValid

            Case "olgaHost"
                'if the value has not changed then don't go and do all the work
                If lastOlgaHostName = mitvOlgaHost.Value Then Exit Select
                Call GetOlgaServerPath()

            Case "shutin"
                mboolShutinChanged = True

            Case "SendNewPosition"

                ' Nothing is sent while disconnected. During an integrator run,
                ' mboolSendNewPosition defers the send, and Exit Select still lets the solver-mode
                ' step run.
                If mobjOlgaClient.IsOLGAConnected = True Then
                    'if the solver is active this code sets the 
                    'flag to change the position upon solver completion

                    If mobjContainer.SimulationCase.Solver.Integrator.IsRunning = True Then
                        mboolSendNewPosition = True
                        Exit Select
                    End If

                    Call SendNewPosition()
                End If

            Case "TCPTimeOut"
                mobjOlgaClient.TCPTimeOut = mirvTCPTimeOut.Value

            Case "TimeStepTimeOut"
                mobjOlgaClient.OlgaTimeStepTimeOut = mirvTimeStepTimeOut.Value

            Case "ignoreOLGA"
                ' Only switching the option on writes the warning to the trace window; switching
                ' it off is silent.
                If Wrapper.NewRealValue = 1.0# Then
                    strIsValid = "To run the HYSYS case without OLGA, you will be " & _
                        "responsible to make any additional P-F Specifications on the " & _
                        "Inlets and Outlets, otherwise these pressure and/or flow " & _
                        "values will stay at their last value.  The inlet/reference" & _
                        " composition will be copied to the outlet(s)."

                    Call mobjContainer.Trace(strIsValid, False)

                End If

            Case "ProfileIndex"
                'This sub would be needed to launch appropriate View for selecting components for profile.
                If mitfvProfileColumn.Value = 2 Then
                    OLGAVariables.GetOLGAVariableInfo(mirfvPRVarEnums.Values(Int(mirvPRIndex.Value)), OLGAVarInfo)

                    If OLGAVarInfo.type = OLGAVariables.olgaTypeEnum.otCompBoundary Or OLGAVarInfo.type = OLGAVariables.olgaTypeEnum.otCompVolume Then
                        ComponentSelectionFor = SelectionView_enum.ForProfile
                        Call mobjContainer.OpenView("ComponentSelectView")
                    End If
                End If

            Case "TrendIndex"
                ' Same rule as for profiles, applied to the trend row selected by mirvTRIndex.
                If mitfvTrendColumn.Value = 2 Then
                    OLGAVariables.GetOLGAVariableInfo(mirfvTRVarEnums.Values(Int(mirvTRIndex.Value)), TrendVarInfo)

                    If TrendVarInfo.type = OLGAVariables.olgaTypeEnum.otCompBoundary Or TrendVarInfo.type = OLGAVariables.olgaTypeEnum.otCompVolume Then
                        ComponentSelectionFor = SelectionView_enum.ForTrend
                        Call mobjContainer.OpenView("ComponentSelectView")
                    End If
                End If

            Case "msgPositionMatrixChanged", "PosLabel", "PosBranch", _
                "PosPipe", "PosSection"
                'This does a varible transferrence change when a new position path is selected for the group TRV transferrence
                Dim boolHasLabel As Boolean
                Dim boolHasBranch As Boolean
                Dim boolHasPipe As Boolean
                Dim itvPosLabel As InternalTextVariable
                Dim itvPosBranch As InternalTextVariable
                Dim itvPosPipe As InternalTextVariable
                Dim irvPosSection As InternalRealVariable
                itvPosLabel = mobjContainer.FindVariable("PosLabel").Variable()
                ' Each level counts only if every level above it is filled. For example, a label
                ' "A" with an empty branch makes both boolHasBranch and boolHasPipe False.
                boolHasLabel = (Len(itvPosLabel.Value) > 0)
                itvPosBranch = mobjContainer.FindVariable("PosBranch").Variable()
                boolHasBranch = (boolHasLabel And (Len(itvPosBranch.Value) > 0))
                itvPosPipe = mobjContainer.FindVariable("PosPipe").Variable()
                boolHasPipe = (boolHasBranch And (Len(itvPosPipe.Value) > 0))
                irvPosSection = mobjContainer.FindVariable("PosSection").Variable()
                ' A new position can be sent only with label, branch, pipe and a section above 0
                ' all set, and only once the server is ready.
                If ((boolHasPipe) And (irvPosSection.Value > 0) And (mirvIsReady.Value > 0)) Then
                    mirvIsNewPositionReady.Value = 1
                Else
                    mirvIsNewPositionReady.Value = 0
                End If

        End Select


        ' here is case where the solver mode is automatic
        If (mirvSolverMode.Value = 1) Then
            ' Automatic solver mode refreshes the dynamics status after any case that did not
            ' leave through Exit Sub.
            DynamicsStatusUpdate()
        End If

        fso = Nothing
        Exit Sub

ErrHandler:
        ' Error trapping is switched off first, so an error raised inside ReportError is not
        ' caught by this handler again.
        On Error GoTo 0
        ' The description is reported with the method name in front unless bypass is set.
        If bypass = False Then
            strIsValid = "METHOD -- VariableChanged: " + Err.Description
            Call ReportError(strIsValid)
        End If

    End Sub


End Class




End Namespace
