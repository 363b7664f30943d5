' Builds the HYSYS data table that lists each simulation value read for the OLGA compositional
' inputs, one row per value, and records how those rows group into named OLGA input blocks. A
' single function walks the inlet streams and then the outlet streams. It sorts each connected
' stream into a boundary, a source or a skipped drilling-fluid source, adds that stream's rows in
' a fixed order, and then adds enabled controllers after all streams. It also fills several arrays
' that must stay in step with the table rows: per-row units, block names and sizes, each stream's
' first row, and each controller's row. Variable definitions are changed only between EndTransfer
' and StartTransfer, and the trend table is built before any of this.
Option Strict Off
Option Explicit On

Imports HYSYS


Namespace OLGAPipeline
Partial Public Class OLGA
    ''' <summary>
    ''' The result is set to True once past the mode check, and nothing later sets it back,
    ''' including the early exit when no table is obtained. The handler reports each error and
    ''' resumes at the next statement, so a failing step leaves partial results instead of ending
    ''' the build.
    ''' </summary>
    Private Function BuildCompositionalInputTable() As Boolean
        Dim lintIndex As Short
        Dim lvarFeedIndex As Object
        Dim lstrDataTableName As String
        Dim larrNames() As String
        Dim larrSizes() As Object
        Dim lintLoopIndex As Short
        Dim lintTempCounter As Short
        Dim lintInletOutletCounter As Short
        Dim lintTempDrillingFluid As Short
        Dim lintTempBoundaryCount As Short
        Dim lbdnStreamDefinition As HYSYS.ProcessStream
        Dim lptrHYSYSInletOutlet() As Object
        Dim lintInputCounter As Integer
        ' Per-row units array, indexed by table row; it starts with one empty slot and is grown as
        ' each stream's block sizes are known.
        Dim lstrInputNames() As String = {""}
        On Error GoTo ErrorHandler
        'Build Trend Table first
        Call BuildTrendTable()
        Dim lvarObj As Object
        Dim llstrControllerName As String
        Dim lstrStreamTagName As String
        Dim lstrVariableUnits As String
        Dim lintHeadIndex As Short
        Dim larrFlows() As Double
        Dim larrOLGATags() As String
        Dim iIndex As Short
        Dim lvarInStr As String
        Dim lvarInStr1 As String
        Dim lintFeedCounter As Integer
        Dim lintDummyFeedFracs As Integer
        Dim lintDummyFeedFlows As Short
        Dim ltempFluidMolFrac As HYSYS.InternalRealFlexVariable
        Dim lstrMsg As String
        Dim lenumbs As OLGABoundarySource_enum

        ' A non-compositional mode is only reported here; this method carries on and builds the
        ' table anyway.
        If mirvCompositionalType <> OLGACompositional_enum.COMPOSITIONAL Then
            lstrMsg = "BuildCompositionalInputTable only valid for compositional"
            ReportError(lstrMsg)
        End If

        BuildCompositionalInputTable = True

        ' The table name comes from the container name, so each rebuild for the same container
        ' finds and reuses the same table.
        lstrDataTableName = mobjContainer.name & " OLGA Input"

        ' The dummy holders back the rows for second and later feeds; resetting them and their
        ' counters makes each rebuild append from index zero.
        mirfvDummyFeedFracs.SetBounds(0)
        mirfvDummyFeedFlows.SetBounds(0)
        lintDummyFeedFlows = 0
        lintDummyFeedFracs = 0

        ' Clearing pdt first stops a table left from an earlier call from surviving a failed
        ' lookup; a lookup of a missing name raises, which Resume Next swallows so the Add below
        ' can create it.
        On Error Resume Next
        mtypInputTable.pdt = Nothing
        mtypInputTable.pdt = mobjContainer.SimulationCase.DataTables(lstrDataTableName)

        On Error GoTo ErrorHandler
        If mtypInputTable.pdt Is Nothing Then
            mtypInputTable.pdt = mobjContainer.SimulationCase.DataTables.Add(lstrDataTableName)
        End If

        ' If neither the lookup nor Add produced a table, the function leaves with nothing built.
        If mtypInputTable.pdt Is Nothing Then
            Exit Function
        End If

        ' Transfer stays stopped while the definitions are rebuilt and is restarted only after
        ' every row has been added.
        mtypInputTable.pdt.EndTransfer()

        With mtypInputTable.pdt.VarDefinitions

            ' Every earlier row is removed, so row numbering (lintHeadIndex) restarts at 0.
            .RemoveAll()

            ' Slot count for block names and sizes: one per source, two per boundary (composition
            ' and derivative blocks), one per controller. For example, 3 sources, 2 boundaries and
            ' 1 controller give 3 + 2 + 2 + 1 = 8. Drilling-fluid sources are counted but never
            ' fill a slot, so the arrays are trimmed to lintTempCounter at the end.
            lintIndex = lintIndex + mintSourceCount

            lintIndex = lintIndex + mintBoundaryCount
            lintIndex = lintIndex + mintBoundaryCount

            If (mirvControlOn.Value = ControlState_enum.On) Then
                ' One controller per entry of the configured controller list.
                mintControlCount = UBound(mitfvControllers.Values) + 1
                lintIndex = lintIndex + mintControlCount
            Else
                mintControlCount = 0
            End If

            mitfvInputNames.SetBounds(lintIndex)
            mirfvInputSizes.SetBounds(lintIndex)

            ' One first-row pointer per stream, boundaries and sources together, drilling-fluid
            ' sources included.
            ReDim CompInputTableEntryPointers(mintSourceCount + mintBoundaryCount - 1)

            ' The unit array's length starts with room for the controller rows, which are added
            ' only after all streams.
            lintInputCounter = mintControlCount

            ' Set pointers to input names and sizes.
            larrNames = mitfvInputNames.Values
            larrSizes = mirfvInputSizes.Values

            ' lintHeadIndex is the next table row; lintTempCounter is the next block name and size
            ' slot.
            lintHeadIndex = 0

            lintTempCounter = 0
            ' lintTempBoundaryCount indexes the per-boundary variable arrays;
            ' lintTempDrillingFluid indexes the per-source arrays and the source definition
            ' strings.
            lintTempBoundaryCount = 0
            lintTempDrillingFluid = 0

            ' The boundary name list is reset here and refilled by AddANewText in the order the
            ' boundaries are met below.
            mitfvBoundaryNames.SetBounds(-1)

            ' Pass 0 handles inlets and pass 1 outlets, so inlet streams take the lower rows,
            ' slots and indexes.
            For lintInletOutletCounter = 0 To 1

                If lintInletOutletCounter = 0 Then
                    lptrHYSYSInletOutlet = miofvHYSYSInlets.Objects
                    larrOLGATags = mitfvOLGAInletTags.Values
                    ' For inlets, a flag of 1 marks the stream as a boundary.
                    larrFlows = mirfvInletBoundaryCB.Values
                Else
                    lptrHYSYSInletOutlet = miofvHYSYSOutlets.Objects
                    larrOLGATags = mitfvOLGAOutletTags.Values
                    ' For outlets, the meaning is reversed: a flag of 1 marks the stream as a
                    ' source.
                    larrFlows = mirfvOutletSourceCB.Values
                End If


                ' Unconnected positions (Nothing) add no rows and use up neither a boundary index
                ' nor a source index.
                For lintLoopIndex = 0 To UBound(lptrHYSYSInletOutlet)

                    If lptrHYSYSInletOutlet(lintLoopIndex) Is Nothing Then
                        'Do nothing
                    Else

                        ' The index is boundaries plus sources added so far. A skipped
                        ' drilling-fluid stream's slot points at the next stream's first entry.
                        CompInputTableEntryPointers(lintTempBoundaryCount + lintTempDrillingFluid) = lintHeadIndex

                        lstrStreamTagName = larrOLGATags(lintLoopIndex)
                        lbdnStreamDefinition = lptrHYSYSInletOutlet(lintLoopIndex)


                        ' And binds tighter than Or, so a stream is a boundary when it is an inlet
                        ' with flag 1 or an outlet whose flag is not 1. For example, an outlet
                        ' with flag 0 becomes a boundary and an outlet with flag 1 becomes a
                        ' source.
                        If lintInletOutletCounter = 0 And larrFlows(lintLoopIndex) = 1 Or lintInletOutletCounter = 1 And Not larrFlows(lintLoopIndex) = 1 Then

                            lenumbs = OLGABoundarySource_enum.OLGABoundary

                            ' The feed count sets how many feed groups follow the fixed rows; each
                            ' group is one feed-fraction row plus one mole-fraction row per
                            ' component.
                            lintFeedCounter = GetNumberOfFeeds(lstrStreamTagName, lenumbs)

                            larrNames(lintTempCounter) = "$" & lstrStreamTagName & " BOUNDARY_COMP"
                            ' Composition block size is seven fixed rows (type, pressure,
                            ' temperature, three phase fractions, molar mass) plus (components +
                            ' 1) rows per feed. With 2 feeds and 10 components: 7 + 2 * 11 = 29.
                            larrSizes(lintTempCounter) = (7 + (lintFeedCounter * (mirfvComponentCount.Value + 1)))
                            AddANewText(mitfvBoundaryNames, lstrStreamTagName)
                            ' The extra 4 reserves unit slots for the derivative block added
                            ' below, so the example above reserves 29 + 4 = 33 entries.
                            lintInputCounter = lintInputCounter + larrSizes(lintTempCounter) + 4
                            ReDim Preserve lstrInputNames(lintInputCounter)

                            lstrVariableUnits = ""
                            ' Each tag is prefixed with its row number, which keeps tags unique
                            ' between feeds even though the feed label is not part of the tag.
                            .Add(mirfvBoundaryTypes.Variables(lintTempBoundaryCount), lstrStreamTagName & " Type", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_Type", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            ' Units are stored at the same index as the row, so lstrInputNames
                            ' stays aligned with the tags read back after StartTransfer.
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = "N/m2"
                            .Add(lbdnStreamDefinition.Pressure, lstrStreamTagName & " Pressure", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_P", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = "C"
                            .Add(lbdnStreamDefinition.Temperature, lstrStreamTagName & " Temperature", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_T", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvBoundaryGasFracEq.Variables(lintTempBoundaryCount), lstrStreamTagName & " GasFracEq", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_GFracEq", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvBoundaryOilFracEq.Variables(lintTempBoundaryCount), lstrStreamTagName & " OilFracEq", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_OilFracEq", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvBoundaryH2OFracEq.Variables(lintTempBoundaryCount), lstrStreamTagName & " WaterFracEq", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_WFracEq", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvBoundaryMassMol.Variables(lintTempBoundaryCount), lstrStreamTagName & " MassMol", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_MassMol", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            ' Only the first feed links the stream's own variables; every later
                            ' feed is backed by a newly appended dummy variable.
                            For lvarFeedIndex = 1 To lintFeedCounter
                                lstrVariableUnits = ""
                                lvarInStr = " Feed_" & lvarFeedIndex
                                If lvarFeedIndex = 1 Then
                                    ' The first feed's fraction comes from this boundary's
                                    ' feed-fraction variable.
                                    .Add(mirfvBoundaryFeedFrac.Variables(lintTempBoundaryCount), lstrStreamTagName & lvarInStr & " FeedFrac", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_FeedFrac", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                Else
                                    ' Later feeds get a dummy fraction of 0; the counter is
                                    ' advanced after the Add so it always names the dummy just
                                    ' appended.
                                    AddANewValue(mirfvDummyFeedFracs, 0)
                                    .Add(mirfvDummyFeedFracs.Variables(lintDummyFeedFracs), lstrStreamTagName & lvarInStr & " FeedFrac", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_FeedFrac", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                    lintDummyFeedFracs = lintDummyFeedFracs + 1
                                End If
                                lstrInputNames(lintHeadIndex) = lstrVariableUnits
                                lintHeadIndex = lintHeadIndex + 1

                                ' The first feed links the fluid's mole-fraction variables
                                ' directly; later feeds get dummies given the current
                                ' mole-fraction values.
                                ltempFluidMolFrac = lbdnStreamDefinition.GetFluid.MolarFractions

                                For iIndex = 0 To mirfvComponentCount.Value - 1
                                    lstrVariableUnits = ""
                                    ' The component name carries a leading space, so component C1
                                    ' on stream IN1 at row 12 gives the tag "12_IN1_ C1_MoleFrac".
                                    lvarInStr1 = " " & mitfvComponentNames.Values(iIndex)

                                    If lvarFeedIndex = 1 Then
                                        .Add(ltempFluidMolFrac.Variables(iIndex), lstrStreamTagName & lvarInStr1 & " MoleFrac", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_" & lvarInStr1 & "_MoleFrac", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                    Else
                                        AddANewValue(mirfvDummyFeedFracs, ltempFluidMolFrac.Values(iIndex))
                                        .Add(mirfvDummyFeedFracs.Variables(lintDummyFeedFracs), lstrStreamTagName & lvarInStr1 & " MoleFrac", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_" & lvarInStr1 & "_MoleFrac", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                        lintDummyFeedFracs = lintDummyFeedFracs + 1
                                    End If


                                    lstrInputNames(lintHeadIndex) = lstrVariableUnits
                                    lintHeadIndex = lintHeadIndex + 1
                                Next
                            Next

                            ' The composition block's slot is finished; the derivative block takes
                            ' the next slot.
                            lintTempCounter = lintTempCounter + 1

                            larrNames(lintTempCounter) = "$" & lstrStreamTagName & " BOUNDARY_DERIV"
                            ' The derivative block always has exactly four rows: average flow and
                            ' the three per-phase derivatives added below.
                            larrSizes(lintTempCounter) = 4.0

                            lstrVariableUnits = ""
                            .Add(mirfvBoundaryAvgFlow.Variables(lintTempBoundaryCount), lstrStreamTagName & " Average Flow", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_AvgFlow", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            ' The derivative array is indexed by phase first and boundary second.
                            .Add(mirfvBoundaryDerivsToOLGA.Variables(OLGAphase_enum.olgaGas, lintTempBoundaryCount), lstrStreamTagName & " DPDGG", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_DPDGG", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvBoundaryDerivsToOLGA.Variables(OLGAphase_enum.olgaOil, lintTempBoundaryCount), lstrStreamTagName & " DPDGLTHL", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_DPDGLTHL", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvBoundaryDerivsToOLGA.Variables(OLGAphase_enum.olgaWater, lintTempBoundaryCount), lstrStreamTagName & " DPDGLTWT", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_DPDGLTWT", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            ' Both counters advance once per boundary; the slot counter also
                            ' advanced after the composition block, so each boundary fills two
                            ' slots.
                            lintTempBoundaryCount = lintTempBoundaryCount + 1
                            lintTempCounter = lintTempCounter + 1

                        ElseIf InStr(mitfvSourceDefinitionStrings(lintTempDrillingFluid), "DRILLINGFLUID") = 0 Then
                            'Fluid is not drilling fluid
                            lenumbs = OLGABoundarySource_enum.OLGASource
                            ' The source definition string is looked up by source index; any
                            ' string containing DRILLINGFLUID sends the stream to the skip branch
                            ' instead. Source composition blocks have five fixed rows
                            ' (temperature, three phase fractions, molar mass) plus (components +
                            ' 1) rows per feed. With 2 feeds and 10 components: 5 + 2 * 11 = 27.
                            lintFeedCounter = GetNumberOfFeeds(lstrStreamTagName, lenumbs)
                            larrNames(lintTempCounter) = "$" & lstrStreamTagName & " SOURCE_COMP"
                            larrSizes(lintTempCounter) = (5 + (lintFeedCounter * (mirfvComponentCount.Value + 1)))
                            ' Sources have no derivative block, so unlike boundaries no extra unit
                            ' slots are reserved.
                            lintInputCounter = lintInputCounter + larrSizes(lintTempCounter)
                            ReDim Preserve lstrInputNames(lintInputCounter)

                            lstrVariableUnits = "C"
                            .Add(lbdnStreamDefinition.Temperature, lstrStreamTagName & " Temperature", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_T", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvSourceGasFracEq.Variables(lintTempDrillingFluid), lstrStreamTagName & " GasFracEq", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_GFracEq", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvSourceOilFracEq.Variables(lintTempDrillingFluid), lstrStreamTagName & " OilFracEq", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_OilFracEq", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvSourceH2OFracEq.Variables(lintTempDrillingFluid), lstrStreamTagName & " WaterFracEq", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_WFracEq", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            lstrVariableUnits = ""
                            .Add(mirfvSourceMassMol.Variables(lintTempDrillingFluid), lstrStreamTagName & " MassMol", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_MassMol", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            lintHeadIndex = lintHeadIndex + 1

                            For lvarFeedIndex = 1 To lintFeedCounter
                                lstrVariableUnits = "kg/s"
                                lvarInStr = " Feed_" & lvarFeedIndex
                                If lvarFeedIndex = 1 Then
                                    ' The first feed's row is the stream's mass flow in kg/s;
                                    ' later feeds use dummy flows that start at 0.
                                    .Add(lbdnStreamDefinition.MassFlow, lstrStreamTagName & lvarInStr & " Mass Flow", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_MF", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                Else
                                    AddANewValue(mirfvDummyFeedFlows, 0)
                                    .Add(mirfvDummyFeedFlows.Variables(lintDummyFeedFlows), lstrStreamTagName & lvarInStr & " Mass Flow", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_MF", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                    lintDummyFeedFlows = lintDummyFeedFlows + 1
                                End If
                                lstrInputNames(lintHeadIndex) = lstrVariableUnits
                                lintHeadIndex = lintHeadIndex + 1

                                ltempFluidMolFrac = lbdnStreamDefinition.GetFluid.MolarFractions
                                For iIndex = 0 To mirfvComponentCount.Value - 1
                                    lstrVariableUnits = ""
                                    lvarInStr1 = " " & mitfvComponentNames.Values(iIndex)

                                    If lvarFeedIndex = 1 Then
                                        ' Unlike the boundary rows, source mole-fraction
                                        ' descriptions include the feed label.
                                        .Add(ltempFluidMolFrac.Variables(iIndex), lstrStreamTagName & lvarInStr & lvarInStr1 & " MoleFrac", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_" & lvarInStr1 & "_MoleFrac", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                    Else
                                        AddANewValue(mirfvDummyFeedFracs, ltempFluidMolFrac.Values(iIndex))
                                        .Add(mirfvDummyFeedFracs.Variables(lintDummyFeedFracs), lstrStreamTagName & lvarInStr & lvarInStr1 & " MoleFrac", CStr(lintHeadIndex) & "_" & lstrStreamTagName & "_" & lvarInStr1 & "_MoleFrac", lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                                        lintDummyFeedFracs = lintDummyFeedFracs + 1
                                    End If
                                    lstrInputNames(lintHeadIndex) = lstrVariableUnits
                                    lintHeadIndex = lintHeadIndex + 1
                                Next
                            Next

                            ' Indexes the per-source variable arrays and the definition strings,
                            ' and advances for every source stream.
                            lintTempDrillingFluid = lintTempDrillingFluid + 1
                            ' Each source fills exactly one name and size slot.
                            lintTempCounter = lintTempCounter + 1

                        Else    'Its a Drilling fluid
                            ' Drilling-fluid sources get no table entries and no name or size
                            ' slot, but take their source index so later sources read their own.
                            mobjContainer.Trace("Skipping Source with DRILLING_FLUID", True)
                            lintTempDrillingFluid = lintTempDrillingFluid + 1
                        End If

                    End If
                Next
            Next

            If (mirvControlOn.Value = ControlState_enum.On) Then
                If mintControlCount > 0 Then
                    ' mintSPtIDs records the table row of each controller's value, indexed like
                    ' the controller list.
                    ReDim mintSPtIDs(mintControlCount - 1)
                End If

                lstrVariableUnits = "%"
                ' Controller blocks come after all stream blocks; each has size 1 and is read in
                ' %.
                For lintLoopIndex = 0 To mintControlCount - 1
                    llstrControllerName = mitfvOLGAControlTags.Values(lintLoopIndex)
                    larrNames(lintTempCounter) = "$" & llstrControllerName & " CONTROLLER"
                    larrSizes(lintTempCounter) = 1.0
                    ' The slot is claimed before the lookup, so a controller that is not found or
                    ' has the wrong type keeps its name and size slot but gets no table row.
                    lintTempCounter = lintTempCounter + 1
                    ' lvarObj is reset so that a result from the previous iteration cannot pass as
                    ' a hit when this lookup finds nothing.
                    lvarObj = Nothing
                    RecursiveGetOperation(lvarObj, mobjContainer.SimulationCase.Flowsheet, mitfvControllers.Values(lintLoopIndex))
                    If Not lvarObj Is Nothing Then
                        ' A controller contributes its OP and a valve its actuator position; any
                        ' other operation type is reported.
                        If lvarObj.TypeName = "fbcontrolop" Then
                            .Add(lvarObj.OP, mitfvControllers.Values(lintLoopIndex) & " OP", CStr(lintHeadIndex) & "_" & llstrControllerName, lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            mintSPtIDs(lintLoopIndex) = lintHeadIndex
                            lintHeadIndex = lintHeadIndex + 1
                        ElseIf lvarObj.TypeName = "valveop" Then
                            .Add(lvarObj.ActuatorPosition, mitfvControllers.Values(lintLoopIndex) & " Actuator Position", CStr(lintHeadIndex) & "_" & llstrControllerName, lstrVariableUnits, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            lstrInputNames(lintHeadIndex) = lstrVariableUnits
                            mintSPtIDs(lintLoopIndex) = lintHeadIndex
                            lintHeadIndex = lintHeadIndex + 1
                        Else
                            mstrTraceMsg = mitfvControllers.Values(lintLoopIndex) & " is not a HYSYS Controller or Valve"
                            ReportError(mstrTraceMsg)
                        End If
                    Else
                        mstrTraceMsg = mitfvControllers.Values(lintLoopIndex) & " does not exist in this case"
                        ReportError(mstrTraceMsg)
                    End If
                Next
            End If

        End With

        ' Transfer restarts now that every row is defined, so the tags read next reflect the final
        ' definitions.
        mtypInputTable.pdt.StartTransfer()

        mtypInputTable.tags = mtypInputTable.pdt.ReadTags

        ' The units array is resized to the tag array's upper bound, dropping reserved slots that
        ' no row used, such as the controller head start left over when controllers are missing.
        ReDim Preserve lstrInputNames(UBound(mtypInputTable.tags))

        ' Units are copied into the table record by row; Array.Copy needs Units to be at least
        ' this long.
        Array.Copy(lstrInputNames, mtypInputTable.Units, lstrInputNames.Length)

        ' Names and sizes are trimmed to the slots actually filled, which drops the spare slots
        ' counted for drilling-fluid sources.
        ReDim Preserve larrNames(lintTempCounter - 1)
        ReDim Preserve larrSizes(lintTempCounter - 1)

        ' The bounds are set to the trimmed counts; with no streams or controllers, the arrays are
        ' empty and the bounds become 0.
        mitfvInputNames.SetBounds(UBound(larrNames) + 1)
        mirfvInputSizes.SetBounds(UBound(larrSizes) + 1)

        ' The trimmed arrays are written back explicitly, so the slot edits reach the stored
        ' values here whether or not Values handed out a copy.
        mitfvInputNames.Values = larrNames
        mirfvInputSizes.Values = larrSizes

        Exit Function

ErrorHandler:

        ' The error is prefixed with the method name. Resume Next then continues at the statement
        ' after the one that failed, so the rest of the build still runs.
        lstrMsg = "METHOD -- BuildCompositionalInputTable: " & Err.Description
        ReportError(lstrMsg)
        Resume Next

    End Function


End Class
End Namespace
