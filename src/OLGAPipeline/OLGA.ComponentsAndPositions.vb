' Keeps the OLGA model's component list, stream positions and well reservoir tables consistent
' with the HYSYS side. GetHYSYSComponents picks a fluid package from the attached streams or the
' container flowsheet and copies its component count and names into HYSYS-side variables.
' CompareComponents checks the OLGA component list against a HYSYS component collection position
' by position. GetNumberOfFeeds looks up a tag in the boundary or source name lists,
' CheckPositions requires a matching _POS position for every attached stream, and UpdateWellMatrix
' rebuilds the well tables from parsed WELL keywords when they differ. Each routine traps errors
' with On Error and passes the message to ReportError.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports HYSYS

Namespace OLGAPipeline

Partial Public Class OLGA

#Region "Member Variables"

#End Region

    ''' <summary>
    ''' Checks run in order: no OLGA components gives OLGANotDefined, a count difference gives
    ''' NumberMismatch, and the first position whose names disagree gives NameMismatch. Matching is
    ''' by index, so the same components listed in a different order still fail.
    ''' </summary>
    Private Function CompareComponents(ByRef HYSYSComponents As HYSYS.Components) As ComponentStatus_enum
        Const cObjectName As String = "CompareComponents"
        On Error GoTo ErrorHandler
        ' Starts as OtherError so that an exit through the error handler keeps a failure status;
        ' the normal paths overwrite it.
        CompareComponents = ComponentStatus_enum.OtherError
        Dim intHYSYSIndex As Int16

        If mirfvComponentCount.Value < 1 Then
            CompareComponents = ComponentStatus_enum.OLGANotDefined
            Exit Function
        End If

        ' check to see if the same number of Components have been added
        If mirfvComponentCount.Value <> HYSYSComponents.Count Then
            CompareComponents = ComponentStatus_enum.NumberMismatch
            Exit Function
        Else
            ' the number is ok so check that the names are in the same order
            Dim strOLGAComp As String
            Dim objHYSYSComp As Object
            For intHYSYSIndex = 0 To mirfvComponentCount.Value - 1
                strOLGAComp = Trim(mitfvComponentNames.Values(intHYSYSIndex))
                objHYSYSComp = HYSYSComponents(intHYSYSIndex)

                ' A position matches when the trimmed OLGA name equals the HYSYS name or formula,
                ' or equals it once a trailing "*" is added, or fits the fixed alias table.
                ' StrComp and = compare case-sensitively here, since no Option Compare is set.
                ' Example: OLGA "IC4" against HYSYS "i-Butane" passes through the alias table,
                ' while "C7" against "n-Heptane" fails with NameMismatch.
                If Not (StrComp(strOLGAComp, Trim(objHYSYSComp.Name)) = 0 Or _
                     StrComp(strOLGAComp, Trim(objHYSYSComp.Formula)) = 0 Or _
                     StrComp(strOLGAComp & "*", Trim(objHYSYSComp.Name)) = 0 Or _
                     StrComp(strOLGAComp & "*", Trim(objHYSYSComp.Formula)) = 0 Or _
                     (strOLGAComp = "C1" And objHYSYSComp.Name = "Methane") Or _
                     (strOLGAComp = "C2" And objHYSYSComp.Name = "Ethane") Or _
                     (strOLGAComp = "C3" And objHYSYSComp.Name = "Propane") Or _
                     (strOLGAComp = "IC4" And objHYSYSComp.Name = "i-Butane") Or _
                     (strOLGAComp = "NC4" And objHYSYSComp.Name = "n-Butane") Or _
                     (strOLGAComp = "IC5" And objHYSYSComp.Name = "i-Pentane") Or _
                     (strOLGAComp = "NC5" And objHYSYSComp.Name = "n-Pentane") Or _
                     (strOLGAComp = "C6" And objHYSYSComp.Name = "n-Hexane")) Then
                    ' component error
                    CompareComponents = ComponentStatus_enum.NameMismatch
                    Exit Function
                End If
            Next
        End If
        CompareComponents = ComponentStatus_enum.OK
        Exit Function

ErrorHandler:
        Dim strError As String = "METHOD -- " & cObjectName & ": " & Err.Description
        ReportError(strError)
        CompareComponents = ComponentStatus_enum.OtherError
    End Function

    ''' <summary>
    ''' Outlets take precedence over inlets, and only the first attached object of the chosen list
    ''' is used. When neither list has entries (UBound below zero), the container flowsheet's fluid
    ''' package supplies the components.
    ''' </summary>
    Private Sub GetHYSYSComponents()
        Const cObjectName As String = "GetHYSYSComponents"

        On Error GoTo ErrorHandler
        If (UBound(miofvHYSYSOutlets.Objects) < 0) And (UBound(miofvHYSYSInlets.Objects) < 0) Then
            mObjHYSYSComponents = mobjContainer.Flowsheet.FluidPackage.Components
        ElseIf UBound(miofvHYSYSOutlets.Objects) < 0 Then
            mObjHYSYSComponents = miofvHYSYSInlets.Objects(0).FluidPackage.Components
        Else
            mObjHYSYSComponents = miofvHYSYSOutlets.Objects(0).FluidPackage.Components
        End If
        Dim intNumberOfComponents As Int16 = mObjHYSYSComponents.Count
        mirfvHYSYSComponentCount.Value = mObjHYSYSComponents.Count
        ' The text variable is sized to the component count before the names array is assigned to
        ' it.
        mitfvHYSYSComponentNames.SetBounds(intNumberOfComponents, Missing.Value, Missing.Value)
        mitfvHYSYSComponentNames.Values = mObjHYSYSComponents.Names
        Exit Sub

ErrorHandler:
        Dim strError As String = "METHOD -- " & cObjectName & ": " & Err.Description
        ReportError(strError)
    End Sub

    ' This variable will be Made up of a group of strings
    ' Each group will be made up of all Boundary sources
    ' attach to that one gas boundary
    ' e.g.,
    '     "BNO:MIX3.FEED1.OUTLET","BNO:MIX3.FEED2.OUTLET"	;THESE ARE THE TWO FEEDS INTO SEPARATOR
    '     "BNO: GASFEED"
    '     "BNO:COMP2.OUTLET"
    '     "BNO:SEP_1000A.VAPOR_OUT"
    Private OLGASourceNameLists As Object()
    ''' <summary>
    ''' Each element is a string array whose element 0 is the boundary or source tag and whose later
    ''' elements are its feed names, as GetNumberOfFeeds reads it.
    ''' </summary>
    Private OLGABoundaryNameLists As Object()

    ''' <summary>
    ''' Takes the boundary list or the source list depending on the enum, copies it into a local
    ''' array and scans for the first entry whose element 0 equals the tag. The result is that
    ''' entry's UBound, which counts the names after the tag: for example {"BNO", "A", "B"} gives 2.
    ''' The function returns -1 when no entry matches or when an error is raised, for instance when
    ''' the chosen list is Nothing.
    ''' </summary>
    Private Function GetNumberOfFeeds(ByRef BoundarySourceTag As String, ByRef OLGABoundarySource As OLGABoundarySource_enum) As Int16
        Const cObjectName As String = "GetNumberOfFeeds"
        On Error GoTo ErrorHandler
        GetNumberOfFeeds = -1
        Dim strPointer() As Object
        ' An upper bound of -1 makes an empty array, which ReDim Preserve then grows to the size
        ' of the chosen list.
        ReDim strPointer(-1)
        If OLGABoundarySource = OLGABoundarySource_enum.OLGABoundarySource Then
            ReDim Preserve strPointer(UBound(OLGABoundaryNameLists))
            Array.Copy(OLGABoundaryNameLists, strPointer, strPointer.Length)
        Else
            ReDim Preserve strPointer(UBound(OLGASourceNameLists))
            Array.Copy(OLGASourceNameLists, strPointer, strPointer.Length)
        End If
        Dim strBoundaryNames() As String
        Dim intLoop As Int16
        For intLoop = 0 To UBound(strPointer)
            strBoundaryNames = strPointer(intLoop)
            If strBoundaryNames(0) = BoundarySourceTag Then
                GetNumberOfFeeds = UBound(strBoundaryNames)
                Exit Function
            End If
        Next
        Exit Function
ErrorHandler:
        Dim strError As String = "METHOD -- " & cObjectName & ": " & Err.Description
        ReportError(strError)
    End Function

    ''' <summary>
    ''' Returns True only when every attached inlet and outlet has a position named after its OLGA
    ''' tag plus "_POS". When Report is False, a missing position makes the function return False
    ''' silently. When Report is True, it also passes a message to ReportError.
    ''' </summary>
    Private Function CheckPositions(ByRef Report As Boolean) As Boolean
        Const cObjectName As String = "CheckPositions"

        CheckPositions = False
        On Error GoTo ErrorHandler
        Dim strPositionList() As String = mitfvTRPositionNames.Values
        ' The position list is written back with bounds matching its own length; an empty list is
        ' left untouched.
        If UBound(strPositionList) > -1 Then
            mitfvTRPositionNames.SetBounds(UBound(strPositionList) + 1, Missing.Value, Missing.Value)
            mitfvTRPositionNames.Values = strPositionList
        End If
        Dim lst() As Object
        Dim lstLabels() As String
        Dim cbValues() As Double
        Dim intIOCounter As Int16
        ' Pass 0 checks the inlet streams against the inlet tags, and pass 1 checks the outlets
        ' against the outlet tags; the stream and tag arrays are paired by index.
        For intIOCounter = 0 To 1
            If intIOCounter = 0 Then
                lst = miofvHYSYSInlets.Objects
                lstLabels = mitfvOLGAInletTags.Values
                cbValues = mirfvInletBoundaryCB.Values
            Else
                lst = miofvHYSYSOutlets.Objects
                lstLabels = mitfvOLGAOutletTags.Values
                cbValues = mirfvOutletSourceCB.Values
            End If
            Dim intLoop As Object
            For intLoop = 0 To UBound(lst)
                If Not lst(intLoop) Is Nothing Then
                    ' Example: an inlet tagged "INLET1" needs a position named exactly
                    ' "INLET1_POS".
                    Dim strTPT As String = lstLabels(intLoop) & "_POS"
                    Dim boolFound As Boolean
                    Dim intPosCheck As Object
                    For intPosCheck = 0 To UBound(mitfvTRPositionNames.Values)
                        ' Set at the start of each comparison and cleared on a non-match, so after
                        ' the loop it stays True only when the loop exited on a matching name.
                        boolFound = True
                        If strTPT = mitfvTRPositionNames.Values(intPosCheck) Then
                            Exit For
                        Else
                            boolFound = False
                        End If
                    Next
                    If Not boolFound Then
                        If Not Report Then Exit Function
                        Dim strMessage As String = "OLGA source/boundary " & lstLabels(intLoop) & " does not have a corresponding " _
                            & lstLabels(intLoop) & "_POS POSITION defined as required for compositional tracking."
                        ReportError(strMessage)
                        Exit Function
                    End If
                End If
            Next
        Next
        CheckPositions = True
        Exit Function

ErrorHandler:
        Dim strError As String = "METHOD -- " & cObjectName & ": " & Err.Description
        ReportError(strError)
    End Function

    ''' <summary>
    ''' Collects every keyword entry whose Keyword contains "WELL". It compares the count, then each
    ''' well's LABEL, RESTEMPERATURE, RESPRESSURE, GORST, WATERCUT and PRODI, against the stored
    ''' tables. On any difference it empties all six tables and rebuilds them from the keywords. It
    ''' always ends by flagging every well for a reservoir update.
    ''' </summary>
    Private Sub UpdateWellMatrix()
        Const cObjectName As String = "UpdateWellMatrix"

        On Error GoTo ErrorHandler
        mNumWells = 0
        Dim intWellKeyCount As Int16
        Dim boolModified As Boolean
        Dim Key As typeOLGAKeyData
        Dim dblValues() As Double

        For intWellKeyCount = 0 To UBound(mKeywordData)
            ' InStr returns the match position, and any nonzero value counts as True, so "WELL"
            ' may appear anywhere in the keyword.
            If InStr(mKeywordData(intWellKeyCount).Keyword, "WELL") Then
                ReDim Preserve mWellKeywordIndeces(mNumWells)
                mWellKeywordIndeces(mNumWells) = intWellKeyCount
                mNumWells = mNumWells + 1
            End If
        Next
        boolModified = False
        ' The label table must have UBound mNumWells - 1: three wells need UBound 2, and zero
        ' wells match an empty table with UBound -1.
        If UBound(mitfvWellResevoirLABELs.Values) <> mNumWells - 1 Then
            boolModified = True
        Else
            For intWellKeyCount = 0 To mNumWells - 1
                If GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "LABEL").value <> mitfvWellResevoirLABELs.Values(intWellKeyCount) Then
                    boolModified = True
                    Exit For
                Else
                    'Title must be the same, now check values
                    Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "RESTEMPERATURE")
                    ' Stored values are read in the keyword's HYSYS units so both sides of the
                    ' comparison use the same units.
                    dblValues = mirfvWellResevoirTEMPERATUREs.GetValues(Key.HYSYSUnits)
                    ' A non-numeric keyword value is compared as the HEmpty sentinel, so a blank
                    ' keyword matches a stored empty value.
                    If (CDbl(IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)) <> dblValues(intWellKeyCount)) Then
                        boolModified = True
                        Exit For
                    End If
                    Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "RESPRESSURE")
                    dblValues = mirfvWellResevoirPRESSUREs.GetValues(Key.HYSYSUnits)
                    If (CDbl(IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)) <> dblValues(intWellKeyCount)) Then
                        boolModified = True
                        Exit For
                    End If
                    Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "GORST")
                    dblValues = mirfvWellResevoirGORSTs.GetValues(Key.HYSYSUnits)
                    If (CDbl(IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)) <> dblValues(intWellKeyCount)) Then
                        boolModified = True
                        Exit For
                    End If
                    Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "WATERCUT")
                    dblValues = mirfvWellResevoirWATERCUTs.GetValues(Key.HYSYSUnits)
                    If (CDbl(IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)) <> dblValues(intWellKeyCount)) Then
                        boolModified = True
                        Exit For
                    End If
                    Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "PRODI")
                    dblValues = mirfvWellResevoirPRODIs.GetValues(Key.HYSYSUnits)
                    If (CDbl(IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)) <> dblValues(intWellKeyCount)) Then
                        boolModified = True
                        Exit For
                    End If
                End If
            Next
        End If
        If boolModified Then
            mobjContainer.Trace("Input File has changed - updating Well Input Matrix", True)
            ' Index 0 is removed repeatedly until the table is empty.
            While UBound(mitfvWellResevoirLABELs.Values) >= 0
                RemoveAText(mitfvWellResevoirLABELs, 0)
            End While
            While UBound(mirfvWellResevoirPRESSUREs.Values) >= 0
                RemoveAValue(mirfvWellResevoirPRESSUREs, 0)
            End While
            While UBound(mirfvWellResevoirTEMPERATUREs.Values) >= 0
                RemoveAValue(mirfvWellResevoirTEMPERATUREs, 0)
            End While
            While UBound(mirfvWellResevoirGORSTs.Values) >= 0
                RemoveAValue(mirfvWellResevoirGORSTs, 0)
            End While
            While UBound(mirfvWellResevoirWATERCUTs.Values) >= 0
                RemoveAValue(mirfvWellResevoirWATERCUTs, 0)
            End While
            While UBound(mirfvWellResevoirPRODIs.Values) >= 0
                RemoveAValue(mirfvWellResevoirPRODIs, 0)
            End While
            ' Wells are appended in keyword order to the emptied tables, so each well's slot index
            ' equals its loop index.
            For intWellKeyCount = 0 To mNumWells - 1
                AddANewText(mitfvWellResevoirLABELs, GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "LABEL").value)
                Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "RESTEMPERATURE")
                ' An empty placeholder is appended first to create slot intWellKeyCount. The whole
                ' array is then read in the keyword's units, that slot is overwritten, and the
                ' array is written back.
                AddANewValue(mirfvWellResevoirTEMPERATUREs, EmptyValue_enum.HEmpty)
                dblValues = mirfvWellResevoirTEMPERATUREs.GetValues(Key.HYSYSUnits)
                dblValues(intWellKeyCount) = IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)
                mirfvWellResevoirTEMPERATUREs.SetValues(dblValues, Key.HYSYSUnits)
                ' The rebuilt values are marked as defaulted rather than user-entered.
                mirfvWellResevoirTEMPERATUREs.SetModifyState(VariableStatus_enum.vsDefaultedValue)
                Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "RESPRESSURE")
                AddANewValue(mirfvWellResevoirPRESSUREs, EmptyValue_enum.HEmpty)
                dblValues = mirfvWellResevoirPRESSUREs.GetValues(Key.HYSYSUnits)
                dblValues(intWellKeyCount) = IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)
                mirfvWellResevoirPRESSUREs.SetValues(dblValues, Key.HYSYSUnits)
                mirfvWellResevoirPRESSUREs.SetModifyState(VariableStatus_enum.vsDefaultedValue)
                Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "GORST")
                AddANewValue(mirfvWellResevoirGORSTs, EmptyValue_enum.HEmpty)
                dblValues = mirfvWellResevoirGORSTs.GetValues(Key.HYSYSUnits)
                dblValues(intWellKeyCount) = IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)
                mirfvWellResevoirGORSTs.SetValues(dblValues, Key.HYSYSUnits)
                mirfvWellResevoirGORSTs.SetModifyState(VariableStatus_enum.vsDefaultedValue)
                Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "WATERCUT")
                AddANewValue(mirfvWellResevoirWATERCUTs, EmptyValue_enum.HEmpty)
                dblValues = mirfvWellResevoirWATERCUTs.GetValues(Key.HYSYSUnits)
                dblValues(intWellKeyCount) = IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)
                mirfvWellResevoirWATERCUTs.SetValues(dblValues, Key.HYSYSUnits)
                mirfvWellResevoirWATERCUTs.SetModifyState(VariableStatus_enum.vsDefaultedValue)
                Key = GetKeyBySearch(mKeywordData(mWellKeywordIndeces(intWellKeyCount)), "PRODI")
                AddANewValue(mirfvWellResevoirPRODIs, EmptyValue_enum.HEmpty)
                dblValues = mirfvWellResevoirPRODIs.GetValues(Key.HYSYSUnits)
                dblValues(intWellKeyCount) = IIf(IsNumeric(Key.value), Key.value, EmptyValue_enum.HEmpty)
                mirfvWellResevoirPRODIs.SetValues(dblValues, Key.HYSYSUnits)
                mirfvWellResevoirPRODIs.SetModifyState(VariableStatus_enum.vsDefaultedValue)
            Next
        End If
        ' One True flag is created per well. With no wells, ReDim (0) still makes a single-element
        ' array, holding False.
        If mNumWells > 0 Then
            ReDim mboolWellResevoirUpdateReq(mNumWells - 1)
            For intWellKeyCount = 0 To mNumWells - 1
                mboolWellResevoirUpdateReq(intWellKeyCount) = True
            Next
        Else
            ReDim mboolWellResevoirUpdateReq(0)
        End If

        Exit Sub

' An error here can leave the well tables partly cleared or partly rebuilt, because completed
' steps are not undone.
ErrorHandler:
        Dim strError As String = "METHOD -- " & cObjectName & ": " & Err.Description
        ReportError(strError)
    End Sub

End Class
End Namespace
