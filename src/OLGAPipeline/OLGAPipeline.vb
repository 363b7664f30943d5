' Vets each edit to a variable of the OLGA operation, keyed by the variable's tag, and returns
' True to accept the new value or False to veto it. Most branches check that an OLGA input file
' has been loaded, that the value is neither empty nor -32768, that it differs from the stored
' value, and that the row's label columns are filled. Some branches also act on the edit: they
' refresh trends, open HYSYS views, write picked components, branches or positions back into their
' lists, or detect two quick edits of the controller index. Errors go to ReportError through one
' shared handler.
Imports System.IO
Imports System.Runtime.InteropServices
Imports AspenOPCSimClient


Namespace OLGAPipeline

Partial Public Class OLGA
    '******************************************************************************
    '  FUNCTION VariableChanging
    '  Monitors all HYSYS variables for changes that need to be updated on the
    '  Olga side.
    '******************************************************************************
    Public Function VariableChanging(ByRef Wrapper As HYSYS.InternalVariableWrapper) As Boolean
        ' Snapshot of the trend check flags taken on entry; the ActiveTrendVariables branch takes
        ' it again after changing a flag, so that its scan sees the new state.
        Dim trendvariables() As Double
        Dim varInfo As OLGAVariables.typOlgaVarInfo
        Dim i As Integer

        Dim iwithHYSYS As Integer 'index into trendvariable array which are to be only used while connected to HYSYS.

        trendvariables = mirfvTrendVariableCheck.Values
        iwithHYSYS = 0
        Dim objOp As Object = Nothing

        ' Any runtime error from here on jumps to ERR_Handle, which reports it; the function then
        ' returns whatever was last assigned to VariableChanging.
        On Error GoTo ERR_Handle

        ' Accept by default; each branch below vetoes only by setting False, so a tag with no
        ' matching rule lets the change through.
        VariableChanging = True
        varInfo.varTag = ""
        varInfo.unit = ""


        ' Every branch leaves through Exit Function or Return, so each edit is checked against
        ' exactly one rule set chosen by its tag.
        Select Case Wrapper.Tag
            Case "enumTrendVars"
                Dim varEnum As OLGAVariables.olgaVarEnum
                Dim tmpVarInfo As OLGAVariables.typOlgaVarInfo
                Dim strTagTrendVar As String

                ' The new value is rounded to the nearest whole number before being cast to the
                ' variable enum, so a stored 3.0000001 still maps to member 3.
                varEnum = CType(System.Math.Round(Wrapper.NewRealValue), OLGAVariables.olgaVarEnum)
                tmpVarInfo.type = OLGAVariables.olgaTypeEnum.otBoundary
                tmpVarInfo.unit = ""
                tmpVarInfo.varTag = ""
                strTagTrendVar = ""

                OLGAVariables.GetOLGAVariableInfo(varEnum, tmpVarInfo)
                ' Builds the trend tag as position, dot, variable tag, using the position of the
                ' trend row currently selected by mirvTRIndex; for example position P1 and tag X
                ' give "P1.X".
                strTagTrendVar = mitfvTRPositions.Values(mirvTRIndex.Value) & "." & tmpVarInfo.varTag

                ' The OLGA client decides whether that tag is a valid trend; if it refuses, the
                ' choice of variable is vetoed.
                If Not mobjOlgaClient.CheckTrendType(strTagTrendVar, True) Then VariableChanging = False
                Exit Function

            Case "OLGARunInterval"
                Dim lngOLGATimeDiff As Double
                Dim strTemp As String

                ' The HYSYS integrator step size is the base that the OLGA run interval must be an
                ' exact multiple of.
                lngOLGATimeDiff = mobjContainer.SimulationCase.Solver.Integrator.GetStepSize()
                ' Both values are scaled by 100 before Mod so that steps given to two decimals
                ' compare as whole hundredths; with a HYSYS step of 0.5, an interval of 2.0 gives
                ' 200 Mod 50 = 0 and passes, while 1.25 gives 125 Mod 50 = 25 and is refused.
                If (100 * Wrapper.NewRealValue) Mod (100 * lngOLGATimeDiff) <> 0 Then
                    strTemp = "OLGA Time Step is not a multiple of the HYSYS time step"
                    Call ReportError(strTemp)
                    VariableChanging = False
                End If
                Exit Function

            Case "olgaEndTime"
                ' The end time must lie strictly after the current OLGA simulation time; an equal
                ' value is refused as well.
                If Wrapper.NewRealValue <= CType(mirvOlgaSimTime.Value, Double) Then
                    VariableChanging = False
                End If
                Exit Function

            Case "OLGAsimTime", "CloseConnectionMessage"
                ' These two settings may only be changed while the HYSYS integrator is stopped.
                If mobjContainer.SimulationCase.Solver.Integrator.IsRunning Then
                    VariableChanging = False
                    Dim strErrorString As String
                    strErrorString = "You can not change this while the Integrator is running.  Stop the integrator (press the red light in HYSYS)."
                    Call ReportError(strErrorString)

                End If
                Exit Function

            Case "ReferenceStream"
                ' A reference stream can only be chosen once an OLGA input file has been loaded.
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                End If
                Exit Function

            Case "Inlets", "Outlets"
                Dim objInpWrapper() As Object

                ' Inlets and outlets share one rule set; only the list holding the current
                ' attachments differs.
                If Wrapper.Tag = "Inlets" Then
                    objInpWrapper = miofvHYSYSInlets.Objects()
                Else
                    objInpWrapper = miofvHYSYSOutlets.Objects()
                End If
                ' No early exit here: the check for clearing a slot below still runs after this
                ' veto.
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                End If

                ' Clearing a slot, shown by a Nothing object, is refused when the list's upper
                ' bound is 0 or when the slot at Index1 is already empty.
                If Wrapper.NewObjectValue Is Nothing Then
                    If UBound(objInpWrapper) = 0 Or objInpWrapper(Wrapper.Index1) Is Nothing Then VariableChanging = False
                End If

                Exit Function

            Case "controllerIndex", "msgBoo"
                ' First of two quick edits to the controller index: record the time and the index,
                ' then accept without acting.
                If mdblPrvTime1 = 0 Then
                    mdblPrvTime1 = Now
                    mlngPrvContIdx = CType(mirvControlIndexX.Value, Integer)
                    Exit Function
                ElseIf mlngPrvContIdx = mirvControlIndexX.Value And mlngPrvContIdx = 0 Then
                    mdblPrvTime2 = Now.ToOADate

                    ' Whole-second gap between the two edits; a gap of 8 seconds or less counts as
                    ' a double action, so edits 5 seconds apart open the view and edits 12 seconds
                    ' apart do not.
                    If DateDiff(DateInterval.Second, CType(mdblPrvTime1, Date), Date.FromOADate(mdblPrvTime2), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 8 Then

                        Dim strHSYContName As String
                        Dim objHYSYSContBd As HYSYS.BackDoor
                        Dim strErrorString As String

                        ' A negative controller index means no row is selected, so no view is
                        ' opened.
                        If mirvControlIndex.Value >= 0 Then
                            strHSYContName = CStr(mitfvControllers.Values(mirvControlIndex.Value))
                            ' Errors are ignored during the flowsheet lookup so that a missing
                            ' name leaves objOp as Nothing and is reported below, rather than
                            ' jumping to ERR_Handle; the next line restores the handler.
                            On Error Resume Next
                            objOp = mobjContainer.Flowsheet()(strHSYContName)
                            On Error GoTo ERR_Handle

                            If objOp IsNot Nothing Then
                                objHYSYSContBd = CType(objOp, HYSYS.BackDoor)
                                ' The HYSYS operation is asked through its BackDoor interface to
                                ' open its "View".
                                objHYSYSContBd.SendBackDoorMessage("View")
                            Else
                                strErrorString = strHSYContName & " doesn't currently exist in this simulation."
                                Call ReportError(strErrorString)
                            End If
                        End If
                    End If

                    ' Clears the stored times and sets the stored index to -1, so the next edit
                    ' starts a new pair whether or not the view was opened.
                    mdblPrvTime1 = 0
                    mdblPrvTime2 = 0
                    mlngPrvContIdx = -1
                    mirvControlIndexX.Value = 1
                End If
                Exit Function


            Case "OLGAControllers"
                ' The OLGA controller name must match an entry in controller_list exactly.
                If Not controller_list.Contains(Wrapper.NewStringValue) Then
                    Dim diag_string As String
                    Dim trace_string As String = "Available controllers:" & vbCrLf
                    diag_string = "The Controller Name ::: " & Wrapper.NewStringValue & " ::: is not Valid"
                    ' When the list has entries it is always written to the trace, but it is only
                    ' added to the message box when there are fewer than 6; with 3 controllers the
                    ' box names them, with 8 only the trace does.
                    If controller_list.Count > 0 Then
                        For Each tempString As String In controller_list
                            trace_string &= vbTab & tempString & vbCrLf
                        Next
                        If controller_list.Count < 6 Then
                            diag_string &= vbCrLf & vbCrLf & trace_string
                        End If
                        mobjContainer.Trace(trace_string, False)
                    End If
                    ' The message box is shown even when the list is empty, and then carries no
                    ' names.
                    MsgBox(diag_string)
                    VariableChanging = False
                End If
                Exit Function

            Case "HYSYSControllers"
                Dim strHoldName As String
                strHoldName = Wrapper.NewStringValue
                Dim strErrorString As String

                On Error Resume Next
                ' RecursiveGetOperation searches the case flowsheet for the named HYSYS operation
                ' and sets objOp when it finds it; errors during the search are ignored so that a
                ' failed search simply leaves objOp as Nothing.
                Call RecursiveGetOperation(objOp, mobjContainer.SimulationCase.Flowsheet, strHoldName)
                On Error GoTo ERR_Handle

                If objOp Is Nothing Then
                    strErrorString = strHoldName & " doesn't currently exist in this simulation."
                    Call ReportError(strErrorString)
                    VariableChanging = False
                End If
                Exit Function

            Case "TCPTimeOut"
                ' Communication timeout must be at least 1 second.
                If Wrapper.NewRealValue < 1 Then
                    Dim strErrorString As String
                    strErrorString = "Communication Time Out value must be greater than or equal to 1 second."
                    Call ReportError(strErrorString)
                    VariableChanging = False
                End If
                Exit Function

            Case "InitTimeOut"
                ' Initialisation timeout has a higher minimum of 10 seconds.
                If Wrapper.NewRealValue < 10 Then
                    Dim strErrorString As String
                    strErrorString = "Initialization Time Out value must be greater than or equal to 10 seconds."
                    Call ReportError(strErrorString)
                    VariableChanging = False
                End If
                Exit Function

            Case "TimeStepTimeOut"
                ' OLGA time step timeout must be at least 1 second.
                If Wrapper.NewRealValue < 1 Then
                    Dim strErrorString As String
                    strErrorString = "OLGA Time Step Time Out value must be greater than or equal to 1 second."
                    Call ReportError(strErrorString)
                    VariableChanging = False
                End If
                Exit Function

            Case "ActiveTrendVariables"
                Dim newTrendsNeeded As Boolean = False

                ' The row's check flag is set to 1 before the new value is looked at; only an
                ' explicit 0 clears it again, so any value other than 0 or 1 leaves the row
                ' flagged while trends are not marked dirty.
                mirfvTrendVariableCheck.Variables(Wrapper.Index1).Value = 1
                If Wrapper.NewRealValue = 1 Then
                    newTrendsNeeded = True
                ElseIf Wrapper.NewRealValue = 0 Then
                    ' Unchecking a row empties its displayed trend value and clears its flag, then
                    ' all flags are rescanned: with flags [1,0,1], unchecking row 0 leaves
                    ' [0,0,1], so trends are still needed.
                    mirfvTRValues.Variables(Wrapper.Index1).Value = HYSYS.EmptyValue_enum.HEmpty
                    mirfvTrendVariableCheck.Variables(Wrapper.Index1).Value = 0
                    trendvariables = mirfvTrendVariableCheck.Values

                    For i = 0 To trendvariables.Length - 1
                        If (trendvariables(i) = 1) Then newTrendsNeeded = True
                    Next
                End If
                ' UpdateTrends runs only while at least one trend is active; when the last one is
                ' unchecked it is not called.
                mboolTRIsDirty = newTrendsNeeded
                If mboolTRIsDirty Then
                    UpdateTrends()
                End If
                Exit Function


            Case "PlugCheckBoxes"
                ' An index past the end of the checkbox array is refused, which also keeps the
                ' reads below within bounds.
                If Wrapper.Index1 > UBound(mirfvPlugCheckBoxes.Values) Then
                    VariableChanging = False
                    Exit Function
                End If
                ' Checking a box that is already checked is refused, so a box cannot be set to 1
                ' twice.
                If (mirfvPlugCheckBoxes.Values(Wrapper.Index1) = 1) And (Wrapper.NewRealValue = 1) Then
                    VariableChanging = False
                    Exit Function
                End If
                ' A box whose current value is empty cannot be changed.
                If mirfvPlugCheckBoxes.Values(Wrapper.Index1) = HYSYS.EmptyValue_enum.HEmpty Then
                    VariableChanging = False
                End If
                Exit Function

            Case "MaxMsgHistLength"
                ' Message history length is accepted only from 0 to 1,000,000, both ends included.
                If (Wrapper.NewRealValue > 1000000.0) Or (Wrapper.NewRealValue < 0) Then
                    VariableChanging = False
                End If
                Exit Function

            Case "SourceTags"
                ' No Exit Function after this warning, so the name is still validated below even
                ' when the edit has already been refused.
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                End If

                ' The second argument is True when the row's inlet boundary checkbox is 0; any
                ' failure reported by ValidateOlgaObjectName vetoes the edit.
                If Not ValidateOlgaObjectName(Wrapper.NewStringValue, mirfvInletBoundaryCB.Values(Wrapper.Index1) = 0) Then VariableChanging = False

                'Disallow Entry of a SOURCE variable having a DRILLINGFLUID definition
                'equal to the name of a HYSYS material stream.
                If Not Wrapper.NewStringValue = "" Then
                    Dim strTemp As String
                    strTemp = Find_SourceDRILLINGFLUID_Name(Wrapper.NewStringValue)
                    ' A non-empty result from Find_SourceDRILLINGFLUID_Name means the SOURCE has a
                    ' drilling fluid, which rules it out as a HYSYS stream connection.
                    If Not strTemp = "" Then MsgBox("The SOURCE has DRILLINGFLUID defined and cannot be connected to a HYSYS Stream") : VariableChanging = False
                End If

                Exit Function


            Case "InletBoundaryCB"
                ' Only the loaded-file check is made here; nothing about the new checkbox value
                ' itself is checked.
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                End If

                'validate later

                Exit Function

            Case "BoundaryTags"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                End If

                ' Same pattern as SourceTags, except that the flag passed is True when the row's
                ' outlet source checkbox is non-zero.
                If Not ValidateOlgaObjectName(Wrapper.NewStringValue, mirfvOutletSourceCB.Values(Wrapper.Index1) <> 0) Then VariableChanging = False

                'Disallow Entry of a BOUNDARY variable having a DRILLINGFLUID definition
                'equal to the name of a HYSYS material stream.
                If Not Wrapper.NewStringValue = "" Then
                    Dim strTemp As String
                    strTemp = Find_SourceDRILLINGFLUID_Name(Wrapper.NewStringValue)
                    If Not strTemp = "" Then MsgBox("The SOURCE has DRILLINGFLUID defined and cannot be connected to a HYSYS Stream") : VariableChanging = False
                End If

                Exit Function

            Case "OutletSourceCB"
                ' Like InletBoundaryCB, only the loaded-file check is made.
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                End If
                Exit Function

            Case "SourceLABELs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                If Not Wrapper.NewStringValue = "" Then
                    ' Entering the label a row already has is refused, so only real changes go on
                    ' to the drilling fluid lookup.
                    If mitfvSourceLABELs.Values(Wrapper.Index1) = Wrapper.NewStringValue Then VariableChanging = False : Exit Function
                    Dim strTemp As String
                    strTemp = Find_SourceDRILLINGFLUID_Name(Wrapper.NewStringValue)
                    ' Unlike SourceTags, a SOURCE label here must have a drilling fluid
                    ' definition, shown by a non-empty lookup result.
                    If strTemp = "" Then MsgBox("SOURCE Label =" & Wrapper.NewStringValue & ", must contain a DRILLINGFLUID definition!") : VariableChanging = False
                Else
                    If Wrapper.NewStringValue = "" Then
                        ' Clearing a label whose row still holds a drilling fluid label or any of
                        ' the four property values asks for confirmation first; answering No keeps
                        ' the label.
                        If mitfvSourceDRILLINGFLUIDLABELs.Values(Wrapper.Index1) <> "" Or
                            mirfvSourceDrillingFluidDENSITYs.Values(Wrapper.Index1) <> HYSYS.EmptyValue_enum.HEmpty Or
                            mirfvSourceDrillingFluidVISCOSITYs.Values(Wrapper.Index1) <> HYSYS.EmptyValue_enum.HEmpty Or
                            mirfvSourceDrillingFluidTEMPERATUREs.Values(Wrapper.Index1) <> HYSYS.EmptyValue_enum.HEmpty Or
                            mirfvSourceDrillingFluidMASSFLOWs.Values(Wrapper.Index1) <> HYSYS.EmptyValue_enum.HEmpty Then

                            Dim intAnswer = MsgBox("This will remove all property values from this row. Proceed?", MsgBoxStyle.YesNo, "")

                            If intAnswer = vbNo Then
                                VariableChanging = False
                                Exit Function
                            End If
                        End If
                    Else
                        VariableChanging = False
                    End If
                End If
                Exit Function

            Case "SourceDrillingFluidTEMPERATUREs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Empty and the value -32768 are both refused as input for this property.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                ' Re-entering the stored value is refused, so only real changes reach the label
                ' checks.
                If Not (Wrapper.NewRealValue = mirfvSourceDrillingFluidTEMPERATUREs.Values(Wrapper.Index1)) Then
                    Dim labels As Object
                    Dim fluidlabels As Object

                    labels = mitfvSourceLABELs.Values
                    fluidlabels = mitfvSourceDRILLINGFLUIDLABELs.Values

                    ' The row must already name its SOURCE and then its drilling fluid; the first
                    ' missing label is reported and vetoes the edit.
                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE Label unspecified")
                        VariableChanging = False
                        Exit Function
                    End If
                    If fluidlabels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE DrillingFluid Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "SourceDrillingFluidDENSITYs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Density follows the same three checks as temperature: no empty or -32768, no
                ' unchanged value, and both row labels present.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                If Not (Wrapper.NewRealValue = mirfvSourceDrillingFluidDENSITYs.Values(Wrapper.Index1)) Then
                    Dim labels As Object
                    Dim fluidlabels As Object

                    labels = mitfvSourceLABELs.Values
                    fluidlabels = mitfvSourceDRILLINGFLUIDLABELs.Values

                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE Label unspecified")
                        VariableChanging = False
                        Exit Function
                    End If
                    If fluidlabels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE DrillingFluid Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "SourceDrillingFluidVISCOSITYs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Viscosity follows the same three checks as temperature and density.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                If Not (Wrapper.NewRealValue = mirfvSourceDrillingFluidVISCOSITYs.Values(Wrapper.Index1)) Then
                    Dim labels As Object
                    Dim fluidlabels As Object

                    labels = mitfvSourceLABELs.Values
                    fluidlabels = mitfvSourceDRILLINGFLUIDLABELs.Values

                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE Label unspecified")
                        VariableChanging = False
                        Exit Function
                    End If
                    If fluidlabels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE DrillingFluid Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "SourceDrillingFluidMASSFLOWs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Mass flow follows the same three checks as the other drilling fluid properties.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                If Not (Wrapper.NewRealValue = mirfvSourceDrillingFluidMASSFLOWs.Values(Wrapper.Index1)) Then
                    Dim labels As Object
                    Dim fluidlabels As Object

                    labels = mitfvSourceLABELs.Values
                    fluidlabels = mitfvSourceDRILLINGFLUIDLABELs.Values

                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE Label unspecified")
                        VariableChanging = False
                        Exit Function
                    End If
                    If fluidlabels(Wrapper.Index1) = "" Then
                        MsgBox("SOURCE DrillingFluid Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "WellResevoirLABELs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' This check reads NewRealValue even though the column holds text labels; it runs
                ' before the label itself is looked at.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                If Not Wrapper.NewStringValue = "" Then
                    Dim strLabel As String
                    Dim strErrorString As String

                    ' Only a changed label is looked up; entering the current label again is
                    ' refused.
                    If Not (Wrapper.NewStringValue = mitfvWellResevoirLABELs.Values(Wrapper.Index1)) Then
                        strLabel = Wrapper.NewStringValue
                        ' The new label must appear as a LABEL keyword in
                        ' mitfvWellDefinitionStrings, the well definitions read from the OLGA
                        ' input file.
                        If Not (Find_OLGA_Keywords(Me.mitfvWellDefinitionStrings, "LABEL", strLabel, "", "") = True) Then
                            strErrorString = "WELL LABEL= " & strLabel & ", does not exist in the OLGA input file!"
                            MsgBox(strErrorString)
                            VariableChanging = False
                        End If

                        Exit Function
                    Else
                        VariableChanging = False
                        Exit Function
                    End If
                Else
                    ' Clearing a well label while any of its five reservoir values is still set
                    ' asks for confirmation; answering No keeps the label.
                    If (Not (mirfvWellResevoirPRESSUREs.Values(Wrapper.Index1) = HYSYS.EmptyValue_enum.HEmpty)) Or (Not (mirfvWellResevoirTEMPERATUREs.Values(Wrapper.Index1) = HYSYS.EmptyValue_enum.HEmpty)) Or
                        (Not (mirfvWellResevoirGORSTs.Values(Wrapper.Index1) = HYSYS.EmptyValue_enum.HEmpty)) Or (Not (mirfvWellResevoirWATERCUTs.Values(Wrapper.Index1) = HYSYS.EmptyValue_enum.HEmpty)) Or
                        (Not (mirfvWellResevoirPRODIs.Values(Wrapper.Index1) = HYSYS.EmptyValue_enum.HEmpty)) Then
                        Dim intAnswer = MsgBox("This will remove all property values from this row. Proceed?", MsgBoxStyle.YesNo, "")

                        If intAnswer = vbNo Then
                            VariableChanging = False
                            Exit Function
                        End If
                    End If
                End If
                Exit Function

            Case "WellResevoirPRESSUREs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Each well reservoir property is refused when empty or -32768 and when unchanged.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                If Not (Wrapper.NewRealValue = mirfvWellResevoirPRESSUREs.Values(Wrapper.Index1)) Then
                    Dim labels As Object

                    labels = mitfvWellResevoirLABELs.Values

                    ' A well property can only be set on a row that already has a well label.
                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("Well Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If


            Case "WellResevoirTEMPERATUREs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                ' Temperature follows the same rules as pressure.
                If Not (Wrapper.NewRealValue = mirfvWellResevoirTEMPERATUREs.Values(Wrapper.Index1)) Then
                    Dim labels As Object

                    labels = mitfvWellResevoirLABELs.Values

                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("Well Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "WellResevoirGORSTs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                ' GORST follows the same rules as pressure.
                If Not (Wrapper.NewRealValue = mirfvWellResevoirGORSTs.Values(Wrapper.Index1)) Then
                    Dim labels As Object

                    labels = mitfvWellResevoirLABELs.Values

                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("Well Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "WellResevoirWATERCUTs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                ' Water cut follows the same rules as pressure.
                If Not (Wrapper.NewRealValue = mirfvWellResevoirWATERCUTs.Values(Wrapper.Index1)) Then
                    Dim labels As Object

                    labels = mitfvWellResevoirLABELs.Values

                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("Well Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "WellResevoirPRODIs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                    Exit Function
                End If
                ' PRODI follows the same rules as pressure.
                If Not (Wrapper.NewRealValue = mirfvWellResevoirPRODIs.Values(Wrapper.Index1)) Then
                    Dim labels As Object

                    labels = mitfvWellResevoirLABELs.Values

                    If labels(Wrapper.Index1) = "" Then
                        MsgBox("Well Label unspecified")
                        VariableChanging = False
                    End If
                    Exit Function
                Else
                    VariableChanging = False
                    Exit Function
                End If

            Case "HeatTransferTAMBIENTs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Ambient heat transfer temperatures only need a loaded file and a value that is
                ' neither empty nor -32768; unchanged values are accepted here.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                End If
                Exit Function

            Case "HeatTransferINTAMBIENTs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Same check as for TAMBIENT.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                End If
                Exit Function

            Case "HeatTransferOUTTAMBIENTs"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    MsgBox("Please Load OLGA Input (.inp) File First")
                    Exit Function
                End If
                ' Same check as for TAMBIENT.
                If (Wrapper.NewRealValue = HYSYS.EmptyValue_enum.HEmpty) Or (Wrapper.NewRealValue = -32768) Then
                    VariableChanging = False
                End If
                Exit Function

            Case "olgaHost"
                ' Keeps a copy of the host name held by the variable at the time of the edit, and
                ' always accepts.
                lastOlgaHostName = mitvOlgaHost.Value
                Exit Function

            Case "InputFile"
                ' Keeps a copy of the input file path in mstrTemp and always accepts.
                mstrTemp = mitvOlgaInputFile.Value
                Exit Function

            Case "SnapshotFile"
                ' Shares mstrTemp with InputFile, so whichever of the two was edited last is the
                ' one held there.
                mstrTemp = mitvOlgaSnapshotFile.Value
                Exit Function

            Case "bFlowSwitch"
                If mirvIsOLGAInputFileLoaded.Value = 0 Then
                    VariableChanging = False
                    Exit Function
                Else
                    ' The flow switch is refused on rows whose outlet source checkbox is 1.
                    If mirfvOutletSourceCB.Values(Wrapper.Index1) = 1 Then VariableChanging = False
                    Exit Function
                End If

            Case "TrendPositions"

                ' A row of global variables takes no position, so positions are refused for the
                ' trend row currently selected by mirvTRIndex when it has that type.
                If mirfvTRTypeEnums.Values(mirvTRIndex.Value) = OLGAVariables.olgaTypeEnum.otGlobalVariables Then
                    VariableChanging = False
                End If
                Exit Function

            Case "enumProfileVars"
                Dim varEnum As OLGAVariables.olgaVarEnum

                varEnum = CType(System.Math.Round(Wrapper.NewRealValue), OLGAVariables.olgaVarEnum)
                Call OLGAVariables.GetOLGAVariableInfo(varEnum, varInfo)

                ' Only boundary and volume variables are accepted for profiles by default.
                If varInfo.type <> OLGAVariables.olgaTypeEnum.otBoundary And Not varInfo.type = OLGAVariables.olgaTypeEnum.otVolume Then
                    'HYSYS has not yet calculated the POSITIONs, so it is set to nothing (""), and will never
                    'be a valid variable, so disallow to avail of validation.
                    VariableChanging = False
                End If

                ' In compositional mode, compositional boundary and volume variables are accepted
                ' as well, overriding the veto above.
                If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
                    If varInfo.type = OLGAVariables.olgaTypeEnum.otCompBoundary Or varInfo.type = OLGAVariables.olgaTypeEnum.otCompVolume Then
                        VariableChanging = True
                    End If
                End If
                Exit Function

            Case "MsgSelComponent"
                ' Opens the component picker and accepts; the choice comes back later as
                ' MsgCompSelFormClosed.
                mobjContainer.OpenView("ComponentSelectView")
                Return True

            Case "MsgCompSelFormClosed"
                ' An empty selection falls back to component 0, so closing the picker always
                ' stores some component.
                If mirfvSelectedComponent.Value = HYSYS.EmptyValue_enum.HEmpty Then mirfvSelectedComponent.Value = 0
                ' ComponentSelectionFor decides whether the pick goes to the profile row
                ' (mirvPRIndex) or to the trend row (mirvTRIndex).
                If ComponentSelectionFor = SelectionView_enum.ForProfile Then
                    Dim lstProfileComponents As Object
                    lstProfileComponents = mirfvProfileComponents.Values
                    ' The component index and its display name are both stored for the row; the
                    ' name list is read out, one slot replaced, then assigned back as a whole
                    ' through Values.
                    ProfileComponentIndices.Variables(mirvPRIndex.Value) = mirfvSelectedComponent.Value
                    lstProfileComponents(mirvPRIndex.Value) = mitfvComponentNames.Values(mirfvSelectedComponent.Value)
                    mirfvProfileComponents.Values = lstProfileComponents

                    ' The profile plot is redrawn so that it shows the new component.
                    UpdatePlot()
                Else
                    Dim lstTrendComponents As Object
                    lstTrendComponents = mirfvTrendComponents.Values
                    TrendComponentIndices.Variables(mirvTRIndex.Value) = mirfvSelectedComponent.Value
                    lstTrendComponents(mirvTRIndex.Value) = mitfvComponentNames.Values(mirfvSelectedComponent.Value)
                    mirfvTrendComponents.Values = lstTrendComponents

                    ' The trend side is refreshed or marked dirty through UpDateTrendsOrSetDirty
                    ' instead of being redrawn directly.
                    UpDateTrendsOrSetDirty()
                End If
                Return True

            Case "msgBranchFormClose"
                If BranchViewFor = SelectionView_enum.ForProfile Then
                    ' A branch name is only added when the branch view was opened for a profile,
                    ' and an empty selection falls back to branch 0.
                    If mirfvSelectedBranch.Value = HYSYS.EmptyValue_enum.HEmpty Then mirfvSelectedBranch.Value = 0
                    Dim selBranchLabel As String = CType(mitfvBranchNames.Values(mirfvSelectedBranch.Value), String)
                    AddANewText(mitfvPRBranches, selBranchLabel)
                End If
                ' The request mode is reset to display-only each time the view closes, so a later
                ' close does not add a branch again.
                BranchViewFor = SelectionView_enum.ForDisplayOnly
                Return True

            Case "msgPositionsViewClose"
                If PositionViewFor = SelectionView_enum.ForTrend Then
                    If mirfvSelectedPosition.Value = HYSYS.EmptyValue_enum.HEmpty Then mirfvSelectedPosition.Value = 0
                    ' The selected position is truncated with Int before conversion, so a stored
                    ' 2.7 picks name 2 rather than 3.
                    Dim selPositionLabel As String = CType(mitfvTRPositionNames.Values(Convert.ToInt32(Int(mirfvSelectedPosition.Value))), String)
                    Dim lstTRpos As Object
                    lstTRpos = mitfvTRPositions.Values
                    ' The chosen position name goes into the last slot of the trend position list.
                    lstTRpos(UBound(mitfvTRPositions.Values)) = selPositionLabel
                    mitfvTRPositions.Values = lstTRpos
                End If
                ' As with branches, the position view is reset to display-only whatever it was
                ' opened for.
                PositionViewFor = SelectionView_enum.ForDisplayOnly
                Return True

            Case Else
                ' Any other tag breaks a double-action sequence: the stored times are cleared and
                ' mirvControlIndexX is set to 1.
                mdblPrvTime1 = 0
                mdblPrvTime2 = 0
                mirvControlIndexX.Value = 1
                Return True

        End Select

        Exit Function

ERR_Handle:
        Dim strErrString As String
        ' The message is prefixed with the method name; the function then ends with the result as
        ' it stood when the error happened, which is True unless a branch had already set False.
        strErrString = "METHOD -- VariableChanging: " & Err.Description

        Call ReportError(strErrString)
    End Function

End Class
End Namespace
