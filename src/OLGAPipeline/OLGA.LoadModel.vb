' Connects the HYSYS operation to an OLGA server model. It reads the OLGA input file into keyword
' records and name lists, moves the server status through loading and initialization, and writes a
' status message and colour for the user. It also rewrites the pressure-flow equation coefficients
' of the dynamics container from OLGA step outputs. LoadOLGAFile acts only while the status is
' ServerStarted and moves it to InputFileLoaded, the one status that InitializeOLGA turns into
' ServerReady, so the two must run in that order. UpdatePFEquationCoeffs walks inlets and then
' outlets, reading each stream's block of stepOutputs through one running offset, so the order of
' attached streams must match the order of OLGA outputs.
Option Strict Off
Option Explicit On

Namespace OLGAPipeline
Partial Public Class OLGA

    'This is the object that contains alll of the inlets and outlets

    '====================================================

    '---------------------------------------------------------

    ' The next 6 string arrays are used to send information from OPENSERVER to the GUI part


    'These lists are used to cache the names of the important objects for use by the
    'various routines

    'This array contains the data for each of the lines from the input file
    'It is used for the HTMLControllerPanel and the GUI part

    'These are the required Complex Boundary Values

    'Store some state variables from the behaviour classes
    'so we can see if they change.
    '---------------------------------------------------------

    '---------------- Messaging -------------------------

    Public Function UpdatePFEquationCoeffs()

        ' Builds one pressure balance equation for each stream handled as a boundary and one flow
        ' balance equation for each stream handled as a source, from OLGA's latest step outputs
        ' and the stream molecular weights; the return value is always Nothing, and failures
        ' surface only through ReportError.
        Dim i As Integer
        Dim icount As Integer
        Dim ilocation As Integer
        Dim Stream As HYSYS.ProcessStream
        Dim objCollection() As Object
        Dim BoundaryValues() As Double
        Dim inputCount As Int16
        Dim sourceCount As Int16
        Dim MWt As Double
        Dim OLGA_MassRates(3) As Double
        Dim HYSYS_MassRates(3) As Double
        Dim sumRates As Double
        Dim OLGA_MassFrac(3) As Double
        Dim PFLHS As Double
        Dim PFRHS As Double
        Dim OLGAPressure As Double
        Dim MassComp(3) As Double

        UpdatePFEquationCoeffs = Nothing

        ' *********************  DO NOT UPDATE EQUATION COEFFICIENTS IF ERROR ****************************
        On Error GoTo ErrorHandler

        ' Nothing is written unless equation writing is switched on (value 1) and OLGA is not
        ' being ignored.
        If mirvWritePFEquations.Value <> 1 Or mirvIgnoreOlga.Value = 1 Then Exit Function

        'counter for the pressure balance equations
        inputCount = 0

        ' Running offset into mobjOlgaClient.stepOutputs, shared by inlets and outlets; each
        ' handled stream moves it past its own block, so streams are read in collection order.
        Dim BStreamCount As System.Int16 = 0

        ' inputCount and sourceCount (zero by default) number the pressure and flow equations
        ' separately, so a boundary stream and a source stream can both write equation 0.
        For ilocation = 0 To 1

            'ilocation = 0 is the inlet; =1 is the outlet

            'Get the objects we need and the array of boundary values
            If ilocation = 0 Then
                objCollection = miofvHYSYSInlets.Objects
                BoundaryValues = mirfvInletBoundaryCB.Values
            Else
                objCollection = miofvHYSYSOutlets.Objects
                ' The same flag value means opposite things at the two ends, as the test below
                ' shows.
                BoundaryValues = mirfvOutletSourceCB.Values
            End If

            For i = 0 To UBound(objCollection)

                ' Empty slots are skipped without moving the offset or either counter.
                If Not objCollection(i) Is Nothing Then
                    Stream = objCollection(i)

                    ' The boundary branch runs for an inlet whose flag is not 1 or an outlet whose
                    ' flag is 1; an inlet with flag 1 or an outlet with any other flag takes the
                    ' source branch. Here offset slots 1 to 3 are OLGA phase rates divided by 1000
                    ' and slots 4 to 6 are rates used unscaled.
                    If Not ((ilocation = 0 And BoundaryValues(i) = 1) Or _
                        (ilocation = 1 And BoundaryValues(i) <> 1)) Then

                        'BOUNDARY

                        '---------------------------------------------------------
                        ' We are only interested in the mass fractions since we still
                        ' want to believe the density from HYSYS
                        OLGA_MassRates(0) = mobjOlgaClient.stepOutputs(BStreamCount + 1) / 1000.0
                        OLGA_MassRates(1) = mobjOlgaClient.stepOutputs(BStreamCount + 2) / 1000.0
                        OLGA_MassRates(2) = mobjOlgaClient.stepOutputs(BStreamCount + 3) / 1000.0

                        '---------------------------------------------------------

                        HYSYS_MassRates(0) = mobjOlgaClient.stepOutputs(BStreamCount + 4)
                        HYSYS_MassRates(1) = mobjOlgaClient.stepOutputs(BStreamCount + 5)
                        HYSYS_MassRates(2) = mobjOlgaClient.stepOutputs(BStreamCount + 6)

                        ' The pressure comes from the estimated pressures indexed by the
                        ' pressure-equation counter, not from the step outputs as in the source
                        ' branch.
                        OLGAPressure = mdblEstSPressures(inputCount)

                        MWt = Stream.MolecularWeightValue

                        sumRates = 0.0
                        For icount = 0 To 2
                            sumRates = sumRates + HYSYS_MassRates(icount)
                        Next icount

                        ' Fractions normalise slots 4 to 6 by their sum, e.g. 30, 10, 0 give 0.75,
                        ' 0.25, 0; a zero sum falls back to the stream's vapour, light and heavy
                        ' liquid fractions, avoiding a division by zero.
                        If System.Math.Abs(sumRates) > 0.0 Then
                            For icount = 0 To 2
                                OLGA_MassFrac(icount) = HYSYS_MassRates(icount) / sumRates
                            Next icount
                        Else
                            OLGA_MassFrac(0) = Stream.VapourFractionValue
                            OLGA_MassFrac(1) = Stream.LightLiquidFractionValue
                            OLGA_MassFrac(2) = Stream.HeavyLiquidFractionValue
                        End If

                        ' ==================================================================================================
                        '    w/(m) + w/(r)*z1 + w/(a)*zg + w/(e)*z2 = 0
                        ' ==================================================================================================

                        mobjDynContainer.UpdatePressureBalanceEquationCoef(inputCount, 0, 1.0)

                        ' ===== MULTIPLY THROUGH BY RHO = MWt

                        PFLHS = 0.0
                        ' PFLHS is minus the fraction-weighted sum of the OLGA rates, then
                        ' multiplied by MWt; e.g. fractions 0.5, 0.5, 0 with rates 2, 4, 0 and MWt
                        ' 20 give -(1 + 2) * 20 = -60.
                        For icount = 0 To 2
                            PFLHS = PFLHS - OLGA_MassFrac(icount) * OLGA_MassRates(icount)
                        Next icount

                        PFLHS = PFLHS * MWt

                        ' Any magnitude below 1e-15, zero or tiny negative included, becomes
                        ' +1e-15 so term 1 is never zero; the sign of a tiny negative value is
                        ' lost.
                        If System.Math.Abs(PFLHS) < 0.000000000000001 Then
                            PFLHS = 0.000000000000001
                        End If
                        ' Term 0 is 1, term 1 is PFLHS, and term 2 below is -PFRHS = PFLHS *
                        ' sumRates / MWt + OLGAPressure; continuing the example with sumRates 10
                        ' and pressure 50, PFRHS = 60 * 10 / 20 - 50 = -20, so term 2 is 20.
                        mobjDynContainer.UpdatePressureBalanceEquationCoef(inputCount, 1, PFLHS)


                        '------------------------------------------------------------------------------------------
                        ' ===== MULTIPLY THROUGH BY RHO = MWt
                        PFRHS = -PFLHS * sumRates / MWt - OLGAPressure

                        ' We multiply by -1 because both the GUI and OLGA expect the coefficient to be negative
                        mobjDynContainer.UpdatePressureBalanceEquationCoef(inputCount, 2, -PFRHS)


                        ' This counter advances only in the boundary branch, so it also selects
                        ' the next entry of mdblEstSPressures.
                        inputCount = inputCount + 1
                        ' Moves the offset by SourceOutputVarEnd here and by BoundaryOutputVarEnd
                        ' in the other branch, so the two kinds of block can differ in size.
                        BStreamCount = BStreamCount + SourceOutputVarEnd
                        '-----------------------------------------------------------

                    Else
                        'SOURCE

                        '---------------------------------------------------------
                        ' We are only interested in the flow rates since we still
                        ' want to believe the density from HYSYS

                        'VAPOUR
                        MassComp(0) = mobjOlgaClient.stepOutputs(BStreamCount + 1) * 1000.0
                        'LIGHTLIQUID
                        MassComp(1) = mobjOlgaClient.stepOutputs(BStreamCount + 2) * 1000.0
                        'HEAVYLIQUID
                        MassComp(2) = mobjOlgaClient.stepOutputs(BStreamCount + 3) * 1000.0

                        '---------------------------------------------------------

                        HYSYS_MassRates(0) = mdblEstBFlows(0, sourceCount)
                        ' In the source branch, slots 1 to 3 are phase rates multiplied by 1000,
                        ' slot 0 at the offset itself is a pressure divided by 1000, and the
                        ' estimated rates come from mdblEstBFlows for this source index instead of
                        ' from the step outputs.
                        HYSYS_MassRates(1) = mdblEstBFlows(1, sourceCount)
                        HYSYS_MassRates(2) = mdblEstBFlows(2, sourceCount)

                        ' ==================================================================================================
                        '     -w/(r) = w/(e) = w/(a)*z3 + w/(d)*z4 = g
                        ' ==================================================================================================

                        OLGAPressure = mobjOlgaClient.stepOutputs(BStreamCount) / 1000.0

                        MWt = Stream.MolecularWeightValue

                        sumRates = 0.0
                        For icount = 0 To 2
                            sumRates = sumRates + HYSYS_MassRates(icount)
                        Next icount
                        ' sumRates becomes the summed estimated rates divided by MWt, e.g. 40, 40,
                        ' 20 with MWt 20 give 5.
                        sumRates = sumRates / MWt

                        ' HYSYS UPDATE (COEFF A = 1; COEFF B; COEFF C)
                        mobjDynContainer.UpdateFlowBalanceEquationCoef(sourceCount, 0, 1.0)

                        PFRHS = 0.0
                        For icount = 0 To 2
                            PFRHS = PFRHS + MassComp(icount)
                        Next icount
                        ' PFRHS first holds the summed OLGA rates over MWt, clamped like PFLHS,
                        ' and term 1 is its negative; e.g. rates summing to 200 with MWt 20 give
                        ' 10, written as -10.
                        PFRHS = PFRHS / MWt

                        If System.Math.Abs(PFRHS) < 0.000000000000001 Then
                            PFRHS = 0.000000000000001
                        End If

                        mobjDynContainer.UpdateFlowBalanceEquationCoef(sourceCount, 1, -PFRHS)

                        ' Term 2 reuses PFRHS as 10 * OLGAPressure - sumRates, then negated; with
                        ' pressure 5 and sumRates 5 this is 50 - 5 = 45, written as -45.
                        PFRHS = PFRHS * OLGAPressure
                        PFRHS = PFRHS - sumRates
                        mobjDynContainer.UpdateFlowBalanceEquationCoef(sourceCount, 2, -PFRHS)

                        ' The flow counter selects both the equation row and the column of
                        ' mdblEstBFlows for the next source stream.
                        sourceCount = sourceCount + 1
                        BStreamCount = BStreamCount + BoundaryOutputVarEnd
                        '-----------------------------------------------------------

                    End If
                End If
            Next

        Next

        Exit Function

ErrorHandler:
        ' On a runtime error the error is reported and the method returns; coefficients already
        ' written for earlier streams are not undone.
        mstrTraceMsg = "METHOD -- UpdatePFEquationCoeffs: " & Err.Description
        ReportError(mstrTraceMsg)

    End Function

    ''' <summary>
    ''' Sets the status message and colour shown to the user; checks run in order and each
    ''' overwrites both values, so the last failing check remains unless an early Exit Sub stops the
    ''' later ones.
    ''' </summary>
    Private Sub DynamicsStatusUpdate()

        On Error GoTo ErrorHandler

        ' ########################################################################
        ' CHECK THAT ALL VARIABLES ARE OK
        ' ########################################################################

        Dim menumComponentStatus As ComponentStatus_enum

        'Check OLGA Server Status
        If menumOlgaStatus = OlgaStatus_enum.ServerNotConnected Then
            ' This chain covers every status value, so a message is always set here before the
            ' other checks run.
            mitvStatusMessage.Value = "OLGA Server is Not Connected"
            mirvStatusColour.Value = 42

        ElseIf (menumOlgaStatus = OlgaStatus_enum.ServerStarted) Then
            mitvStatusMessage.Value = "OLGA Input File is not Loaded"
            mirvStatusColour.Value = 42
        ElseIf (menumOlgaStatus <> OlgaStatus_enum.ServerReady And menumOlgaStatus <> OlgaStatus_enum.SnapNotLoaded) Then
            mitvStatusMessage.Value = "OLGA Server is not Initialized"
            mirvStatusColour.Value = 42
        ElseIf (menumOlgaStatus = OlgaStatus_enum.SnapNotLoaded) Then
            mitvStatusMessage.Value = "OLGA Snapshot File did not Load"
            mirvStatusColour.Value = 45
        ElseIf (menumOlgaStatus = OlgaStatus_enum.ServerReady) Then
            mitvStatusMessage.Value = "OK"
            mirvStatusColour.Value = 46
        End If

        If miofvHYSYSOutlets Is Nothing Then
            mitvStatusMessage.Value = "Requires an Outlet Stream"
            mirvStatusColour.Value = 42
        ElseIf UBound(miofvHYSYSOutlets.Objects) < 1 Then
            mitvStatusMessage.Value = "Requires an Outlet Stream"
            mirvStatusColour.Value = 42
        End If

        ' Only the first missing connection setting in this chain is reported; the controller tag
        ' check runs only when all of them are filled in and control is on.
        If mitvOlgaHost.Value = "" Then
            mitvStatusMessage.Value = "Unknown OLGA Host"
            mirvStatusColour.Value = 42
        ElseIf mitvOlgaExe.Value = "" Then
            mitvStatusMessage.Value = "Unknown OLGA Executable.  Only needed for AutoStart"
            mirvStatusColour.Value = 45
        ElseIf mitvServerName.Value = "" Then
            mitvStatusMessage.Value = "Unknown OLGA Server Name"
            mirvStatusColour.Value = 42
        ElseIf mirvPortNumber.Value = HYSYS.EmptyValue_enum.HEmpty Then
            mitvStatusMessage.Value = "Unknown OLGA Port Number"
            mirvStatusColour.Value = 42
        ElseIf mitvOlgaInputFile.Value = "" Then
            mitvStatusMessage.Value = "Unknown OLGA Input File"
            mirvStatusColour.Value = 42
        ElseIf mitvOlgaModelPath.Value = "" Then
            mitvStatusMessage.Value = "Unknown OLGA Model Path"
            mirvStatusColour.Value = 42
        ElseIf mirvControlOn.Value = ControlState_enum.On Then
            ' ===== CHECK THAT CONTROLLERS ARE DEFINED PROPERLY
            Dim jj As Int16
            Dim iEmptyNameFound As Boolean
            Dim ControlTags() As Object
            iEmptyNameFound = False
            ControlTags = mitfvOLGAControlTags.Values
            ' A blank tag ends the scan and the whole method, so the ignore and component checks
            ' cannot overwrite this message.
            For jj = LBound(ControlTags) To UBound(ControlTags)
                If ControlTags(jj) = "" Then
                    mirvStatusColour.Value = 42
                    mitvStatusMessage.Value = "Unknown OLGA Controller Name"
                    iEmptyNameFound = True
                    Exit For
                End If

            Next
            If iEmptyNameFound = True Then Exit Sub
        End If

        ' Ignoring OLGA overrides any message set above unless the component check replaces it.
        If mirvIgnoreOlga.Value <> 0 Then
            mitvStatusMessage.Value = "OLGA Simulation is Ignored"
            mirvStatusColour.Value = 45
        End If

        ' ########################################################################
        ' PART THAT HANDLES FLUID PACKAGE OTHER THAN OLGA STANDARD
        ' ########################################################################
        If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
            Dim bIgnore As Boolean = False

            ' In compositional mode, each failing result exits at once; bIgnore is passed in but
            ' not read afterwards here.
            menumComponentStatus = CheckComponents(bIgnore)

            If menumComponentStatus = ComponentStatus_enum.MultiFluidPackage Then
                mirvStatusColour.Value = 42
                mitvStatusMessage.Value = "Attached streams have different fluid packages"
                Exit Sub
            ElseIf menumComponentStatus = ComponentStatus_enum.NumberMismatch Then
                mirvStatusColour.Value = 42
                mitvStatusMessage.Value = "Component numbers in OLGA and HYSYS are different"
                Exit Sub
            ElseIf menumComponentStatus > ComponentStatus_enum.Error Then
                mirvStatusColour.Value = 42
                mitvStatusMessage.Value = "Error in component checking"
                Exit Sub
            End If
        End If

        Exit Sub

ErrorHandler:
        mstrTraceMsg = "METHOD -- DynamicStatusUpdate: " & Err.Description
        ReportError(mstrTraceMsg)

    End Sub

    ''' <summary>
    ''' Moves the status from InputFileLoaded to ServerReady and returns True; from any other status
    ''' it reports a failure, returns False and applies the TCP and time step timeouts to the
    ''' client.
    ''' </summary>
    Private Function InitializeOLGA() As Boolean
        On Error GoTo ErrorHandler

        Dim rTime As Double

        InitializeOLGA = False
        If menumOlgaStatus = OlgaStatus_enum.InputFileLoaded Then

            menumOlgaStatus = OlgaStatus_enum.ServerReady
            InitializeOLGA = True

            ' SET RVO VARIABLE TO DISPLAY CURRENT OLGA TIME STEP.
            mobjOlgaClient.GetSimTime(rTime)
            ' Shows the OLGA simulation time read at the moment of initialization.
            mirvOlgaSimTime.Value = rTime

            ' Initialized.  Exit the function
            Exit Function
        Else
            ' Connection failed.  Notify the user
            mstrTraceMsg = "OLGA server failed to initialize. This could be due to incorrect OLGA licensing. " & _
                            "An OLGA server license is mandatory. Additional feature licenses required will " & _
                            "depend on selected options (eg. compmodule, water)."
            ReportError(mstrTraceMsg)

            ' SET TIMEOUT PARAMETERS
            mobjOlgaClient.TCPTimeOut = mirvTCPTimeOut.Value
            ' The timeouts are set only on this failure path; the success path returns before
            ' reaching them.
            mobjOlgaClient.OlgaTimeStepTimeOut = mirvTimeStepTimeOut.Value

        End If
        Exit Function

ErrorHandler:
        ' An error after the status change still leaves the status ServerReady and the result
        ' True, since neither is reset here.
        ReportError("METHOD -- InitializeOLGA: " & Err.Description)

    End Function

    ''' <summary>
    ''' Accepts the load only while the status is ServerStarted; it marks the file loaded, moves the
    ''' status to InputFileLoaded, then parses the file from disk and refreshes the labels.
    ''' </summary>
    Private Function LoadOLGAFile() As Boolean
        On Error GoTo ErrorHandler

        LoadOLGAFile = False

        'LOADING OLGA FILE
        If menumOlgaStatus = OlgaStatus_enum.ServerStarted Then
            mirvIsOLGAInputFileLoaded.Value = 1
            ' The status changes before parsing, and the parser reports its own errors, so a
            ' failed parse still leaves InputFileLoaded.
            menumOlgaStatus = OlgaStatus_enum.InputFileLoaded

            LoadOLGAFile = True
            ' THE LOADING IS SUCCESSFUL
            Parse_OLGA_Input_File()
            UpdateAllLabelsFromOLGA()
        Else
            'Loading of input file failed. Notify the user
            mirvIsOLGAInputFileLoaded.Value = 0
            ' Any other status clears the loaded flag and returns False.
            mstrTraceMsg = "OLGA server failed to load input file."
            ReportError(mstrTraceMsg)
        End If

        Exit Function

ErrorHandler:
        mstrTraceMsg = "METHOD -- LoadOLGAFile: " & Err.Description
        ReportError(mstrTraceMsg)

    End Function

    ''' <summary>
    ''' Rebuilds the keyword data and name lists first, then reads the same file again to collect
    ''' the full text of each DRILLINGFLUID, BOUNDARY, SOURCE, POSITION, WELL and HEATTRANSFER
    ''' statement into its own array.
    ''' </summary>
    Private Sub Parse_OLGA_Input_File()

        ' THIS FILE PARSES THE POINTS IN THE OLGA INPUT FILE THAT ARE IMPORTANT TO US

        On Error GoTo ErrorHandler

        Dim fFile As Scripting.IFile
        Dim fTextStream As Scripting.TextStream
        Dim fFS As Scripting.FileSystemObject
        Dim strLine As String


        Dim strWellString As String = ""
        Dim strDrillingFluidString As String = ""
        Dim strSourceString As String = ""
        Dim strPositionString As String = ""
        Dim strBoundaryString As String = ""
        Dim strHeatTransferString As String = ""

        Dim iDrillingFluidStringsFound As System.Int16 = 0
        Dim iSourceStringsFound As System.Int16 = 0
        Dim iBoundaryStringsFound As System.Int16 = 0
        Dim iPositionStringsFound As System.Int16 = 0
        Dim iWellStringsFound As System.Int16 = 0
        Dim iHeatTransferStringsFound As System.Int16 = 0

        fFS = New Scripting.FileSystemObject

        ' Change this routine to  parse the olga file line by line to avoid issue if its over 16k 

        NewParse_OLGA_Input_File()

        fFile = fFS.GetFile(mitvOlgaModelPath.Value & "\" & mitvOlgaInputFile.Value)

        fTextStream = fFile.OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateUseDefault)

        'THIS IS A LINE BY LINE SCAN (PROBABLY CHEAPER ONLY HAVE CHKR LINES BY LINE)


        'this is a lot easier than the previous way of doingf things, where we read the whole file
        'in one chunk and then parsed it into the required strings
        While Not fTextStream.AtEndOfStream
            strLine = fTextStream.ReadLine
            strLine = Trim(strLine)
            ' A keyword counts only at the start of the trimmed line and the branches are tried in
            ' this order, so a line starting with SOURCEX also lands in the SOURCE branch.
            If InStr(strLine, "DRILLINGFLUID") = 1 Then
                strDrillingFluidString = strLine
                ' While the last line read contains a backslash anywhere, the next line is
                ' appended untrimmed with its backslash and any comment kept.
                While InStr(strLine, "\") > 0
                    strLine = fTextStream.ReadLine()
                    strDrillingFluidString = strDrillingFluidString & strLine
                End While

                iDrillingFluidStringsFound = iDrillingFluidStringsFound + 1
                ' The array is sized to the count, so after n statements indices 0 to n-1 hold
                ' them and index n is one extra slot; all six arrays follow this pattern.
                ReDim Preserve mitfvDrillingFluidDefinitionStrings(iDrillingFluidStringsFound)
                mitfvDrillingFluidDefinitionStrings(iDrillingFluidStringsFound - 1) = Trim(strDrillingFluidString)
            ElseIf InStr(strLine, "BOUNDARY") = 1 Then
                strBoundaryString = strLine
                While InStr(strLine, "\") > 0
                    strLine = fTextStream.ReadLine()
                    strBoundaryString = strBoundaryString & strLine
                End While

                iBoundaryStringsFound = iBoundaryStringsFound + 1
                ReDim Preserve mitfvBoundaryDefinitionStrings(iBoundaryStringsFound)
                mitfvBoundaryDefinitionStrings(iBoundaryStringsFound - 1) = Trim(strBoundaryString)
            ElseIf InStr(strLine, "SOURCE") = 1 Then
                strSourceString = strLine
                While InStr(strLine, "\") > 0
                    strLine = fTextStream.ReadLine()
                    strSourceString = strSourceString & strLine
                End While

                iSourceStringsFound = iSourceStringsFound + 1
                ReDim Preserve mitfvSourceDefinitionStrings(iSourceStringsFound)
                mitfvSourceDefinitionStrings(iSourceStringsFound - 1) = Trim(strSourceString)
            ElseIf InStr(strLine, "POSITION") = 1 Then
                strPositionString = strLine
                While InStr(strLine, "\") > 0
                    strLine = fTextStream.ReadLine()
                    strPositionString = strPositionString & strLine
                End While

                iPositionStringsFound = iPositionStringsFound + 1
                ReDim Preserve mitfvPositionDefinitionStrings(iPositionStringsFound)
                mitfvPositionDefinitionStrings(iPositionStringsFound - 1) = Trim(strPositionString)
            ElseIf InStr(strLine, "WELL") = 1 Then
                strWellString = strLine
                While InStr(strLine, "\") > 0
                    strLine = fTextStream.ReadLine()
                    strWellString = strWellString & strLine
                End While

                iWellStringsFound = iWellStringsFound + 1
                ReDim Preserve mitfvWellDefinitionStrings(iWellStringsFound)
                mitfvWellDefinitionStrings(iWellStringsFound - 1) = Trim(strWellString)
            ElseIf InStr(strLine, "HEATTRANSFER") = 1 Then
                strHeatTransferString = strLine
                While InStr(strLine, "\") > 0
                    strLine = fTextStream.ReadLine()
                    strHeatTransferString = strHeatTransferString & strLine
                End While

                iHeatTransferStringsFound = iHeatTransferStringsFound + 1
                ReDim Preserve mitfvHeatTransferDefinitionStrings(iHeatTransferStringsFound)
                mitfvHeatTransferDefinitionStrings(iHeatTransferStringsFound - 1) = Trim(strHeatTransferString)
            End If
        End While
        fTextStream.Close()

        Exit Sub

ErrorHandler:
        Dim strTraceMsg As String
        strTraceMsg = "METHOD -- Parse_OLGA_Input_File: " & Err.Description
        ReportError(strTraceMsg)
        ' Closes the stream on the error path too, since the error may come after opening.
        If fTextStream IsNot Nothing Then fTextStream.Close()
    End Sub

    ''' <summary>
    ''' Reads the input file line by line into mKeywordData: one entry for each keyword line, its
    ''' continuation lines (ending in a backslash) joined, comments (after "!") and lines that do
    ''' not start with a keyword skipped, and its key inputs split by NextKeyData. Then the network
    ''' components fill the name lists, and the drilling fluid, well, heat transfer and
    ''' compositional settings are updated from it.
    ''' </summary>
    Private Sub NewParse_OLGA_Input_File()

        On Error GoTo ErrorHandler

        Dim fFS As New Scripting.FileSystemObject
        Dim fTextStream As Scripting.TextStream
        Dim strLine As String
        Dim strKeyword As String
        Dim intKeywordCount As Integer = 0
        Dim intKeyCount As Integer
        Dim index As Short
        Dim i As Integer

        ' Empties the keyword records and all six name lists so a reload keeps nothing from the
        ' previous file.
        ReDim mKeywordData(-1)
        For Each lstNames As List(Of String) In {source_list, pig_list, boundary_list, position_list, flowpath_list, controller_list}
            lstNames.Clear()
        Next

        fTextStream = fFS.GetFile(mitvOlgaModelPath.Value & "\" & mitvOlgaInputFile.Value).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateUseDefault)
        While Not fTextStream.AtEndOfStream
            strLine = fTextStream.ReadLine
            ' Text from the first "!" on is dropped before trimming, so a comment-only line
            ' becomes empty.
            If InStr(strLine, "!") > 0 Then strLine = Left(strLine, InStr(strLine, "!") - 1)
            strLine = Trim(strLine)
            ' A trailing backslash becomes a space followed by the next trimmed line, repeating
            ' while lines end in a backslash; at end of stream the last backslash stays.
            While Right(strLine, 1) = "\" And Not fTextStream.AtEndOfStream
                strLine = Left(strLine, Len(strLine) - 1) & " " & Trim(fTextStream.ReadLine)
            End While

            ' The keyword is the text before the first space, kept only if it starts with a letter
            ' A to Z and equals its upper-case form, so blank, comment-only and lowercase lines
            ' are skipped.
            strKeyword = Split(strLine, " ")(0)
            If strKeyword Like "[A-Z]*" And strKeyword = UCase(strKeyword) Then
                ReDim Preserve mKeywordData(intKeywordCount)
                mKeywordData(intKeywordCount).Keyword = strKeyword
                ' Parsing of inputs starts just after the keyword, e.g. at position 7 for "SOURCE
                ' ...".
                index = Len(strKeyword) + 1
                intKeyCount = 0
                ' The loop runs at least once, so every record has at least one KeyInputs entry
                ' even with nothing after the keyword; it ends only when index passes the line
                ' length, so it relies on NextKeyData moving index forward.
                Do
                    ReDim Preserve mKeywordData(intKeywordCount).KeyInputs(intKeyCount)
                    mKeywordData(intKeywordCount).KeyInputs(intKeyCount) = NextKeyData(strLine, index)
                    intKeyCount = intKeyCount + 1
                Loop While index <= Len(strLine)
                intKeywordCount = intKeywordCount + 1
            End If
        End While
        fTextStream.Close()

        i = 0
        ' A While loop is used because ParseNetworkComponent moves i by reference to the block's
        ' ENDNETWORKCOMPONENT record, so scanning resumes after the block.
        While i <= UBound(mKeywordData)
            If mKeywordData(i).Keyword = "NETWORKCOMPONENT" Then ParseNetworkComponent(i)
            i = i + 1
        End While

        ' These four updates run only after every network component block has been handled.
        UpdateDrillingFluidSourceMatrix()
        UpdateWellMatrix()
        UpdateHEATTRANSFERMatrix()
        UpdateCompositionalSetting()

        Exit Sub

ErrorHandler:
        ReportError("METHOD -- NewParse_OLGA_Input_File: " & Err.Description)
        If fTextStream IsNot Nothing Then fTextStream.Close()
    End Sub

    ''' <summary>
    ''' Walks from record i through its block, adding each named item to a name list; on
    ''' ENDNETWORKCOMPONENT it writes that index back into i, and without one it reads to the end
    ''' and leaves i unchanged.
    ''' </summary>
    Public Sub ParseNetworkComponent(ByRef i As Integer)
        ' This procedure parses a network component block
        ' the keyworddata structure is assumed to be populated

        Dim lineCount As Integer = 0
        Dim nodeType As String = ""

        For lineCount = i To UBound(mKeywordData)
            If mKeywordData(lineCount).Keyword = "ENDNETWORKCOMPONENT" Then
                i = lineCount
                Exit For
            End If

            'strip off the double quotes
            Dim name As String = mKeywordData(lineCount).KeyInputs(0).value
            ' Every record's first input is read with surrounding double quotes removed, which
            ' relies on the at-least-one input the keyword parser guarantees.
            name = name.Trim(""""c)

            If mKeywordData(lineCount).Keyword = "NETWORKCOMPONENT" Then
                  ' nodeType keeps the raw first value; e.g. a value of FLOWPATH followed by
                  ' PARAMETERS with first value "FP1" adds FP1 to flowpath_list.
                  nodeType = mKeywordData(lineCount).KeyInputs(0).value
            ElseIf mKeywordData(lineCount).Keyword = "PARAMETERS" Then
                  'add the name to the appropriate list
                  If nodeType = "NODE" Then
                        ' Any type containing CONTROLLER goes to controller_list, while NODE and
                        ' FLOWPATH must match exactly; PARAMETERS under other types add nothing.
                        boundary_list.Add(name)
                  ElseIf nodeType = "FLOWPATH" Then
                        flowpath_list.Add(name)
                  ElseIf nodeType.Contains("CONTROLLER") Then
                        controller_list.Add(name)
                  End If
            ElseIf mKeywordData(lineCount).Keyword = "SOURCE" Then
                  ' SOURCE, POSITION and PIG records add their names whatever the component type,
                  ' once per matching record.
                  source_list.Add(name)
            ElseIf mKeywordData(lineCount).Keyword = "POSITION" Then
                  position_list.Add(name)
            ElseIf mKeywordData(lineCount).Keyword = "PIG" Then
                  pig_list.Add(name)
            End If

        Next
    End Sub

End Class
End Namespace
