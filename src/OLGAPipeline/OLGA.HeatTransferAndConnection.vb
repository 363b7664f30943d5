' Keeps the OLGA unit operation's heat-transfer boundary data in step with the loaded input file
' and manages the connection to the OLGA server. UpdateHEATTRANSFERMatrix rebuilds the
' per-boundary label and ambient-temperature arrays from the HEATTRANSFER keyword records. It also
' flags every row for sending, and Change_HEATTRANSFER_TAMBIENTs later pushes those flagged rows
' to the server and clears the flags. The other routines close the connection, wait for a time
' integration, reconcile a chosen file with the model path, read the server executable path from
' the environment, and check source or boundary names against the known lists.
Imports HYSYS
Imports System.Text

#Region " OLGA Object "
Namespace OLGAPipeline
Partial Public Class OLGA
#Region " Reserve Member Variables for Model and Server "
    '==============================================================================
    '  UnitOperation variables - reserve members 1-19 (for version 1.x)
    '==============================================================================

    '==============================================================================
    '  Server program and connection variables - reserve variables 20-39
    '==============================================================================

    '==============================================================================
    '  Heat Transfer Variables
    '==============================================================================

    '==============================================================================
    '  Other model variables - reserve variables 100-199
    '==============================================================================

    '------------------------------------------------------------------------------
    '  STATUS (1xx)
    '------------------------------------------------------------------------------

    ' Collection holding information for each keyword from the Input file

    'After loading and initializing the server program

    '------------------------------------------------------------------------------
    '  PROGRESS (2xx)
    '------------------------------------------------------------------------------
    'True: The flow model has completed one timestep and each connection has updated it's OLGA<---->HYSYS
    '------------------------------------------------------------------------------
    '  Status - reserve ids 900-999
    '------------------------------------------------------------------------------

    '==============================================================================
    '  Orifice Variables  -  reserve variables 200-299
    '==============================================================================

    '==============================================================================
    'Message Trace variable
    '==============================================================================

#End Region

    '***************************************************************
    'Properties for the client code to talk to the non-visual
    'components of the Unit Operation
    '***************************************************************

    Private Sub UpdateHEATTRANSFERMatrix()

        Dim i As Short
        Dim needToUpdateHeatTransferBoundaries As Boolean
        Dim KeywordKeyIndex As typeOLGAKeyData
        Dim tmpVals() As Double
        Dim tmpState As Object

        ' Any runtime error jumps to the handler, which only reports it, so a failure partway
        ' through a rebuild leaves the six arrays and the update flags as far as they got.
        On Error GoTo UpdateHEATTRANSFERMatrixError

        'Populate the Keword Index Array.
        mNumHeatTransfer = 0
        ' InStr returns a position above zero for any substring match, so every keyword whose name
        ' contains HEATTRANSFER counts. Their positions in mKeywordData are collected in input
        ' order; for example, matches at records 3 and 7 give indices {3, 7} and mNumHeatTransfer
        ' = 2.
        For i = 0 To UBound(mKeywordData, 1)
            If InStr(mKeywordData(i).Keyword, "HEATTRANSFER") Then
                ReDim Preserve mHeatTransferKeywordIndeces(mNumHeatTransfer)
                mHeatTransferKeywordIndeces(mNumHeatTransfer) = i
                mNumHeatTransfer = mNumHeatTransfer + 1
            End If
        Next i

        needToUpdateHeatTransferBoundaries = False

        'Need to check to see if the Sections/Branch objects have been deleted or changed from the input file.
        'If the Sections/Branch objects are different from the input file then update the HEATTRANSFER object daata inputs.

        If UBound(mitfvHeatTransferBRANCHLABELs.Values, 1) <> mNumHeatTransfer - 1 Then
            ' The stored matrix holds one row per HEATTRANSFER keyword, so its upper bound must
            ' equal mNumHeatTransfer - 1; a different row count means the input file changed and
            ' forces a full rebuild.
            needToUpdateHeatTransferBoundaries = True
            GoTo canSkipTheUpdateCheck
        End If

        ' Rows are compared one at a time, and the first difference jumps straight to the rebuild
        ' decision without checking the remaining rows.
        For i = 0 To mNumHeatTransfer - 1
            ' A stored GLOBAL branch matches a keyword whose BRANCH value differs, which covers
            ' the case where the rebuild wrote GLOBAL for a missing BRANCH key; an empty stored
            ' label always counts as changed.
            If (GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "BRANCH").Value <> mitfvHeatTransferBRANCHLABELs.Values(i) And "GLOBAL" <> mitfvHeatTransferBRANCHLABELs.Values(i)) _
              Or mitfvHeatTransferBRANCHLABELs.Values(i) = "" Then
                needToUpdateHeatTransferBoundaries = True
                GoTo canSkipTheUpdateCheck
            End If
            ' The same test for PIPE: a stored label that differs from the keyword counts as
            ' changed only when it is not empty, yet an empty stored label also counts as changed
            ' through the Or.
            If (GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "PIPE").Value <> mitfvHeatTransferPIPELABELs.Values(i) And "" <> mitfvHeatTransferPIPELABELs.Values(i)) _
             Or mitfvHeatTransferPIPELABELs.Values(i) = "" Then
                needToUpdateHeatTransferBoundaries = True
                GoTo canSkipTheUpdateCheck
            End If
            If (GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "SECTION").Value <> mitfvHeatTransferSECTIONLABELs.Values(i) And "" <> mitfvHeatTransferSECTIONLABELs.Values(i)) _
            Or mitfvHeatTransferSECTIONLABELs.Values(i) = "" Then
                needToUpdateHeatTransferBoundaries = True
                GoTo canSkipTheUpdateCheck
            End If
            ' Ambient temperatures are compared in the HYSYS units of the keyword's key, so the
            ' stored values and the file value are on the same scale.
            KeywordKeyIndex = GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "TAMBIENT")
            tmpVals = mirfvHeatTransferTAMBIENTs.GetValues(KeywordKeyIndex.HYSYSUnits)
            ' A missing or non-numeric file value is replaced by HEmpty before the comparison, so
            ' it matches a row that was stored as empty.
            If CDbl(IIf(IsNumeric(KeywordKeyIndex.Value), KeywordKeyIndex.Value, EmptyValue_enum.HEmpty)) <> tmpVals(i) Then
                needToUpdateHeatTransferBoundaries = True
                GoTo canSkipTheUpdateCheck
            End If
            KeywordKeyIndex = GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "INTAMBIENT")
            tmpVals = mirfvHeatTransferINTAMBIENTs.GetValues(KeywordKeyIndex.HYSYSUnits)
            If CDbl(IIf(IsNumeric(KeywordKeyIndex.Value), KeywordKeyIndex.Value, EmptyValue_enum.HEmpty)) <> tmpVals(i) Then
                needToUpdateHeatTransferBoundaries = True
                GoTo canSkipTheUpdateCheck
            End If
            KeywordKeyIndex = GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "OUTTAMBIENT")
            tmpVals = mirfvHeatTransferOUTTAMBIENTs.GetValues(KeywordKeyIndex.HYSYSUnits)
            If CDbl(IIf(IsNumeric(KeywordKeyIndex.Value), KeywordKeyIndex.Value, EmptyValue_enum.HEmpty)) <> tmpVals(i) Then
                needToUpdateHeatTransferBoundaries = True
                GoTo canSkipTheUpdateCheck
            End If
        Next i

canSkipTheUpdateCheck:

        ' Every array is emptied by removing entry 0 until its upper bound drops below zero, and
        ' then rows are appended in keyword order so that row i lines up with
        ' mHeatTransferKeywordIndeces(i).
        If needToUpdateHeatTransferBoundaries = True Then
            mobjContainer.Trace("Input File has changed - updating Heat Transfer Input Matrix", True)
            'The input file has been changed - updating
            Do While UBound(mitfvHeatTransferBRANCHLABELs.Values, 1) >= 0
                RemoveAText(mitfvHeatTransferBRANCHLABELs, 0)
            Loop
            Do While UBound(mitfvHeatTransferPIPELABELs.Values, 1) >= 0
                RemoveAText(mitfvHeatTransferPIPELABELs, 0)
            Loop
            Do While UBound(mitfvHeatTransferSECTIONLABELs.Values, 1) >= 0
                RemoveAText(mitfvHeatTransferSECTIONLABELs, 0)
            Loop
            Do While UBound(mirfvHeatTransferTAMBIENTs.Values, 1) >= 0
                RemoveAValue(mirfvHeatTransferTAMBIENTs, 0)
            Loop
            Do While UBound(mirfvHeatTransferINTAMBIENTs.Values, 1) >= 0
                RemoveAValue(mirfvHeatTransferINTAMBIENTs, 0)
            Loop
            Do While UBound(mirfvHeatTransferOUTTAMBIENTs.Values, 1) >= 0
                RemoveAValue(mirfvHeatTransferOUTTAMBIENTs, 0)
            Loop
            For i = 0 To mNumHeatTransfer - 1
                ' A missing BRANCH key is stored as GLOBAL, while a missing PIPE or SECTION key is
                ' stored as an empty label.
                If GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "BRANCH").Value <> "" Then
                    AddANewText(mitfvHeatTransferBRANCHLABELs, GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "BRANCH").Value)
                Else
                    AddANewText(mitfvHeatTransferBRANCHLABELs, "GLOBAL")
                End If
                If GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "PIPE").Value <> "" Then
                    AddANewText(mitfvHeatTransferPIPELABELs, GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "PIPE").Value)
                Else
                    AddANewText(mitfvHeatTransferPIPELABELs, "")
                End If
                If GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "SECTION").Value <> "" Then
                    AddANewText(mitfvHeatTransferSECTIONLABELs, GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "SECTION").Value)
                Else
                    AddANewText(mitfvHeatTransferSECTIONLABELs, "")
                End If

                KeywordKeyIndex = GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "TAMBIENT")
                ' The HEmpty placeholder is appended first so that row i exists before GetValues
                ' returns the array that is edited and written back.
                AddANewValue(mirfvHeatTransferTAMBIENTs, EmptyValue_enum.HEmpty)
                ' GetKeyBySearch gives a record with an empty Key when the keyword lacks that key.
                ' A present key sets the value and marks it defaulted, and an absent one leaves it
                ' empty and marks it calculated. CDbl raises an error on a non-numeric value,
                ' which sends control to the handler.
                If Len(KeywordKeyIndex.Key) > 0 Then
                    tmpVals = mirfvHeatTransferTAMBIENTs.GetValues(KeywordKeyIndex.HYSYSUnits)
                    tmpVals(i) = CDbl(KeywordKeyIndex.Value)
                    mirfvHeatTransferTAMBIENTs.SetValues(tmpVals, KeywordKeyIndex.HYSYSUnits)
                    tmpState = mirfvHeatTransferTAMBIENTs.State
                    tmpState(i) = VariableStatus_enum.vsDefaultedValue
                    mirfvHeatTransferTAMBIENTs.SetModifyState(tmpState)
                Else
                    tmpState = mirfvHeatTransferTAMBIENTs.State
                    tmpState(i) = VariableStatus_enum.vsCalculated
                    mirfvHeatTransferTAMBIENTs.SetModifyState(tmpState)
                End If

                KeywordKeyIndex = GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "INTAMBIENT")
                AddANewValue(mirfvHeatTransferINTAMBIENTs, EmptyValue_enum.HEmpty)
                If Len(KeywordKeyIndex.Key) > 0 Then
                    tmpVals = mirfvHeatTransferINTAMBIENTs.GetValues(KeywordKeyIndex.HYSYSUnits)
                    tmpVals(i) = CDbl(KeywordKeyIndex.Value)
                    tmpVals(i) = tmpVals(i)
                    mirfvHeatTransferINTAMBIENTs.SetValues(tmpVals, KeywordKeyIndex.HYSYSUnits)
                    tmpState = mirfvHeatTransferINTAMBIENTs.State
                    tmpState(i) = VariableStatus_enum.vsDefaultedValue
                    mirfvHeatTransferINTAMBIENTs.SetModifyState(tmpState)
                Else
                    tmpState = mirfvHeatTransferINTAMBIENTs.State
                    tmpState(i) = VariableStatus_enum.vsCalculated
                    mirfvHeatTransferINTAMBIENTs.SetModifyState(tmpState)
                End If

                KeywordKeyIndex = GetKeyBySearch(mKeywordData(mHeatTransferKeywordIndeces(i)), "OUTTAMBIENT")
                AddANewValue(mirfvHeatTransferOUTTAMBIENTs, EmptyValue_enum.HEmpty)
                If Len(KeywordKeyIndex.Key) > 0 Then
                    tmpVals = mirfvHeatTransferOUTTAMBIENTs.GetValues(KeywordKeyIndex.HYSYSUnits)
                    tmpVals(i) = CDbl(KeywordKeyIndex.Value)
                    mirfvHeatTransferOUTTAMBIENTs.SetValues(tmpVals, KeywordKeyIndex.HYSYSUnits)
                    tmpState = mirfvHeatTransferOUTTAMBIENTs.State
                    tmpState(i) = VariableStatus_enum.vsDefaultedValue
                    mirfvHeatTransferOUTTAMBIENTs.SetModifyState(tmpState)
                Else
                    tmpState = mirfvHeatTransferOUTTAMBIENTs.State
                    tmpState(i) = VariableStatus_enum.vsCalculated
                    mirfvHeatTransferOUTTAMBIENTs.SetModifyState(tmpState)
                End If
            Next i
        End If

        ' Every row is marked as needing a send, so the next Change_HEATTRANSFER_TAMBIENTs call
        ' pushes all boundaries, whether or not a rebuild took place.
        If mNumHeatTransfer > 0 Then

            ReDim mboolHeatTransferUpdateReq(mNumHeatTransfer - 1)
            For i = 0 To mNumHeatTransfer - 1
                mboolHeatTransferUpdateReq(i) = True
            Next i

        Else
            ReDim mboolHeatTransferUpdateReq(0) 'Call ReDim mboolHeatTransferUpdateReq(0) and avoid pointer errors when accessing the Boolean array

        End If
        Exit Sub

UpdateHEATTRANSFERMatrixError:

        ReportError("METHOD -- UpdateHeatTransferMatrix: " & Err.Description)

    End Sub

    ''' <summary>
    ''' Sends the ambient temperatures of each flagged boundary to the server as tags named
    ''' branch.TAMBIENT, branch.INTAMBIENT and branch.OUTTAMBIENT. Only the keys present in that
    ''' boundary's keyword are included, and values are read in the HYSYS units of the matching key.
    ''' Each flag is cleared before the send whatever the outcome, and a failed send is only traced.
    ''' </summary>
    Public Sub Change_HEATTRANSFER_TAMBIENTs()
        'We have a new TAMBIENT to set in OLGA

        Dim i As Short
        Dim str As String
        Dim keyIndex As typeKeywordData
        Dim index As Short

        On Error GoTo Change_HEATTRANSFER_TAMBIENTsError
        ' This dictionary is cleared for each boundary, so each send carries that boundary's tags
        ' only, and boundaries that share a branch label (for example two GLOBAL rows) are each
        ' sent.
        Dim hash_table As New Dictionary(Of String, Double)

        Dim branches() As String
        ' DirectCast requires the label collection's Values to be a String array; any other type
        ' raises an error and ends up in the handler.
        branches = DirectCast(mitfvHeatTransferBRANCHLABELs.Values, String())

        For i = 0 To mNumHeatTransfer - 1
            If mboolHeatTransferUpdateReq(i) = True Then
                hash_table.Clear()
                Dim branch_name As String = branches(i).ToString()
                ' Surrounding double quotes are stripped, so a label stored as "B1" with its
                ' quotes produces the tag B1.TAMBIENT.
                branch_name = branch_name.Trim(New Char() {""""c})

                keyIndex = mKeywordData(mHeatTransferKeywordIndeces(i))
                ' FindKeyIndex returns a negative index when the keyword has no such key, and in
                ' that case no tag is added for that temperature.
                index = FindKeyIndex(keyIndex, "TAMBIENT")
                If index >= 0 Then
                    ' GetValues returns the whole column in the requested units, and the row for
                    ' this boundary is taken by position i.
                    hash_table.Add(branch_name & ".TAMBIENT", mirfvHeatTransferTAMBIENTs.GetValues(keyIndex.KeyInputs(index).HYSYSUnits)(i))
                End If

                index = FindKeyIndex(keyIndex, "INTAMBIENT")
                If index >= 0 Then
                    hash_table.Add(branch_name & ".INTAMBIENT", mirfvHeatTransferINTAMBIENTs.GetValues(keyIndex.KeyInputs(index).HYSYSUnits)(i))
                End If
                index = FindKeyIndex(keyIndex, "OUTTAMBIENT")
                If index >= 0 Then
                    hash_table.Add(branch_name & ".OUTTAMBIENT", mirfvHeatTransferOUTTAMBIENTs.GetValues(keyIndex.KeyInputs(index).HYSYSUnits)(i))
                End If

                mboolHeatTransferUpdateReq(i) = False
                ' SendDataToServer returns False on failure; only failures reach the trace.
                If mobjOlgaClient.SendDataToServer(hash_table) = False Then
                    str = "FAILED to set OLGA HEATTRANSFER for BRANCH= " & branches(i)
                    mobjContainer.Trace(str, False)
                Else
                    str = "Set OLGA HEATTRANSFER for BRANCH= " & branches(i)
                End If

            End If

        Next i

        Exit Sub
Change_HEATTRANSFER_TAMBIENTsError:
        ReportError("METHOD -- Change_HEATTRANSFER_TAMBIENTs: " & Err.Description)

    End Sub

    Public Sub CloseTheConnection()

        On Error GoTo CloseTheConnectionError


        ' If the server was never started there is nothing to close, so the user is not offered a
        ' snapshot.
        If menumOlgaStatus = OlgaStatus_enum.ServerNotStarted Then
            Exit Sub
        End If

        'Offer to save a snapshot, then close the connection:

        If MsgBox("You are about to shutdown OLGA.  Would you like to save an OLGA snapshot file?" & _
        "  If no, then you will not be able to restart your simulation with the OLGA model at the same point in time.",
        MsgBoxStyle.YesNo, "Save an OLGA snapshot file?") = MsgBoxResult.Yes Then
            ' The snapshot prompt and save come before CloseConnection, so any save happens while
            ' the connection is still open.
            Save()
        End If

        ' On a successful close, the status and all connection, readiness and loaded flags are
        ' reset, so that a later reconnect starts from the not-started state.
        If mobjOlgaClient.CloseConnection = True Then

            'We can reconnect again, but OLGA will be neither Connected, Reset, nor ready to star simulating:
            menumOlgaStatus = OlgaStatus_enum.ServerNotStarted
            mirvOlgaPlannedDT.Value = EmptyValue_enum.HEmpty
            mirvOlgaSimTime.Value = EmptyValue_enum.HEmpty
            mirvIsConnected.Value = HYSYS.CheckBox_enum.Unchecked
            mirvIsOLGAInputFileLoaded.Value = HYSYS.CheckBox_enum.Unchecked

            mirvCanLoadFile.Value = HYSYS.CheckBox_enum.Unchecked
            mirvIsNewPositionReady.Value = HYSYS.CheckBox_enum.Unchecked

            mirvIsReady.Value = HYSYS.CheckBox_enum.Unchecked
            ' DynamicsStatusUpdate runs after the flags are cleared, so it sees the disconnected
            ' state.
            Call DynamicsStatusUpdate()

            ' The input and output data tables are only ended when they were created.
            If mtypInputTable.pdt IsNot Nothing Then
                mtypInputTable.pdt.EndTransfer()
            End If
            If mtypOutputTable.pdt IsNot Nothing Then
                mtypOutputTable.pdt.EndTransfer()
            End If
        Else
            'Could not disconnect from server
            mstrTraceMsg = "Could not close connection to " & mitvServerName.Value & "on Port: " & mirvPortNumber.Value
            ' When the close fails, the status and flags are left as they were and only an error
            ' is reported.
            Call ReportError(mstrTraceMsg)
        End If


        ' Whether or not the close succeeded, the file is shown as not loaded and the message
        ' history is blanked.
        mirvIsOLGAInputFileLoaded.Value = HYSYS.CheckBox_enum.Unchecked
        mitvOLGAFileData.Value = "File not Loaded."

        mitvMessageHistory.Value = ""

        Exit Sub
CloseTheConnectionError:

        ReportError("METHOD -- CloseTheConnection: " & Err.Description)

    End Sub

    ' Waits for the OLGA model to complete the integration before returning control back to a caller.
    Public Function WaitForOLGAToCompleteIntegration() As Boolean

        'Function returns a Boolean: True indicates all timesteps have been completed.


        On Error GoTo WaitForOLGAToCompleteIntegrationError

        ' The call's result becomes the return value; if it raises an error the function is left
        ' unassigned and returns False.
        WaitForOLGAToCompleteIntegration = mobjOlgaClient.OlgaSimulateTime(tag_list, False)


        ' after Wait for OLGA is completed - we are ready to update all model Variables.
        mboolUpdateOLGAOutputs = WaitForOLGAToCompleteIntegration
        ErrorReporting = True

        Exit Function
WaitForOLGAToCompleteIntegrationError:

        ReportError("METHOD -- WaitForOLGAToCompleteIntegration: " & Err.Description)
    End Function

    ''' <summary>
    ''' Checks whether a chosen file lies in the current OLGA model folder, offers to switch the
    ''' folder if it does not, and then records the file name as either the input file or the
    ''' snapshot file. Both paths are lowercased before comparing. For example, a model path
    ''' c:\models and a chosen C:\Other\a.inp give the parent c:\other, which triggers the prompt.
    ''' Answering No leaves both the path and the file name unchanged.
    ''' </summary>
    Private Sub CheckOLGAModelPath(ByRef pathToCheck As String, ByRef inputFile As Boolean)

        ' Errors are skipped rather than raised, so a failing file-system call simply leaves the
        ' stored values unchanged.
        On Error Resume Next
        Dim ofso As Scripting.FileSystemObject
        Dim boolPathChanged As Boolean
        Dim actPath As String
        Dim selPath As String

        ' See if the path we want matches the OLGA Model Path
        ofso = New Scripting.FileSystemObject
        actPath = LCase(mitvOlgaModelPath.Value)
        selPath = LCase(ofso.GetParentFolderName(pathToCheck))
        ' A bare file name has an empty parent folder, which is treated as no change, so the name
        ' is recorded against the current model path.
        boolPathChanged = (actPath <> selPath And selPath <> "")

        ' If not, ask the user if we should change the model path
        If boolPathChanged Then
            actPath = "You have selected a file with a different path than the current OLGA Model Path."
            actPath = actPath & "Would you like to change the OLGA Model Path and continue?"
            If MsgBox(actPath, MsgBoxStyle.YesNo, "Change the OLGA Model Path?") = MsgBoxResult.Yes Then
                boolPathChanged = False
                ' The new folder is stored in its lowercased form.
                mitvOlgaModelPath.Value = selPath
            End If
        End If

        ' Filter the selected file from the path
        If Not boolPathChanged Then
            If inputFile Then
                mitvOlgaInputFile.Value = ofso.GetFileName(pathToCheck)
            Else
                mitvOlgaSnapshotFile.Value = ofso.GetFileName(pathToCheck)
            End If
        End If

        ' Release our objects
        ofso = Nothing

    End Sub

    ''' <summary>
    ''' Fills the server executable path from the OLGA_SERVERPATH environment variable, lowercased,
    ''' only when no path has been set yet.
    ''' </summary>
    Public Sub GetOlgaServerPath()
        Dim tmpStrPath As String

        If mitvOlgaExe.Value = "" Then

            tmpStrPath = Environ("OLGA_SERVERPATH")
            If tmpStrPath <> "" Then
                mitvOlgaExe.Value = LCase(tmpStrPath)
            End If

        End If
        If mitvOlgaExe.Value = "" Then
            mitvOlgaExe.Value = ""
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the name is in the source list (source = True) or in the boundary list;
    ''' otherwise it returns False and shows a message box.
    ''' </summary>
    Public Function ValidateOlgaObjectName(ByVal name As String, ByVal source As Boolean) As Boolean
        Dim list = If(source, Me.source_list, Me.boundary_list)
        If list.Contains(name) Then
            ValidateOlgaObjectName = True
        Else
            ValidateOlgaObjectName = False

            Dim errorMsg As New StringBuilder
            errorMsg.AppendLine("The " + If(source, "Source", "Boundary") + " Name ::: " & name & " ::: is not Valid")
            ' With an empty list, only the invalid-name line is shown. Otherwise the available
            ' names are always traced, but they are added to the message box only when there are
            ' fewer than six; with eight boundaries, for example, the box shows just the error
            ' line.
            If list.Any Then
                Dim msg As New StringBuilder
                msg.AppendLine("Available " + If(source, "sources", "boundaries") + ":")
                For Each item In list
                    msg.AppendLine(vbTab & item)
                Next item
                If list.Count < 6 Then
                    errorMsg.AppendLine()
                    errorMsg.AppendLine()
                    errorMsg.Append(msg.ToString)
                End If
                Me.mobjContainer.Trace(msg.ToString, False)
            End If
            MsgBox(errorMsg.ToString)
        End If
    End Function

End Class

End Namespace
#End Region
