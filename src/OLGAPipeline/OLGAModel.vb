' Manages an external OLGA server process and the link to it, and scans parsed OLGA definition
' text for keyword values. StartServer writes a batch file to the temp folder and launches it
' elevated. It records the process id in mlngPID and in the list glngPIDs, which RemoveAllPIDs
' later empties by killing each process. Save needs a connected status; it picks an unused
' snapshot name in the model folder and asks mobjOlgaClient to save it. Terminate closes the
' connection and releases every reference; when gintRefCount reaches zero it kills the recorded
' servers. Errors are put in mstrTraceMsg and passed to ReportError rather than raised.
Imports System.Threading
Imports System.Text
Imports AspenDynamics
Imports AspenTech.Aspen.Dynamics.InteropTypes
Namespace OLGAPipeline
Partial Public Class OLGA

    ''' <summary>
    ''' Builds a three-line batch: switch to the exe's drive, cd to the exe's folder, run the exe on
    ''' the quoted model path joined to the input file. For exe "C:\Olga\olga.exe", lastslash is 7
    ''' and colon is 1, giving the lines "C:", "cd C:\Olga" and olga.exe "&lt;model
    ''' path&gt;\&lt;input file&gt;". There is no error handler here, so a failing write or start
    ''' reaches the caller.
    ''' </summary>
    Private Sub StartServer()
        'we are going to write and execute a batch file to start the OLGA Server(with runas admin option)

        If (Not String.IsNullOrEmpty(mitvOlgaExe.Value)) And (Not String.IsNullOrEmpty(mitvOlgaModelPath.Value)) And (Not String.IsNullOrEmpty(mitvOlgaInputFile.Value)) Then
            Dim strCmd As StringBuilder = New StringBuilder
            Dim temppath As String = IO.Path.GetTempPath()
            Dim strExe As String = mitvOlgaExe.Value

            ' With no backslash in the path, lastslash is -1, so the file name is the whole path
            ' and the cd target becomes empty through Math.Max.
            Dim lastslash As Integer = mitvOlgaExe.Value.LastIndexOf("\")
            Dim strFileName As String = mitvOlgaExe.Value
            strFileName = strFileName.Substring(lastslash + 1)
            ' With no colon, colon is -1 and Substring(0, 0) leaves the drive line empty.
            Dim colon As Integer = mitvOlgaExe.Value.IndexOf(":")
            strExe = strExe.Substring(0, colon + 1)
            strCmd.AppendLine(strExe)
            strCmd.AppendLine("cd " & mitvOlgaExe.Value.Substring(0, Math.Max(lastslash, 0)))
            ' Chr(34) wraps the model file path in double quotes so that a path with spaces
            ' reaches the exe as one argument.
            strCmd.AppendLine(strFileName & " " & Chr(34) & mitvOlgaModelPath.Value & "\" & mitvOlgaInputFile.Value & Chr(34))
            ' The file name is fixed, so each call overwrites the batch left by the previous one.
            IO.File.WriteAllText(temppath & "\OlgaBatch.bat", strCmd.ToString)

            Dim psi As New ProcessStartInfo
            ' The "runas" verb takes effect only through the shell, so UseShellExecute must be
            ' True; Windows then asks for elevation, and a declined prompt makes Start throw.
            psi.UseShellExecute = True
            psi.FileName = temppath & "\OlgaBatch.bat"
            psi.Verb = "runas"
            Dim p As New Process
            p.StartInfo = psi
            p.Start()
            ' The id recorded is that of the process started for the batch file; both copies let
            ' this instance and RemoveAllPIDs find it later.
            mlngPID = p.Id
            glngPIDs.Add(mlngPID)
            Thread.Sleep(5000)            'we need a bit of time to startup. We therefore wait 5 seconds. 11 seconds is a good time to check on slower machines, if required
            ' This status marks only that the launch happened; Save acts only once the status
            ' reaches olgaConnected.
            menumOlgaStatus = OlgaStatus_enum.ServerStarted
        Else
            MessageBox.Show("Please select all necessary input required to start the Server!!!")

        End If

    End Sub
    'Ends the servers that StartServer launched and that still run
    Private Sub RemoveAllPIDs()
        ' A process that has already exited makes GetProcessById throw; Resume Next skips it and
        ' moves on to the remaining ids.
        On Error Resume Next
        For Each lngPID As Integer In glngPIDs
            Process.GetProcessById(lngPID).Kill()
        Next
        ' The list is cleared whether or not each kill succeeded, so ids are never retried.
        glngPIDs.Clear()
    End Sub
    ''' <summary>
    ''' Returns True when some line has keyword1 followed by '=' and a value, ending at the next
    ''' comma or the line end, that equals variableName1 after trimming. If keyword2 is not empty,
    ''' that line or any later line must also give keyword2 a value equal to variableName2. For
    ''' "LABEL = SRC1, X=2" and keyword1 "LABEL", the '=' is found two characters past the keyword,
    ''' and the value scan reads " SRC1" before the comma.
    ''' </summary>
    Private Function Find_OLGA_Keywords(ByRef definitionStrings() As String, ByRef keyword1 As String, ByRef variableName1 As String, ByRef keyword2 As String, ByRef variableName2 As String) As Boolean

        On Error GoTo errHandler
        Dim intLine As Short
        Dim intSTART1, intEnd1 As Short
        Dim intSTART2, intEND2 As Short
        Dim strChar As String
        Dim strTmp As String
        Dim shtkeylen1 As Short
        Dim shtkeylen2 As Short
        Dim bFinishedScan As Boolean
        Dim bFinishScan2 As Boolean
        Dim bFoundk1_Search_k2 As Boolean
        Dim bFoundk2_listRest As Boolean
        Dim nextChar As String

        ' False is the result when no line satisfies the match, and also when an error sends
        ' control to the handler.
        Find_OLGA_Keywords = False


        bFinishedScan = False
        bFinishScan2 = False
        bFoundk1_Search_k2 = False
        bFoundk2_listRest = False
        nextChar = ""
        ' An empty keyword leaves its length at 0, so value scanning then starts right at the
        ' match position.
        If keyword1 <> "" Then
            shtkeylen1 = Len(keyword1)
        End If

        If keyword2 <> "" Then
            shtkeylen2 = Len(keyword2)
        End If


        ' The loop runs over indices 0 to UBound - 1: the parse leaves one empty slot after the last
        ' definition string.
        For intLine = 0 To UBound(definitionStrings) - 1

            If InStr(definitionStrings(intLine), keyword1) > 0 Then
                intSTART1 = InStr(definitionStrings(intLine), keyword1)
                strTmp = Left(definitionStrings(intLine), intSTART1 - 1 + shtkeylen1)
                bFinishedScan = False
                intEnd1 = 0
                ' The '=' must come after the keyword on the same line. This loop ends once the
                ' growing substring contains one, or at the end of the line.
                Do While Not (bFinishedScan) And intEnd1 <= Len(definitionStrings(intLine))

                    'find equal sign
                    strChar = Mid(definitionStrings(intLine), intSTART1 + shtkeylen1, intEnd1)
                    ' intSTART2 is the 1-based offset of '=' after the keyword. If the line has no
                    ' '=', it stays 0, and the value scan starts directly after the keyword.
                    intSTART2 = InStr(strChar, "=")

                    If intSTART2 > 0 Then
                        bFinishedScan = True

                    End If
                    intEnd1 = intEnd1 + 1
                Loop

                'find variable by starting after equal sign

                strChar = Mid(definitionStrings(intLine), intSTART1 + shtkeylen1 + intSTART2)
                ' The value grows one character per pass. The scan ends on the first comma, or at
                ' the line end, where Mid returns the same text as the pass before. The previous
                ' pass's text, held in nextChar, is the value without the comma.
                intEND2 = 1
                strChar = ""
                bFinishScan2 = False
                ' An empty value such as "LABEL=," ends on the first pass with nextChar "", which
                ' matches only an empty variableName1.
                Do While Not (bFinishScan2)
                    nextChar = strChar
                    strChar = Mid(definitionStrings(intLine), intSTART1 + shtkeylen1 + intSTART2, intEND2)
                    'find first comma or EOS
                    If InStr(strChar, ",") > 0 Or nextChar = strChar Then
                        bFinishScan2 = True

                        nextChar = Trim(nextChar)
                        If nextChar = Trim(variableName1) Then
                            ' With no second keyword, one matching pair is enough, so the function
                            ' returns at once.
                            If keyword2 = "" Then
                                Return True
                            Else
                                bFoundk1_Search_k2 = True
                            End If

                        End If

                    End If
                    intEND2 = intEND2 + 1

                Loop


            End If
            ' bFoundk1_Search_k2 is never reset. After keyword1 matches, keyword2 is looked for on
            ' the same line and on every later line, not only within the same definition.
            If bFoundk1_Search_k2 And Not (keyword2 = "") Then
                bFinishedScan = False
                bFinishScan2 = False
                ' The keyword2 scan repeats the '=' and comma logic above, using shtkeylen2.
                If InStr(definitionStrings(intLine), keyword2) > 0 Then
                    intSTART1 = InStr(definitionStrings(intLine), keyword2)
                    strTmp = Left(definitionStrings(intLine), intSTART1 - 1 + shtkeylen2)
                    intEnd1 = 0
                    Do While Not (bFinishedScan) And intEnd1 <= Len(definitionStrings(intLine))

                        'find equal sign

                        strChar = Mid(definitionStrings(intLine), intSTART1 + shtkeylen2, intEnd1)
                        intSTART2 = InStr(strChar, "=")

                        If intSTART2 > 0 Then
                            bFinishedScan = True

                        End If
                        intEnd1 = intEnd1 + 1
                    Loop

                    'find variable by starting after equal sign
                    strChar = Mid(definitionStrings(intLine), intSTART1 + shtkeylen2 + intSTART2)
                    intEND2 = 1
                    strChar = ""
                    Do While Not (bFinishScan2)
                        nextChar = strChar
                        strChar = Mid(definitionStrings(intLine), intSTART1 + shtkeylen2 + intSTART2, intEND2)
                        'find first comma or eofs
                        If InStr(strChar, ",") > 0 Or nextChar = strChar Then
                            bFinishScan2 = True

                            nextChar = Trim(nextChar)
                            If nextChar = Trim(variableName2) Then
                                ' The function succeeds only when both values match. A keyword2
                                ' line whose value differs lets the loop go on searching later
                                ' lines.
                                Return True
                            End If
                        End If
                        intEND2 = intEND2 + 1

                    Loop


                End If

            End If


        Next


        Exit Function
' Index variables are Short, so a list with more than 32767 lines overflows and ends here with
' False.
errHandler:
        mstrTraceMsg = "METHOD -- Find_OLGA_Keywords: " & Err.Description
        ReportError(mstrTraceMsg)

        Return False
    End Function
    ''' <summary>
    ''' Returns the trimmed value after "DRILLINGFLUID" and '=' on the first source definition line
    ''' that contains both sourceName and DRILLINGFLUID, or "" if none does. For "LABEL=SRC1,
    ''' DRILLINGFLUID=MUD1, X=3" and sourceName "SRC1", the '=' is at offset 1 and the value read
    ''' before the comma is "MUD1".
    ''' </summary>
    Private Function Find_SourceDRILLINGFLUID_Name(ByRef sourceName As String) As String
        On Error GoTo errHandler

        Dim intLine As Short
        Dim intSTART1, intEnd1 As Short
        Dim intSTART2, intEND2 As Short
        Dim strChar As String
        Dim shtkeylen1 As Short

        Dim bFinishedScan As Boolean
        Dim bFinishScan2 As Boolean
        Dim bFoundsource As Boolean

        Find_SourceDRILLINGFLUID_Name = ""

        ' With no parsed source definitions, the empty result stands.
        If mitfvSourceDefinitionStrings Is Nothing Then Exit Function

        bFinishedScan = False
        bFinishScan2 = False
        bFoundsource = False

        ' The keyword length is 13; the '=' search starts right after it.
        shtkeylen1 = Len("DRILLINGFLUID")


        ' sourceName is matched as a substring anywhere on the line, so "SRC1" also matches a line
        ' naming "SRC10". As above, the last element is the empty slot the parse leaves.
        For intLine = 0 To UBound(mitfvSourceDefinitionStrings) - 1
            'find source first
            If InStr(mitfvSourceDefinitionStrings(intLine), sourceName) > 0 And InStr(mitfvSourceDefinitionStrings(intLine), "DRILLINGFLUID") > 0 Then

                'find start index of DRILLINGFLUID
                intSTART1 = InStr(mitfvSourceDefinitionStrings(intLine), "DRILLINGFLUID")
                Debug.Print(mitfvSourceDefinitionStrings(intLine))
                bFinishedScan = False
                intEnd1 = 0
                Do While Not (bFinishedScan)

                    'find equal sign
                    strChar = Mid(mitfvSourceDefinitionStrings(intLine), intSTART1 + shtkeylen1, intEnd1)
                    intSTART2 = InStr(strChar, "=")

                    If intSTART2 > 0 Then
                        bFinishedScan = True

                    End If
                    intEnd1 = intEnd1 + 1
                Loop

                'find variable by starting after equal sign
                intEND2 = 1
                strChar = ""
                bFinishScan2 = False
                Do While Not (bFinishScan2)
                    ' The function's return variable doubles as the previous-pass text. When the
                    ' scan stops, it holds the value without the trailing comma.
                    Find_SourceDRILLINGFLUID_Name = strChar
                    strChar = Mid(mitfvSourceDefinitionStrings(intLine), intSTART1 + shtkeylen1 + intSTART2, intEND2)
                    'find first comma or EOS
                    If InStr(strChar, ",") > 0 Or Find_SourceDRILLINGFLUID_Name = strChar Then
                        bFinishScan2 = True

                        Find_SourceDRILLINGFLUID_Name = Trim(Find_SourceDRILLINGFLUID_Name)
                        bFoundsource = True

                    End If
                    intEND2 = intEND2 + 1

                Loop
                ' The value loop always sets bFoundsource before it ends, so the first line
                ' holding both strings decides the result, even when that value is empty.
                If bFoundsource Then
                    Return Find_SourceDRILLINGFLUID_Name
                End If


            End If




        Next


        Exit Function
errHandler:
        ' The handler returns whatever text the return variable held when the error struck, which
        ' may be "" or a partial value.
        mstrTraceMsg = "METHOD -- Find_SourceDRILLINGFLUID_Name: " & Err.Description
        ReportError(mstrTraceMsg)

        Return Find_SourceDRILLINGFLUID_Name
    End Function

#Region "All of the PUBLIC Subs/Functions"
    ''' <summary>
    ''' Waits for OLGA to finish its current integration, then asks the client to write a snapshot
    ''' named after the input file. The name is the text before the input file's first '.', then a
    ''' 12-digit timestamp, then ".snp". The timestamp uses a 12-hour clock with no AM/PM, so the
    ''' existence check below is what keeps names apart.
    ''' </summary>
    Public Sub Save()

        On Error GoTo errHandler

        ' The trace path is set from the simulation case path, in lower case, even when the status
        ' check below skips the save.
        mobjOlgaClient.TraceFilePath = LCase$(mobjContainer.SimulationCase.Path)

        Dim objFileSystem As Scripting.FileSystemObject

        objFileSystem = New Scripting.FileSystemObject
        Dim intCount As Integer
        Dim strTempSnpShot, strSnapShotFile As String
        If (menumOlgaStatus >= OlgaStatus_enum.olgaConnected) And (Not mitvOlgaInputFile.Value = "") Then
            WaitForOLGAToCompleteIntegration()


            ' An input file name with no '.' gives Mid a length of -1, which raises an error and
            ' goes to the handler with no save.
            strTempSnpShot = Mid(mitvOlgaInputFile.Value, 1, InStr(mitvOlgaInputFile.Value, ".") - 1) & Date.Now.ToString("MMddyyhhmmss") & ".snp"

            strSnapShotFile = strTempSnpShot
            intCount = 1

            ' The folder test and the join add a backslash only when the model path lacks a
            ' trailing one.
            If objFileSystem.FolderExists(mitvOlgaModelPath.Value) Then
                Do While objFileSystem.FileExists(
                            IIf(Right(mitvOlgaModelPath.Value, 1) = "\",
                                (mitvOlgaModelPath.Value + strSnapShotFile),
                                (mitvOlgaModelPath.Value + ("\" + strSnapShotFile))
                            )
                          )

                    intCount += 1
                    ' Left drops the 4-character ".snp" and Right restores it. intCount starts at
                    ' 1, so the first retry is "<base><stamp>_2.snp", then "_3", and so on.
                    strSnapShotFile = Left(strTempSnpShot, Len(strTempSnpShot) - 4) + "_" + intCount.ToString + Right(strTempSnpShot, 4)

                Loop
            Else
                ' When the folder can't be reached, the timestamped name is used without any
                ' existence check.
                MsgBox("The OLGA Model Path can not be seen from the computer running HYSYS (or the path just does not exist).  Can not guarantee a unique Snapshot file name (possible file overwrite).")
            End If

            ' Only the bare file name is stored and passed to SaveSnap, not the model path.
            mitvOlgaSnapshotFile.Value = strSnapShotFile


            ' A failed save is reported but not raised, and the new name stays in
            ' mitvOlgaSnapshotFile.
            If Not mobjOlgaClient.SaveSnap(mitvOlgaSnapshotFile.Value) Then
                mstrTraceMsg = "Could not save " & mitvOlgaSnapshotFile.Value
                ReportError(mstrTraceMsg)
            End If
        End If

        objFileSystem = Nothing
        Exit Sub

errHandler:
        mstrTraceMsg = "METHOD -- Save: " & Err.Description
        ReportError(mstrTraceMsg)


    End Sub
    ''' <summary>
    ''' Closes the OLGA connection, releases every reference this instance holds, and counts this
    ''' instance out of gintRefCount. An error at any step jumps to the handler, skipping the later
    ''' releases and the count decrement.
    ''' </summary>
    Public Sub Terminate()


        On Error GoTo errHandler

        ' And evaluates both sides, so mobjOlgaClient must still be set here even when the status
        ' test fails.
        If menumOlgaStatus > OlgaStatus_enum.ServerNotStarted And mobjOlgaClient.IsOLGAConnected Then
            ' The status returns to ServerNotStarted only when the close succeeds. A failed close
            ' is written both to the container trace and to ReportError.
            If mobjOlgaClient.CloseConnection() = True Then
                menumOlgaStatus = OlgaStatus_enum.ServerNotStarted
            Else
                mstrTraceMsg = mobjContainer.name + " could not Shutdown the OLGA server"
                mobjContainer.Trace(mstrTraceMsg, True)
                ReportError(mstrTraceMsg)
            End If
        End If

        mitvBehaviour = Nothing

        mitvVersion = Nothing
        mirvVersionNumber = Nothing
        mobjHYSYSRefStream = Nothing
        mobjHYSYSMudRefStream = Nothing

        miofvHYSYSInlets = Nothing
        miofvHYSYSOutlets = Nothing
        mitvServerName = Nothing
        mirvPortNumber = Nothing

        mitvOlgaHost = Nothing
        mitvOlgaPath = Nothing
        mitvOlgaInputFile = Nothing
        mitvOlgaSnapshotFile = Nothing
        mitvOlgaModelPath = Nothing
        mitvOlgaExe = Nothing
        mitfvOLGAOutletTags = Nothing
        mitfvOLGAInletTags = Nothing

        mirvSourceIndex = Nothing
        mirvBoundaryIndex = Nothing

        mitfvControllers = Nothing
        mitfvOLGAControlTags = Nothing
        mirvControlOn = Nothing
        mirvControlIndex = Nothing
        mirvConnectOP = Nothing


        mirvSolverMode = Nothing

        mitvStatusMessage = Nothing
        mirvStatusColour = Nothing

        mirvOlgaRunInterval = Nothing
        mirvOlgaSimTime = Nothing
        mirvOlgaPlannedDT = Nothing
        mirfvSourceGasFracs = Nothing
        mirfvSourceH2OFracs = Nothing
        mirfvSourceTemps = Nothing
        mirfvBoundaryTypes = Nothing
        mirfvBoundaryGasFracs = Nothing
        mirfvBoundaryH2OFracs = Nothing
        mirfvBoundaryTemps = Nothing
        mirfvBoundaryGasFracEq = Nothing
        mirfvBoundaryOilFracEq = Nothing
        mirfvBoundaryH2OFracEq = Nothing
        mirfvBoundaryMassMol = Nothing
        mirfvBoundaryFeedFrac = Nothing
        mirfvBoundaryMoleFracs = Nothing
        mirfvBoundaryGasMassFracs = Nothing
        mirfvBoundaryOilMassFracs = Nothing
        mirfvBoundaryWaterMassFracs = Nothing

        mirfvSourceGasMassFracs = Nothing
        mirfvSourceOilMassFracs = Nothing
        mirfvSourceWaterMassFracs = Nothing
        mirfvSourceGasFracEq = Nothing
        mirfvSourceOilFracEq = Nothing
        mirfvSourceH2OFracEq = Nothing
        mirfvSourceMassMol = Nothing
        mirfvSourceFeedFlow = Nothing
        mirfvSourceMoleFracs = Nothing

        mirfvOLGASourceMoleFracs = Nothing

        mirfvDummyFeedFracs = Nothing
        mirfvDummyFeedFlows = Nothing

        mirfvOutletFlowSwitch = Nothing


        mirfvSourcePress = Nothing
        mirfvBoundaryPress = Nothing


        mitfvInputNames = Nothing
        mirfvInputSizes = Nothing
        'Long - For Workings in Aspen Dynamics Structure

        mirfvBoundaryMassFlows = Nothing
        mirfvBoundaryMudMassFlows = Nothing
        mirfvSourceMassFlows = Nothing

        mirfvInletMassFlows = Nothing
        mirfvOutletMassFlows = Nothing
        mirfvInletGasMassFlows = Nothing
        mirfvOutletGasMassFlows = Nothing
        mirfvInletOilMassFlows = Nothing
        mirfvOutletOilMassFlows = Nothing
        mirfvInletWaterMassFlows = Nothing
        mirfvOutletWaterMassFlows = Nothing

        mirfvOutletMudMassFlowsVec = Nothing

        mirfvBoundaryDerivs = Nothing
        mirfvSourceDerivs = Nothing


        mirfvBoundaryDerivsToOLGA = Nothing
        mirfvSourceDerivsToOLGA = Nothing
        mirfvBoundaryAvgFlow = Nothing


        mitfvTRPositions = Nothing
        mitfvTRVarTags = Nothing
        mirfvTRVarEnums = Nothing

        mitfvTRUnits = Nothing
        mirfvTRValues = Nothing

        mirvTRIndex = Nothing
        mirvTRFreq = Nothing


        mitfvTrendColumn = Nothing
        mirfvTrendComponents = Nothing
        TrendComponentIndices = Nothing


        mirfvTRTypeEnums = Nothing

        mitfvPRBranches = Nothing
        mirfvPRVarEnums = Nothing
        mirfvPREnable = Nothing
        mitfvPRUnits = Nothing
        mirvPRIndex = Nothing
        mirvPRFreq = Nothing
        mirfvPRTypeEnums = Nothing


        mitfvProfileColumn = Nothing
        mirfvProfileComponents = Nothing
        ProfileComponentIndices = Nothing

        ' Data sets are destroyed through the plot object before the reference to it is dropped.
        If mobjPlot IsNot Nothing Then
            mobjPlot.DestroyAllDataSets()
        End If
        mobjPlot = Nothing
        mitvPlotName = Nothing
        mirfvXData = Nothing
        mirfvYData = Nothing
        mitvYDataName = Nothing

        ' The client is released only after the connection close above.
        mobjOlgaClient = Nothing

        mirvOlgaRunInterval = Nothing
        mirvOlgaSimTime = Nothing
        mirvIgnoreOlga = Nothing
        mirvOlgaEndTime = Nothing
        mirvIsConnected = Nothing
        mirvIsReady = Nothing


        mirvCanLoadFile = Nothing

        mitfvPhaseLabels = Nothing

        mitfvMudPhaseLabel = Nothing



        mtypInputTable.pdt = Nothing

        mtypOutputTable.pdt = Nothing
        mtypTrendTable.pdt = Nothing

        mobjContainer = Nothing
        mobjDynContainer = Nothing
        mirvLogOlgaClient = Nothing
        mirvWritePFEquations = Nothing

        mirvLastTimeCalled = Nothing
        mirvAutoLoadSS = Nothing
        mirvTraceErrors = Nothing
        mirvUseAutoLoad = Nothing
        mirvTCPTimeOut = Nothing
        mirvInitTimeOut = Nothing
        mirvTimeStepTimeOut = Nothing
        mirvNumConnectionAttempts = Nothing
        mirfvPlugCheckBoxes = Nothing

        mitfvPlugLABELs = Nothing
        mirvMaxMsgHistLength = Nothing
        mitvMessageHistory = Nothing
        mitvOLGAFileData = Nothing
        mirvIsOLGAInputFileLoaded = Nothing

        mitfvWellResevoirLABELs = Nothing
        mirfvWellResevoirPRESSUREs = Nothing
        mirfvWellResevoirTEMPERATUREs = Nothing
        mirfvWellResevoirGORSTs = Nothing
        mirfvWellResevoirWATERCUTs = Nothing
        mirfvWellResevoirPRODIs = Nothing

        mitfvHeatTransferBRANCHLABELs = Nothing
        mitfvHeatTransferPIPELABELs = Nothing
        mitfvHeatTransferSECTIONLABELs = Nothing
        mirfvHeatTransferTAMBIENTs = Nothing
        mirfvHeatTransferINTAMBIENTs = Nothing
        mirfvHeatTransferOUTTAMBIENTs = Nothing

        mirvShutin = Nothing
        mirvUseAutoConnect = Nothing

        mitfvBranchNames = Nothing
        mitfvTRPositionNames = Nothing
        mitfvBoundaryNames = Nothing
        mitfvControllerNames = Nothing
        mirfvInletBoundaryCB = Nothing
        mirfvOutletSourceCB = Nothing
        mirfvBoundaryGasFracEq = Nothing
        mirfvBoundaryOilFracEq = Nothing
        mirfvBoundaryH2OFracEq = Nothing
        mirfvBoundaryFeedFrac = Nothing
        mirfvBoundaryMassMol = Nothing
        mirfvBoundaryMoleFracs = Nothing

        mirfvBoundaryGasMassFracs = Nothing
        mirfvBoundaryOilMassFracs = Nothing
        mirfvBoundaryWaterMassFracs = Nothing

        mirfvSourceGasMassFracs = Nothing
        mirfvSourceOilMassFracs = Nothing
        mirfvSourceWaterMassFracs = Nothing

        mirfvSourceGasFracEq = Nothing
        mirfvSourceOilFracEq = Nothing
        mirfvSourceH2OFracEq = Nothing
        mirfvSourceMassMol = Nothing
        mirfvSourceFeedFlow = Nothing
        mirfvSourceMoleFracs = Nothing
        mirfvOLGASourceMoleFracs = Nothing


        mirfvDummyFeedFracs = Nothing
        mirfvDummyFeedFlows = Nothing

        mitvYDataName = Nothing
        mirvIsNewPositionReady = Nothing


        mitfvCompositionalTxt = Nothing

        mitfvComponentNames = Nothing

        mirfvComponentCount = Nothing
        mirfvSelectedComponent = Nothing

        mirfvProfileComponents = Nothing
        mirfvTrendComponents = Nothing
        ProfileComponentIndices = Nothing
        TrendComponentIndices = Nothing



        mirfvHYSYSComponentCount = Nothing
        mObjHYSYSComponents = Nothing
        mObjHYSYSFlowsheet = Nothing

        mitfvHYSYSComponentNames = Nothing

        mirfvSelectedBranch = Nothing

        mirfvSelectedPosition = Nothing

        mitfvProfileColumn = Nothing
        mitfvTrendColumn = Nothing

        ' gintRefCount is decremented once per Terminate call.
        gintRefCount -= 1

        ' Only the last instance kills the recorded server processes, so servers that other
        ' instances still use keep running.
        If gintRefCount <= 0 Then
            RemoveAllPIDs()        ' If it is the last instance, then make sure there are no PIDs running
        End If
        ' Forces a collection and waits for pending finalizers, so the objects released above are
        ' finalized before Terminate returns.
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        Exit Sub

errHandler:
        mstrTraceMsg = "METHOD -- Terminate: " & Err.Description
        ReportError(mstrTraceMsg)


    End Sub
    ''' <summary>
    ''' Always returns True. The handler lines are reached only through an error, and Return exits
    ''' before them otherwise.
    ''' </summary>
    Public Function OnHelp(ByRef HelpPanel As String) As Boolean
        On Error GoTo errHandler
        Return True

errHandler:
        mstrTraceMsg = "METHOD -- OnHelp: " & Err.Description
        ReportError(mstrTraceMsg)

    End Function

    ''' <summary>
    ''' Records the current solver mode, and flags HYSYS with missing required information when no
    ''' outlet stream is attached. Only in mode 1 does it go on to DynamicsStatusUpdate.
    ''' </summary>
    Public Sub StatusQuery(ByRef objStatus As HYSYS.ObjectStatus)

        On Error GoTo errHandler

        Dim strHint As String

        ' Without a container there is no simulation case to read, so no status is added.
        If mobjContainer Is Nothing Then Exit Sub

        mirvSolverMode.Value = mobjContainer.SimulationCase.Solver.Mode


        ' Both a missing outlet collection and an empty one (UBound -1) get the same hint. Neither
        ' stops the dynamics update below.
        If miofvHYSYSOutlets Is Nothing Then
            strHint = "Requires an Outlet Stream"
            ' now add the code back in to let HYSYS know OLGA has a problem
            objStatus.AddStatusCondition(HYSYS.StatusLevel_enum.slMissingRequiredInformation, 2, strHint)

        ElseIf UBound(miofvHYSYSOutlets.Objects) < 0 Then
            strHint = "Requires an Outlet Stream"
            ' now add the code back in to let HYSYS know OLGA has a problem
            objStatus.AddStatusCondition(HYSYS.StatusLevel_enum.slMissingRequiredInformation, 2, strHint)

        End If

        'If continues only if dynamix solver mode
        If mirvSolverMode.Value <> 1 Then Exit Sub

        ' Reached only in dynamic mode, after any missing-outlet condition has already been added
        ' to objStatus.
        DynamicsStatusUpdate()


        Exit Sub
errHandler:
        mstrTraceMsg = "METHOD -- StatusQuery: " & Err.Description
        ReportError(mstrTraceMsg)


    End Sub

#End Region



End Class
End Namespace
