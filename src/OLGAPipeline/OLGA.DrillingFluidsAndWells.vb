' Keeps the HYSYS-side tables for drilling-fluid sources in step with the parsed input-file
' keywords, sends changed well reservoir inputs to the OLGA server, and applies the input file's
' compositional option. All of it reads mKeywordData, so the keyword data must already be loaded
' before any of these methods runs. UpdateDrillingFluidSourceMatrix records which keywords are
' drilling-fluid sources, rebuilds the source tables when the file no longer matches them, and
' raises an update flag for every source. Change_WELLInputs works the other way: it sends table
' values back to OLGA, but only for wells whose update flag is set. UpdateCompositionalSetting
' selects the fluid mode and, in compositional mode, calls CheckComponents, which compares
' components and checks that the attached streams share one fluid package.
Option Strict Off
Option Explicit On

Imports OLGAPipeline.Simulator_Client

Namespace OLGAPipeline

    Partial Public Class OLGA

#Region " Data Declarations "
        ' Container, HYSYS Input object and flex variables

        'Compositional data
#End Region

#Region " OLGA Schematic Methods "

        ''' <summary>
        ''' Rebuilds the six source tables only when the file and the tables disagree: on the source
        ''' count, a label, a fluid label, or a temperature, density, viscosity or mass flow.
        ''' Afterwards every source is flagged for update and the drilling-fluid type is chosen. Any
        ''' runtime error jumps to ErrorTrap and is reported through ReportError.
        ''' </summary>
        Private Sub UpdateDrillingFluidSourceMatrix()
            On Error GoTo ErrorTrap

            Dim i As Short
            Dim keyi As OLGA.typeOLGAKeyData
            Dim boolBoundsAltered As Boolean
            Dim dblValue() As Double
            Dim strSource As String

            ' Find number of Source keywords
            mNumDrillingFluidSources = 0
            ' InStr matches on a substring, so any keyword whose name contains SOURCE and that has
            ' a DRILLINGFLUID key counts. The index array grows by one slot per match and is never
            ' cleared, so later loops are bounded by mNumDrillingFluidSources, not by the array
            ' length.
            For i = 0 To UBound(mKeywordData)
                If InStr(mKeywordData(i).Keyword, "SOURCE") <> 0 Then
                    If FindKeyIndex(mKeywordData(i), "DRILLINGFLUID") >= 0 Then
                        ReDim Preserve mSourceDrillingFluidKeywordIndeces(mNumDrillingFluidSources)
                        mSourceDrillingFluidKeywordIndeces(mNumDrillingFluidSources) = i
                        mNumDrillingFluidSources = mNumDrillingFluidSources + 1

                    End If
                End If
            Next i

            ' Check bounds are correct
            boolBoundsAltered = False
            ' The count check compares against the label table only. Example: 3 sources found but
            ' 2 labels held gives UBound 1 against 2, so the tables are rebuilt. With zero
            ' sources, count - 1 is -1, which equals the UBound of an empty table, so nothing is
            ' rebuilt.
            If UBound(mitfvSourceLABELs.Values) <> mNumDrillingFluidSources - 1 Then
                boolBoundsAltered = True
            Else
                For i = 0 To mNumDrillingFluidSources - 1
                    ' The first label or fluid-label text that differs ends the scan; one mismatch
                    ' is enough to force a full rebuild.
                    If GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "LABEL").value <> mitfvSourceLABELs.Values(i) Or _
                    GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "DRILLINGFLUID").value <> mitfvSourceDRILLINGFLUIDLABELs.Values(i) Then
                        boolBoundsAltered = True
                        Exit For
                    End If
                    ' The table is read in the key's own HYSYS units, so the file value and the
                    ' table value are compared in the same units.
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "TEMPERATURE")
                    dblValue = mirfvSourceDrillingFluidTEMPERATUREs.GetValues(keyi.HYSYSUnits)
                    ' A blank or non-numeric file value is turned into HEmpty before the
                    ' comparison, so it matches an empty table entry instead of forcing a rebuild.
                    If CDbl(IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)) <> dblValue(i) Then
                        boolBoundsAltered = True
                        Exit For
                    End If
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "DENSITY")
                    dblValue = mirfvSourceDrillingFluidDENSITYs.GetValues(keyi.HYSYSUnits)
                    If CDbl(IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)) <> dblValue(i) Then
                        boolBoundsAltered = True
                        Exit For
                    End If
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "VISCOSITY")
                    dblValue = mirfvSourceDrillingFluidVISCOSITYs.GetValues(keyi.HYSYSUnits)
                    If CDbl(IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)) <> dblValue(i) Then
                        boolBoundsAltered = True
                        Exit For
                    End If
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "MASSFLOW")
                    dblValue = mirfvSourceDrillingFluidMASSFLOWs.GetValues(keyi.HYSYSUnits)
                    If CDbl(IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)) <> dblValue(i) Then
                        boolBoundsAltered = True
                        Exit For
                    End If


                Next i
            End If

            ' A rebuild empties each table from index 0 until its UBound drops below 0. The tables
            ' are then refilled in keyword order, so table index i always matches
            ' mSourceDrillingFluidKeywordIndeces(i).
            If boolBoundsAltered Then

                ' Bounds have changed - reset all Values in Source table
                mobjContainer.Trace("Input File has changed - updating Source Drilling Fluid Matrix", True)

                ' Remove flow vars content
                Do While UBound(mitfvSourceLABELs.Values) >= 0
                    RemoveAText(mitfvSourceLABELs, 0)
                Loop
                Do While UBound(mitfvSourceDRILLINGFLUIDLABELs.Values) >= 0
                    RemoveAText(mitfvSourceDRILLINGFLUIDLABELs, 0)
                Loop

                Do While UBound(mirfvSourceDrillingFluidTEMPERATUREs.Values) >= 0
                    RemoveAValue(mirfvSourceDrillingFluidTEMPERATUREs, 0)
                Loop

                Do While UBound(mirfvSourceDrillingFluidDENSITYs.Values) >= 0
                    RemoveAValue(mirfvSourceDrillingFluidDENSITYs, 0)
                Loop

                Do While UBound(mirfvSourceDrillingFluidVISCOSITYs.Values) >= 0
                    RemoveAValue(mirfvSourceDrillingFluidVISCOSITYs, 0)
                Loop

                Do While UBound(mirfvSourceDrillingFluidMASSFLOWs.Values) >= 0
                    RemoveAValue(mirfvSourceDrillingFluidMASSFLOWs, 0)
                Loop

                ' Now populate VarFlows
                For i = 0 To mNumDrillingFluidSources - 1
                    strSource = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "LABEL").value
                    AddANewText(mitfvSourceLABELs, strSource)
                    strSource = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "DRILLINGFLUID").value
                    AddANewText(mitfvSourceDRILLINGFLUIDLABELs, strSource)
                    'TEMPERATURE
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "TEMPERATURE")
                    AddANewValue(mirfvSourceDrillingFluidTEMPERATUREs, HYSYS.EmptyValue_enum.HEmpty)
                    ' The tables were emptied above, so the value just appended is at index i. It
                    ' is read back in the key's own units, set, and written back in those units. A
                    ' blank or non-numeric file value stays empty.
                    dblValue = mirfvSourceDrillingFluidTEMPERATUREs.GetValues(keyi.HYSYSUnits)
                    dblValue(i) = IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)
                    mirfvSourceDrillingFluidTEMPERATUREs.SetValues(dblValue, keyi.HYSYSUnits)
                    ' Every rebuilt value is given the vsDefaultedValue state, so each value read
                    ' from the file carries that status.
                    mirfvSourceDrillingFluidTEMPERATUREs.SetModifyState(HYSYS.VariableStatus_enum.vsDefaultedValue)
                    'DENSITY
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "DENSITY")
                    AddANewValue(mirfvSourceDrillingFluidDENSITYs, HYSYS.EmptyValue_enum.HEmpty)
                    dblValue = mirfvSourceDrillingFluidDENSITYs.GetValues(keyi.HYSYSUnits)
                    dblValue(i) = IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)
                    mirfvSourceDrillingFluidDENSITYs.SetValues(dblValue, keyi.HYSYSUnits)
                    mirfvSourceDrillingFluidDENSITYs.SetModifyState(HYSYS.VariableStatus_enum.vsDefaultedValue)
                    'VISCOSITY
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "VISCOSITY")
                    AddANewValue(mirfvSourceDrillingFluidVISCOSITYs, HYSYS.EmptyValue_enum.HEmpty)
                    dblValue = mirfvSourceDrillingFluidVISCOSITYs.GetValues(keyi.HYSYSUnits)
                    dblValue(i) = IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)
                    mirfvSourceDrillingFluidVISCOSITYs.SetValues(dblValue, keyi.HYSYSUnits)
                    mirfvSourceDrillingFluidVISCOSITYs.SetModifyState(HYSYS.VariableStatus_enum.vsDefaultedValue)
                    'MASSFLOW
                    keyi = GetKeyBySearch(mKeywordData(mSourceDrillingFluidKeywordIndeces(i)), "MASSFLOW")
                    AddANewValue(mirfvSourceDrillingFluidMASSFLOWs, HYSYS.EmptyValue_enum.HEmpty)
                    dblValue = mirfvSourceDrillingFluidMASSFLOWs.GetValues(keyi.HYSYSUnits)
                    dblValue(i) = IIf(IsNumeric(keyi.value), keyi.value, HYSYS.EmptyValue_enum.HEmpty)
                    mirfvSourceDrillingFluidMASSFLOWs.SetValues(dblValue, keyi.HYSYSUnits)
                    mirfvSourceDrillingFluidMASSFLOWs.SetModifyState(HYSYS.VariableStatus_enum.vsDefaultedValue)
                Next i

            End If

            ' Now load bound update requirements
            If mNumDrillingFluidSources > 0 Then
                ' Every source is flagged, whether or not a rebuild happened. With no sources, a
                ' one-element array is still allocated, so loops over the flags must stop at
                ' mNumDrillingFluidSources.
                ReDim mboolSourceDrillingFluidUpdateReq(mNumDrillingFluidSources - 1)
                For i = 0 To mNumDrillingFluidSources - 1
                    mboolSourceDrillingFluidUpdateReq(i) = True
                Next
            Else
                ReDim mboolSourceDrillingFluidUpdateReq(0)
            End If

            'Determine powerlaw DRILLINGFLUID type
            mDrillingFluidType = DrillingFluidTypeEnum.None
            ' OIL takes precedence over WATER. Any TYPE containing OIL sets OIL, and a TYPE
            ' containing WATER sets WATER only if OIL is not already set. A mix traces a warning,
            ' so WATER followed by OIL ends as OIL. A TYPE containing neither word changes
            ' nothing.
            For i = 0 To UBound(mKeywordData)
                If InStr(mKeywordData(i).Keyword, "DRILLINGFLUID") <> 0 Then
                    keyi = GetKeyBySearch(mKeywordData(i), "TYPE")
                    If InStr(keyi.value, "OIL") > 0 Then
                        If mDrillingFluidType = DrillingFluidTypeEnum.WATER Then
                            mobjContainer.Trace("Mixed DrillingFluid TYPEs, defaulting to OIL", False)
                        End If

                        mDrillingFluidType = DrillingFluidTypeEnum.OIL
                    ElseIf InStr(keyi.value, "WATER") > 0 Then
                        If mDrillingFluidType <> DrillingFluidTypeEnum.OIL Then
                            mDrillingFluidType = DrillingFluidTypeEnum.WATER
                        Else
                            mobjContainer.Trace("Mixed DrillingFluid TYPEs, defaulting to OIL", False)
                        End If
                    End If
                End If
            Next
            ' When no drilling-fluid keyword has a recognised TYPE, the type falls back to OIL.
            If mDrillingFluidType = DrillingFluidTypeEnum.None Then
                mDrillingFluidType = DrillingFluidTypeEnum.OIL
            End If

            Return
' Errors are reported without rethrowing; anything assigned before the failure stays as it was.
ErrorTrap:
            Dim strMessage As String = "METHOD -- UpdateDrillingFluidSourceMatrix: " & Err.Description
            ReportError(strMessage)
            Return
        End Sub

        ''' <summary>
        ''' Handles wells whose mboolWellResevoirUpdateReq flag is set. For each such well it
        ''' gathers whichever of the five reservoir keys exist on the well's keyword into a
        ''' dictionary keyed "label.KEYWORD" and sends that dictionary in one call.
        ''' mWellKeywordIndeces maps well i to its keyword, and table index i is the same well.
        ''' </summary>
        Public Sub Change_WELLInputs()
            On Error GoTo ErrorTrap

            Dim strMessage As String = String.Empty

            Dim Label As String
            Dim dblValue As Double
            Dim WellKeyword As String
            Dim ListOfKeyword As New Dictionary(Of String, Double)
            Dim LabelValues As Object()
            Dim i As Int16
            Dim All_key As typeKeywordData
            Dim Key_Index As Int16

            LabelValues = mitfvWellResevoirLABELs.Values

            For i = 0 To mNumWells - 1
                If mboolWellResevoirUpdateReq(i) Then
                    ListOfKeyword.Clear()

                    ' RESTEMPERATURE
                    Label = LabelValues(i).ToString()
                    ' Surrounding double quotes are stripped, so a label of "W1" yields the key
                    ' W1.RESTEMPERATURE.
                    Label = Label.Trim(""""c)
                    WellKeyword = "RESTEMPERATURE"
                    All_key = mKeywordData(mWellKeywordIndeces(i))
                    ' A negative index means the well's keyword lacks this key, so that quantity
                    ' is left out of the send.
                    Key_Index = FindKeyIndex(All_key, WellKeyword)


                    If Key_Index >= 0 Then


                        ' The table is read in the key's HYSYS units, and the well's entry is
                        ' scaled by BackToOLGAMultiplyby into OLGA's units. Example: an entry of
                        ' 2.5 with a multiplier of 10 sends 25.
                        dblValue = mirfvWellResevoirTEMPERATUREs.GetValues(All_key.KeyInputs(Key_Index).HYSYSUnits)(i) * All_key.KeyInputs(Key_Index).BackToOLGAMultiplyby

                        ' ListOfKeyword is cleared for each well, so each send carries that
                        ' well's entries only.
                        ListOfKeyword.Add(Label & "." & WellKeyword, dblValue)

                    End If

                    ' RESPRESSURE
                    WellKeyword = "RESPRESSURE"

                    Key_Index = FindKeyIndex(All_key, WellKeyword)


                    If Key_Index >= 0 Then


                        dblValue = mirfvWellResevoirPRESSUREs.GetValues(All_key.KeyInputs(Key_Index).HYSYSUnits)(i) * All_key.KeyInputs(Key_Index).BackToOLGAMultiplyby

                        ListOfKeyword.Add(Label & "." & WellKeyword, dblValue)

                    End If


                    ' GORST
                    WellKeyword = "GORST"
                    Key_Index = FindKeyIndex(All_key, WellKeyword)


                    If Key_Index >= 0 Then


                        dblValue = mirfvWellResevoirGORSTs.GetValues(All_key.KeyInputs(Key_Index).HYSYSUnits)(i) * All_key.KeyInputs(Key_Index).BackToOLGAMultiplyby

                        ListOfKeyword.Add(Label & "." & WellKeyword, dblValue)

                    End If


                    ' WATERCUT
                    WellKeyword = "WATERCUT"
                    Key_Index = FindKeyIndex(All_key, WellKeyword)


                    If Key_Index >= 0 Then

                        dblValue = mirfvWellResevoirWATERCUTs.GetValues(All_key.KeyInputs(Key_Index).HYSYSUnits)(i) * All_key.KeyInputs(Key_Index).BackToOLGAMultiplyby

                        ListOfKeyword.Add(Label & "." & WellKeyword, dblValue)

                    End If


                    ' PRODI
                    WellKeyword = "PRODI"
                    Key_Index = FindKeyIndex(All_key, WellKeyword)


                    If Key_Index >= 0 Then


                        dblValue = mirfvWellResevoirPRODIs.GetValues(All_key.KeyInputs(Key_Index).HYSYSUnits)(i) * All_key.KeyInputs(Key_Index).BackToOLGAMultiplyby

                        ListOfKeyword.Add(Label & "." & WellKeyword, dblValue)

                    End If


                    ' The flag is cleared before the send, whatever its outcome. A failed send is
                    ' therefore only traced and is not retried until something sets the flag
                    ' again.
                    mboolWellResevoirUpdateReq(i) = False

                    If Not mobjOlgaClient.SendDataToServer(ListOfKeyword) Then
                        strMessage = "FAILED to set OLGA WELL LABEL= " & LabelValues(i)
                        mobjContainer.Trace(strMessage, False)
                    Else
                        strMessage = "Set OLGA WELL LABEL= " & LabelValues(i)
                    End If
                End If
            Next


            Return

ErrorTrap:
            strMessage = "METHOD -- Change_WELLInputs: " & Err.Description
            ReportError(strMessage)
            Return
        End Sub

        ''' <summary>
        ''' Resets the mode to OFF, then reads COMPOSITIONAL from the first keyword whose name
        ''' contains OPTIONS. ON, BLACKOIL and MEG each set the mode and its text. Any other value,
        ''' including a missing key, leaves OFF. Exit For stops the loop at that first OPTIONS
        ''' keyword in every case.
        ''' </summary>
        Private Sub UpdateCompositionalSetting()
            On Error GoTo ErrorTrap
            Dim i As Integer
            Dim sVals() As String
            Dim KeyValue As String
            Dim Report As Boolean 'Control for whether components are reported as changing
            mirvCompositionalType = OLGACompositional_enum.OFF  'Default to OFF
            mitfvCompositionalTxt.Value = "OFF"

            For i = 0 To UBound(mKeywordData)

                If InStr(mKeywordData(i).Keyword, "OPTIONS") <> 0 Then

                    ' Check for compositional keyword
                    KeyValue = GetKeyBySearch(mKeywordData(i), "COMPOSITIONAL").value

                    Select Case KeyValue

                        Case "ON"

                            mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL

                            mitfvCompositionalTxt.Value = "ON"

                            'Add empty string to Component name
                            sVals = mitfvComponentNames.Values
                            ' Bounds and count are both derived from the current names. Example: 3
                            ' names give a UBound of 2, so the bounds are set to 3 and the
                            ' component count to 3.
                            mitfvComponentNames.SetBounds(UBound(sVals) + 1)
                            mitfvComponentNames.Values = sVals
                            mirfvComponentCount.Value = UBound(sVals) + 1

                            Report = True
                            ' Components are checked before positions, and both calls report their
                            ' problems. Report is passed ByRef, which is why it is set again
                            ' before the second call.
                            CheckComponents(Report)
                            Report = True
                            CheckPositions(Report)

                            Exit For

                        Case "BLACKOIL"

                            mirvCompositionalType = OLGACompositional_enum.BLACKOIL

                            mitfvCompositionalTxt.Value = "BLACKOIL"
                            ' BLACKOIL records the mode and text but reports an error and runs no
                            ' component check.
                            Dim errStr As String = "Blackoil not currently supported."
                            ReportError(errStr)


                        Case "MEG"

                            mirvCompositionalType = OLGACompositional_enum.MEG

                            mitfvCompositionalTxt.Value = "MEG"

                    End Select

                    Exit For

                End If

            Next

            Exit Sub

ErrorTrap:
            Dim strMessage As String = "METHOD -- UpdateCompositionalSetting: " & Err.Description
            ReportError(strMessage)
        End Sub

        ''' <summary>
        ''' Refreshes the HYSYS component list and returns the comparison status from
        ''' CompareComponents, reporting it when Report is True. It then checks that every attached
        ''' stream uses one fluid package. A runtime error returns OtherError.
        ''' </summary>
        Private Function CheckComponents(ByRef Report As Boolean) As ComponentStatus_enum
            On Error GoTo ErrorTrap

            GetHYSYSComponents()
            CheckComponents = CompareComponents(mObjHYSYSComponents)
            If Report Then
                Select Case CheckComponents
                    Case ComponentStatus_enum.NumberMismatch    ' Just handle errors for now
                        Dim strMessage As String
                        If Report Then
                            strMessage = "The number of components defined by OLGA and HYSYS flowsheet are different "
                            ReportError(strMessage)
                        End If

                    Case ComponentStatus_enum.NameMismatch
                        If Report Then
                            mobjContainer.Trace("WARNING:  Mismatch between OLGA and HYSYS flowsheet Component names. Go to SetUp|Components tab in " & mobjContainer.name & " properties to view.  It is recommended that PVTSim components are imported using the HYSYS PVT Environment (via the Basis Manager).", False)
                        End If

                    Case ComponentStatus_enum.OtherError
                        If Report Then
                            Dim strMessage As String = "Unknown Error in checking components."
                            ReportError(strMessage)
                        End If
                End Select
            End If

            ' This relies on the enum's numeric order: NameMismatch and any status ordered below
            ' it go on to the fluid-package check, so a name mismatch alone does not skip it. The
            ' check runs only when at least one inlet or outlet is attached.
            If CheckComponents <= ComponentStatus_enum.NameMismatch Then
                If UBound(miofvHYSYSOutlets.Objects) >= 0 Or UBound(miofvHYSYSInlets.Objects) >= 0 Then
                    'Check that attached streams have the same fluid package.
                    Dim sFluidPack As String = "" 'String containing fluid package name
                    Dim s As Object
                    Dim i As Object
                    Dim ObjStreams() As Object  'HYSYS Streams 
                    Dim objstream As HYSYS.ProcessStream

                    ' The same loop body is used for inlets when s is 0 and for outlets when s is
                    ' 1. Entries that are Nothing are skipped.
                    For s = 0 To 1
                        If s = 0 Then
                            ObjStreams = miofvHYSYSInlets.Objects
                        Else
                            ObjStreams = miofvHYSYSOutlets.Objects
                        End If

                        For i = 0 To UBound(ObjStreams)
                            If ObjStreams(i) Is Nothing Then Continue For
                            objstream = ObjStreams(i)
                            ' The first attached stream, inlets before outlets, supplies the
                            ' reference fluid package.
                            If sFluidPack = "" Then sFluidPack = objstream.FluidPackage.UniqueID
                            If Not (objstream Is Nothing) Then
                                'Check whether fluid package is the same
                                If Not objstream.FluidPackage.UniqueID = sFluidPack Then
                                    If Report Then
                                        Dim strMessage As String = mobjContainer.name & ": Attached streams have different fluid packages.  This is not supported by compositional OLGA link. "
                                        ReportError(strMessage)
                                    End If
                                    ' The first stream whose package differs ends the check and
                                    ' returns MultiFluidPackage, replacing the comparison status.
                                    CheckComponents = ComponentStatus_enum.MultiFluidPackage
                                    Exit Function
                                End If
                            End If
                        Next i
                    Next
                End If
            End If


            Exit Function

' Errors are reported and the function returns OtherError, which tells the caller the components
' could not be checked.
ErrorTrap:
            Dim strMessage2 As String = "METHOD -- CheckComponents: " & Err.Description
            ReportError(strMessage2)
            CheckComponents = ComponentStatus_enum.OtherError
        End Function

#End Region

    End Class

End Namespace
