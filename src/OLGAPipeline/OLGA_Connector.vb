' Connects a HYSYS flowsheet to an OLGA model by naming, checking and mapping the variables
' exchanged for each linked stream and controller. Inlet and outlet streams are walked in the same
' order everywhere, inlets first, and each is classed as a boundary node or a source by its
' checkbox value; controllers follow when control is on. CheckInputTableValues and
' CheckOutputTableValues build lists of OLGA parameter names and ask the OLGA client whether they
' are exposed, and the input check also records in flowRate_list which source tags use a standard
' flow rate. BuildInputTable reads that list while it rebuilds the HYSYS data table, the
' InputTableData index map, the units and the grouped name/size rows, so the input check must run
' first for a source to be mapped by standard flow.
Namespace OLGAPipeline

Partial Public Class OLGA

#Region " Flex Variables "
#End Region

#Region " Class Level Variables "

#End Region

    ''' <summary>
    ''' Builds the list of OLGA input parameter names this unit will write and returns the client's
    ''' CheckInputExposed verdict. When the compositional type is COMPOSITIONAL the body is skipped
    ''' and the function returns its default False. It also refreshes mintControlCount and appends
    ''' to flowRate_list each source tag for which CheckFlowRate is true; BuildInputTable later
    ''' reads that list, so entries added here decide whether a source is mapped by standard flow or
    ''' by mass flow.
    ''' </summary>
    Private Function CheckInputTableValues() As Boolean

        Dim arrList() As Object
        Dim arrControlTagList() As String
        Dim ParameterList As New List(Of String)
        Dim object_index As Short
        Dim control_index As Short
        Dim ParameterCount As Short = 0
        Dim tag As String = ""
        Dim btnArray() As Double
        Dim strArray() As String

        If mirvCompositionalType <> OLGACompositional_enum.COMPOSITIONAL Then

            ' The controller count comes from the upper bound of the controller name array, so an
            ' upper bound of 2 gives 3 controllers; it is set here even when control is off.
            mintControlCount = UBound(mitfvControllers.Values) + 1

            ParameterCount = ParameterCount + mintSourceCount
            ParameterCount = ParameterCount + mintBoundaryCount
            ParameterCount = ParameterCount + mintBoundaryCount

            ' Pass 0 walks the inlet streams with their tags and boundary checkboxes, pass 1 the
            ' outlets; the three arrays are indexed in step by object_index, so the tag and
            ' checkbox arrays need at least as many entries as the stream array.
            For iOutletMode As Short = 0 To 1
                If iOutletMode = 0 Then
                    arrList = miofvHYSYSInlets.Objects
                    strArray = mitfvOLGAInletTags.Values
                    btnArray = mirfvInletBoundaryCB.Values
                Else
                    arrList = miofvHYSYSOutlets.Objects
                    strArray = mitfvOLGAOutletTags.Values
                    btnArray = mirfvOutletSourceCB.Values
                End If

                For object_index = 0 To UBound(arrList)
                    ' Empty slots add no names, but the index still advances, so tags and
                    ' checkboxes stay aligned with their stream positions.
                    If Not (arrList(object_index) Is Nothing) Then

                        tag = strArray(object_index)

                        ' And binds tighter than Or, so a stream is a boundary node when it is an
                        ' inlet with checkbox 1 or an outlet with any other value; an inlet with
                        ' checkbox 0 or an outlet with checkbox 1 is a source. A boundary tag B1
                        ' adds seven names, B1.GASFRACTION through B1.DPDGLTWT.
                        If iOutletMode = 0 And btnArray(object_index) = 1 _
                                Or iOutletMode = 1 And btnArray(object_index) <> 1 Then
                            ParameterList.Add(tag + ".GASFRACTION")
                            ParameterList.Add(tag + ".PRESSURE")
                            ParameterList.Add(tag + ".TEMPERATURE")
                            ParameterList.Add(tag + ".TOTALWATERFRACTION")

                            ParameterList.Add(tag + ".DPDGG")
                            ParameterList.Add(tag + ".DPDGLTHL")
                            ParameterList.Add(tag + ".DPDGLTWT")

                        Else
                            ' A standard-flow source needs three names (STDFLOWRATE, PRESSURE,
                            ' TEMPERATURE) and any other source five. Calling this check again
                            ' appends the tag again, which does not change the later Contains
                            ' test.
                            If mobjOlgaClient.CheckFlowRate(tag) Then
                                ParameterList.Add(tag + ".STDFLOWRATE")
                                flowRate_list.Add(tag)
                            Else
                                ParameterList.Add(tag + ".MASSFLOW")
                                ParameterList.Add(tag + ".TOTALWATERFRACTION")
                                ParameterList.Add(tag + ".GASFRACTION")
                            End If
                            ParameterList.Add(tag + ".PRESSURE")
                            ParameterList.Add(tag + ".TEMPERATURE")
                        End If

                    End If

                Next object_index
            Next iOutletMode

            ' Setpoint names are added only when control is on and at least one controller exists,
            ' one per control tag, so mitfvOLGAControlTags must hold at least mintControlCount
            ' entries.
            If mirvControlOn.Value = ControlState_enum.On And mintControlCount > 0 Then
                arrControlTagList = mitfvOLGAControlTags.Values

                For control_index = 0 To mintControlCount - 1
                    ParameterList.Add(arrControlTagList(control_index) & ".SETPOINT")
                Next control_index
            End If

            If mobjOlgaClient.CheckInputExposed(ParameterList) = False Then
                CheckInputTableValues = False
            Else
                CheckInputTableValues = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Builds the names of the values OLGA sends back for every linked stream and controller and
    ''' returns the CheckOutputExposed result. Boundary nodes and sources ask for different name
    ''' sets, boundary nodes also ask for a mud flow name when a drilling fluid is in use, and each
    ''' active controller adds its CONTR name. Unlike the input check it sets mintControlCount
    ''' before the compositional test; when the type is COMPOSITIONAL it returns False without
    ''' checking.
    ''' </summary>
    Private Function CheckOutputTableValues() As Boolean

        Dim arrList() As Object
        Dim arrControlTagList() As String
        Dim ParameterList As New List(Of String)
        Dim object_index As Short
        Dim control_index As Short
        Dim tag As String = ""
        Dim btnArray() As Double
        Dim strArray() As String
        Dim tagPrefix As String = ""

        mintControlCount = UBound(mitfvControllers.Values) + 1

        If mirvCompositionalType <> OLGACompositional_enum.COMPOSITIONAL Then

            ' Streams are walked in the same inlet-then-outlet order and with the same boundary
            ' test as CheckInputTableValues, so both checks agree on which streams are nodes.
            For iOutletMode As Short = 0 To 1
                If iOutletMode = 0 Then
                    arrList = miofvHYSYSInlets.Objects
                    strArray = mitfvOLGAInletTags.Values
                    btnArray = mirfvInletBoundaryCB.Values
                Else
                    arrList = miofvHYSYSOutlets.Objects
                    strArray = mitfvOLGAOutletTags.Values
                    btnArray = mirfvOutletSourceCB.Values
                End If

                For object_index = 0 To UBound(arrList)
                    If Not (arrList(object_index) Is Nothing) Then

                        tag = strArray(object_index)

                        If iOutletMode = 0 And btnArray(object_index) = 1 _
                                Or iOutletMode = 1 And btnArray(object_index) <> 1 Then

                            ' A boundary tag B1 asks for eight names here, B1.PTBOU through
                            ' B1.TMBOU, before any mud name.
                            ParameterList.Add(tag + ".PTBOU")

                            ParameterList.Add(tag + ".DGGDPB")
                            ParameterList.Add(tag + ".DGLTHLDPB")
                            ParameterList.Add(tag + ".DGLTWTDPB")

                            ParameterList.Add(tag + ".GGBOU")
                            ParameterList.Add(tag + ".GLTHLBOU")
                            ParameterList.Add(tag + ".GLTWTBOU")
                            ParameterList.Add(tag + ".TMBOU")

                            ' One mud name is added per boundary: GTWMUD when the fluid type is
                            ' WATER, GTOMUD for any other type.
                            If DrillingFluidInUse Then
                                If mDrillingFluidType = DrillingFluidTypeEnum.WATER Then 'WBM
                                    ParameterList.Add(tag + ".GTWMUD")
                                Else
                                    ParameterList.Add(tag + ".GTOMUD")
                                End If
                            End If

                            If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then

                                ParameterList.Add(tag + ".XGM")
                                ParameterList.Add(tag + ".XHM")
                                ParameterList.Add(tag + ".XWM")

                            End If

                        Else

                            ' A source tag B1 asks for eight names, B1.PT through B1.TM, whether
                            ' the input side maps it by standard flow or by mass flow.
                            ParameterList.Add(tag + ".PT")

                            ParameterList.Add(tag + ".DPDGGS")
                            ParameterList.Add(tag + ".DPDGLTHLS")
                            ParameterList.Add(tag + ".DPDGLTWTS")

                            ParameterList.Add(tag + ".GGSOUR")
                            ParameterList.Add(tag + ".GLHLMA")
                            ParameterList.Add(tag + ".GLWTMA")
                            ParameterList.Add(tag + ".TM")

                            If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then

                                ParameterList.Add(tag + ".Z")

                            End If

                        End If

                    End If
                Next object_index
            Next iOutletMode


            ' Each control tag is used as the prefix, so control tag C1 asks for C1.CONTR.
            If mirvControlOn.Value = ControlState_enum.On And mintControlCount > 0 Then

                arrControlTagList = mitfvOLGAControlTags.Values

                For control_index = 0 To mintControlCount - 1

                    tagPrefix = arrControlTagList(control_index)

                    ParameterList.Add(tagPrefix + ".CONTR")

                Next control_index

            End If

            If mobjOlgaClient.CheckOutputExposed(ParameterList) = False Then
                CheckOutputTableValues = False
            Else
                CheckOutputTableValues = True
            End If

        End If

    End Function

    ''' <summary>
    ''' Rebuilds the HYSYS data table titled with the container name plus " OLGA Input", which
    ''' carries stream, fraction, derivative and controller values to OLGA. Each variable gets a
    ''' running index tagIndexCounter, recorded in InputTableData under its OLGA parameter name and
    ''' in unitArray with its unit, while Input_Array_Index counts the grouped rows written to
    ''' mitfvInputNames and mirfvInputSizes. Returns False when the table cannot be obtained or when
    ''' any statement raised an error on the way.
    ''' </summary>
    Private Function BuildInputTable() As Boolean

        Dim tblTitle As String
        Dim OutputArray() As Object
        Dim ObjectArray() As String
        Dim ObjectSize() As Double
        Dim varDefinitions As HYSYS.VarDefinitions
        Dim unitArray() As String
        Dim objStream As HYSYS.ProcessStream
        Dim Object_Index As Short
        Dim Input_Array_Index As Short
        Dim Control_Index As Short
        Dim ctrl As Object
        Dim unit As String
        Dim value_tag As String
        Dim no_of_real_variables As Integer
        Dim control_tag As String
        Dim num_input_var As Short
        Dim cntSource As Short
        Dim cntBoundary As Short
        Dim btnArray() As Double
        Dim strArray() As String

        On Error GoTo ErrorHandler

        ' Cleared so each build maps only its own keys; a key left from an earlier build would be
        ' a duplicate and end in the error handler.
        InputTableData.Clear()

        BuildInputTable = True
        tblTitle = mobjContainer.name & " OLGA Input"

        ' pdt is reset to Nothing before the lookup under Resume Next, so a failed Item lookup
        ' leaves it Nothing and the table is then added under the same title.
        On Error Resume Next
        mtypInputTable.pdt = Nothing
        mtypInputTable.pdt = mobjContainer.SimulationCase.DataTables.Item(tblTitle)
        On Error GoTo ErrorHandler
        If mtypInputTable.pdt Is Nothing Then
            mtypInputTable.pdt = mobjContainer.SimulationCase.DataTables.Add(tblTitle)
        End If

        ' If neither the lookup nor Add produced a table, the function returns False before
        ' touching any definitions.
        If mtypInputTable.pdt Is Nothing Then BuildInputTable = False : Exit Function

        ' Transfer is stopped while the definitions are cleared and rebuilt, and restarted at the
        ' end, where the read tags are taken back.
        mtypInputTable.pdt.EndTransfer()

        varDefinitions = mtypInputTable.pdt.VarDefinitions
        varDefinitions.RemoveAll()

        ' Mapping rows: one per source, two per boundary (NODE and NODE_DERIVATIVES), plus one per
        ' controller when control is on. One source, one boundary and two controllers give 1 + 2 +
        ' 2 = 5.
        num_input_var = 0
        num_input_var = num_input_var + mintSourceCount
        num_input_var = num_input_var + mintBoundaryCount
        num_input_var = num_input_var + mintBoundaryCount

        If mirvControlOn.Value = ControlState_enum.On Then
            mintControlCount = UBound(mitfvControllers.Values) + 1
            num_input_var = num_input_var + mintControlCount
        Else
            ' With control off mintControlCount is forced to 0, so later code that reads it sees
            ' no controllers.
            mintControlCount = 0
        End If

        mitfvInputNames.SetBounds(num_input_var)
        mirfvInputSizes.SetBounds(num_input_var)

        ' unitArray is first sized from this estimate, then resized at the end to the number of
        ' tags read back from the table.
        no_of_real_variables = mintSourceCount * 5 + mintBoundaryCount * 9 + mintControlCount
        ReDim unitArray(no_of_real_variables - 1)

        ObjectArray = mitfvInputNames.Values
        ObjectSize = mirfvInputSizes.Values

        ' tagIndexCounter is the position of the next data-table variable; it advances once per
        ' varDefinitions.Add and is the value stored in InputTableData, unitArray and mintSPtIDs.
        Dim tagIndexCounter As Short = 0

        ' cntBoundary and cntSource pick slots in the boundary and source variable arrays; they
        ' advance only for streams that are written, so the n-th boundary in inlet-then-outlet
        ' order uses slot n.
        cntBoundary = 0
        Input_Array_Index = 0 'this variable represents the line number for the mapping table
        cntSource = 0

        ' SetBounds(-1) comes before the loop, where AddANewText appends each boundary tag in the
        ' order its rows are written.
        mitfvBoundaryNames.SetBounds(-1)


        For iOutletMode As Short = 0 To 1
            If iOutletMode = 0 Then
                OutputArray = miofvHYSYSInlets.Objects
                strArray = mitfvOLGAInletTags.Values
                btnArray = mirfvInletBoundaryCB.Values
            Else
                OutputArray = miofvHYSYSOutlets.Objects
                strArray = mitfvOLGAOutletTags.Values
                btnArray = mirfvOutletSourceCB.Values
            End If

            For Object_Index = 0 To UBound(OutputArray)
                If Not (OutputArray(Object_Index) Is Nothing) Then

                    value_tag = strArray(Object_Index)
                    objStream = OutputArray(Object_Index)

                    ' Same boundary test as the check functions. A boundary writes two rows and
                    ' seven variables: tag B1 starting at index 0 gives rows "$B1 NODE" (size 5)
                    ' and "$B1 NODE_DERIVATIVES" (size 4) and variable names 0_B1_GF through
                    ' 6_B1_DPDGLTWT.
                    If iOutletMode = 0 And btnArray(Object_Index) = 1 _
                          Or iOutletMode = 1 And btnArray(Object_Index) <> 1 Then

                        ObjectArray(Input_Array_Index) = "$" & value_tag & " NODE"
                        ObjectSize(Input_Array_Index) = 5
                        AddANewText(mitfvBoundaryNames, value_tag)

                        'Gas Fraction
                        InputTableData.Add(value_tag & ".GASFRACTION", tagIndexCounter)

                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".GASFRACTION")
                        ' Gas and water fractions come from the boundary arrays at slot
                        ' cntBoundary, while pressure and temperature are taken straight from the
                        ' HYSYS stream.
                        varDefinitions.Add(mirfvBoundaryGasFracs.Variables(cntBoundary), value_tag & " " & "Gas Frac", tagIndexCounter & "_" & value_tag & "_GF", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1

                        'Pressure
                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".PRESSURE")
                        varDefinitions.Add(objStream.Pressure, value_tag & " " & "Pressure", tagIndexCounter & "_" & value_tag & "_P", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)

                        InputTableData.Add(value_tag & ".PRESSURE", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1

                        'Temperature
                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".TEMPERATURE")
                        varDefinitions.Add(objStream.Temperature, value_tag & " " & "Temperature", tagIndexCounter & "_" & value_tag & "_T", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)

                        InputTableData.Add(value_tag & ".TEMPERATURE", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1

                        'Total Water Fraction
                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".TOTALWATERFRACTION")
                        varDefinitions.Add(mirfvBoundaryH2OFracs.Variables(cntBoundary), value_tag & " " & "TOTAL WATERFRACTION", tagIndexCounter & "_" & value_tag & "_TWF", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)

                        InputTableData.Add(value_tag & ".TOTALWATERFRACTION", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1

                        ' The NODE row is finished, so the row index moves on before the
                        ' derivatives row is written; with the increment after the derivatives,
                        ' each boundary uses two rows.
                        Input_Array_Index = Input_Array_Index + 1
                        ObjectArray(Input_Array_Index) = "$" & value_tag & " NODE_DERIVATIVES"
                        ObjectSize(Input_Array_Index) = 4

                        unit = ""
                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".DPDGG")
                        ' The three derivatives come from one two-dimensional array, indexed by
                        ' phase (gas, oil, water) and boundary slot.
                        varDefinitions.Add(mirfvBoundaryDerivsToOLGA.Variables(OLGAphase_enum.olgaGas, cntBoundary), value_tag & " " & "DPDGG", tagIndexCounter & "_" & value_tag & "_DPDGG", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)

                        InputTableData.Add(value_tag & ".DPDGG", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1

                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".DPDGLTHL")
                        varDefinitions.Add(mirfvBoundaryDerivsToOLGA.Variables(OLGAphase_enum.olgaOil, cntBoundary), value_tag & " " & "DPDGLTHL", tagIndexCounter & "_" & value_tag & "_DPDGLTHL", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)

                        InputTableData.Add(value_tag & ".DPDGLTHL", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1

                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".DPDGLTWT")
                        varDefinitions.Add(mirfvBoundaryDerivsToOLGA.Variables(OLGAphase_enum.olgaWater, cntBoundary), value_tag & " " & "DPDGLTWT", tagIndexCounter & "_" & value_tag & "_DPDGLTWT", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)

                        InputTableData.Add(value_tag & ".DPDGLTWT", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1
                        cntBoundary = cntBoundary + 1
                        Input_Array_Index = Input_Array_Index + 1

                    ElseIf Find_SourceDRILLINGFLUID_Name(value_tag) = "" Then 'Non Boundary Streams

                        'a stream is a source if the string value is blank
                        ObjectArray(Input_Array_Index) = "$" & value_tag & " SOURCE"
                        ObjectSize(Input_Array_Index) = 5


                        ' flowRate_list is filled by CheckInputTableValues; a source whose tag no
                        ' check has added is mapped by mass flow. A standard-flow source takes
                        ' three variables and a mass-flow source five, but each takes one SOURCE
                        ' row.
                        If flowRate_list.Contains(value_tag) Then


                            unit = mobjOlgaClient.GetUnitTable(value_tag & ".STDFLOWRATE")
                            varDefinitions.Add(objStream.StdGasFlow, value_tag & " " & "Molar Flow", tagIndexCounter & "_" & value_tag & "_SFR", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            InputTableData.Add(value_tag & ".STDFLOWRATE", tagIndexCounter)

                            unitArray(tagIndexCounter) = unit
                            tagIndexCounter = tagIndexCounter + 1
                        Else
                            'Mass Flow
                            unit = mobjOlgaClient.GetUnitTable(value_tag & ".MASSFLOW")
                            varDefinitions.Add(objStream.MassFlow, value_tag & " " & "Mass Flow", tagIndexCounter & "_" & value_tag & "_MF", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            InputTableData.Add(value_tag & ".MASSFLOW", tagIndexCounter)

                            unitArray(tagIndexCounter) = unit
                            tagIndexCounter = tagIndexCounter + 1

                            'Gas Fraction
                            unit = mobjOlgaClient.GetUnitTable(value_tag & ".GASFRACTION")

                            ' Source fraction slots are picked by cntSource, which also advances
                            ' for standard-flow sources, so slot n belongs to the n-th written
                            ' source.
                            varDefinitions.Add(mirfvSourceGasFracs.Variables(cntSource), value_tag & " " & "Gas Frac", tagIndexCounter & "_" & value_tag & "_GF", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            InputTableData.Add(value_tag & ".GASFRACTION", tagIndexCounter)

                            unitArray(tagIndexCounter) = unit
                            tagIndexCounter = tagIndexCounter + 1

                            'Total Water Fraction
                            unit = mobjOlgaClient.GetUnitTable(value_tag & ".TOTALWATERFRACTION")
                            varDefinitions.Add(mirfvSourceH2OFracs.Variables(cntSource), value_tag & " " & "TOTALWATERFRACTION", tagIndexCounter & "_" & value_tag & "_TWF", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                            InputTableData.Add(value_tag & ".TOTALWATERFRACTION", tagIndexCounter)

                            unitArray(tagIndexCounter) = unit
                            tagIndexCounter = tagIndexCounter + 1


                        End If


                        'Pressure
                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".PRESSURE")
                        varDefinitions.Add(objStream.Pressure, value_tag & " " & "Pressure", tagIndexCounter & "_" & value_tag & "_P", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                        InputTableData.Add(value_tag & ".PRESSURE", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1

                        'Temperature
                        unit = mobjOlgaClient.GetUnitTable(value_tag & ".TEMPERATURE")
                        varDefinitions.Add(objStream.Temperature, value_tag & " " & "Temperature", tagIndexCounter & "_" & value_tag & "_T", unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                        InputTableData.Add(value_tag & ".TEMPERATURE", tagIndexCounter)

                        unitArray(tagIndexCounter) = unit
                        tagIndexCounter = tagIndexCounter + 1
                        cntSource = cntSource + 1
                        Input_Array_Index = Input_Array_Index + 1


                    Else
                        ' A stream for which Find_SourceDRILLINGFLUID_Name returns a name gets no
                        ' row and no variables, and cntSource and Input_Array_Index stay put; the
                        ' grouped arrays are trimmed later to the rows actually used.
                        mobjContainer.Trace("Skipping Source with DRILLING_FLUID", True)
                        'do nothing if stream is a fluid source

                    End If

                End If
            Next Object_Index
        Next iOutletMode


        'Controller Classifications    ( Numerical Setpoints )
        If mirvControlOn.Value = ControlState_enum.On Then

            ' mintSPtIDs gets one entry per controller holding the data-table index of its value;
            ' a controller that is not found or has another type keeps the default 0.
            If mintControlCount > 0 Then ReDim mintSPtIDs(mintControlCount - 1)
            unit = "%"

            For Control_Index = 0 To mintControlCount - 1
                control_tag = mitfvOLGAControlTags.Values(Control_Index)
                ' The CONTROLLER row is written before the lookup, so a missing or wrong-type
                ' controller still takes a row but adds no variable.
                ObjectArray(Input_Array_Index) = "$" & control_tag & " CONTROLLER"
                ObjectSize(Input_Array_Index) = 1
                Input_Array_Index = Input_Array_Index + 1
                ctrl = Nothing
                ' ctrl is reset to Nothing so a failed search cannot leave the previous controller
                ' in place.
                RecursiveGetOperation(ctrl, mobjContainer.SimulationCase.Flowsheet, mitfvControllers.Values(Control_Index))
                If Not ctrl Is Nothing Then
                    ' A feedback controller supplies its OP and a valve its actuator position;
                    ' both are tagged in percent and both map to the control tag's SETPOINT key,
                    ' so tag C1 at index 12 gives variable name "12_C1" and key C1.SETPOINT.
                    If ctrl.TypeName = "fbcontrolop" Then
                        varDefinitions.Add(ctrl.OP, mitfvControllers.Values(Control_Index) & " OP", tagIndexCounter & "_" & control_tag, unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                        InputTableData.Add(mitfvOLGAControlTags.Values(Control_Index) & ".SETPOINT", tagIndexCounter)
                        unitArray(tagIndexCounter) = unit
                        mintSPtIDs(Control_Index) = tagIndexCounter
                        tagIndexCounter = tagIndexCounter + 1

                    ElseIf ctrl.TypeName = "valveop" Then
                        varDefinitions.Add(ctrl.ActuatorPosition, mitfvControllers.Values(Control_Index) & " Actuator Position", tagIndexCounter & "_" & control_tag, unit, HYSYS.DataTableAccessMode_enum.dtam_Read)
                        InputTableData.Add(mitfvOLGAControlTags.Values(Control_Index) & ".SETPOINT", tagIndexCounter)
                        unitArray(tagIndexCounter) = unit
                        mintSPtIDs(Control_Index) = tagIndexCounter
                        tagIndexCounter = tagIndexCounter + 1

                    Else
                        ' Other operation types are reported and skipped, and the loop goes on
                        ' with the next controller.
                        mstrTraceMsg = mitfvControllers.Values(Control_Index) & " is not a HYSYS Controller or Valve"
                        ReportError(mstrTraceMsg)
                    End If
                Else
                    mstrTraceMsg = mitfvControllers.Values(Control_Index) & " does not exist in this case"
                    ReportError(mstrTraceMsg)
                End If
            Next
        End If

        ' After transfer restarts, the read tags are taken back and unitArray is resized to their
        ' count with Preserve, keeping the units already written at matching indices.
        mtypInputTable.pdt.StartTransfer()
        mtypInputTable.tags = mtypInputTable.pdt.ReadTags
        ReDim Preserve unitArray(UBound(mtypInputTable.tags))
        mtypInputTable.Units = unitArray
        ' The grouped arrays are trimmed to the rows written: an Input_Array_Index of 4 keeps
        ' indices 0 to 3, dropping slots left unused by skipped drilling-fluid sources.
        ReDim Preserve ObjectArray(Input_Array_Index - 1)
        ReDim Preserve ObjectSize(Input_Array_Index - 1)

        ' Bounds are set to the trimmed length before the arrays are assigned, so names and sizes
        ' stay the same length.
        mitfvInputNames.SetBounds(UBound(ObjectArray) + 1)
        mirfvInputSizes.SetBounds(UBound(ObjectSize) + 1)

        mitfvInputNames.Values = ObjectArray
        mirfvInputSizes.Values = ObjectSize

        Exit Function

' Each failing statement is reported and skipped, and the build carries on with the next one and
' returns False. A duplicate key in InputTableData, for example, is reported while tagIndexCounter
' still advances.
ErrorHandler:
        ReportError("METHOD -- BuildInputTable: " & Err.Description)
        BuildInputTable = False
        Resume Next

    End Function

End Class

End Namespace
