' Builds the HYSYS data table that shows OLGA boundary, source and controller variables, and keeps
' the per-stream phase fractions and reference fluids passed between HYSYS and OLGA. The table
' build finds or creates a table named after the container and clears its definitions. It then
' walks the inlets and then the outlets, sorting each connected stream into a boundary or a source
' by its CB flag, and adds rows whose units are collected by row index and copied into
' mtypOutputTable. Update_OLGA_Gas_H2O_Fracs repeats the same walk, the same sorting and the same
' separate counters, so boundary index n and source index n refer to the same streams in both
' methods. RecursiveGetOperation searches a flowsheet and its child flowsheets depth-first, and
' the two reference functions return duplicated fluids, or Nothing.
Imports System.Math
Imports System.Runtime.InteropServices
Imports HYSYS


Namespace OLGAPipeline
Partial Public Class OLGA


    '-------------------------------------------------------------------------------
    'Adds certain Olga output variables to a HYSYS DataTable to allow the user to
    'view Olga outputs in a tabular (matrix) form also as a convenient way to
    'change the Olga model variable display order (execute copy command from
    'OLGAView). <b>Very important:: </b>To conserve resources the  Olga to HYSYS
    'mapping table is built with the specific properties requested from inside
    'Olga as opposed to generlized table based on a fixed set of properties) Each
    'time Olga is rebuilt, this method must be called from  AfterOLGAShapeBuild()
    'method.


    Private Function BuildCompositionalOutputTable() As Boolean

        Dim strUnits As String
        Dim ivds As HYSYS.VarDefinitions
        Dim varCount As Integer
        Dim strTitle, strTag As String
        Dim j As Short

        strTitle = ""

        On Error GoTo errHandler

        BuildCompositionalOutputTable = False

        ' strUnits holds the table name for now, "<container name> OLGA Output". It becomes a unit
        ' string later.
        strUnits = mobjContainer.name & " OLGA Output"

        ' Item raises an error when no table has this name, so errors are ignored for the lookup
        ' alone. pdt is set to Nothing first so that a failed lookup cannot leave an earlier
        ' reference in place, and the Add below then creates the table.
        On Error Resume Next
        mtypOutputTable.pdt = Nothing
        mtypOutputTable.pdt = mobjContainer.SimulationCase.DataTables.Item(strUnits)
        On Error GoTo errHandler

        If (mtypOutputTable.pdt Is Nothing) Then
            mtypOutputTable.pdt = mobjContainer.SimulationCase.DataTables.Add(strUnits, System.Reflection.Missing.Value)
        End If

        ' Leaving here returns False, the value set before the lookup.
        If (mtypOutputTable.pdt Is Nothing) Then Exit Function 'there is an error somewhere or OLGA is not installed on this machine
        ' Transfer is stopped while the definitions are rebuilt and restarted only after the last
        ' row is added, before the write tags are read.
        mtypOutputTable.pdt.EndTransfer()
        ivds = mtypOutputTable.pdt.VarDefinitions
        ' All old definitions are removed so that a rebuild after reshaping OLGA does not add rows
        ' twice.
        ivds.RemoveAll()

        Dim arrTag() As String
        Dim intRow As Short
        Dim strRecord As String

        intRow = 0
        varCount = 1

        'SO DO THE SAME ROUGH CALCULATION FOR  NO OF VARIABLES IN THE ARRAY
        SourceOutputVarEnd = (8 + 1 * mirfvComponentCount.Value)
        ' varCount starts at 1 for the HT row. Each source adds 8 rows (pressure, three
        ' derivatives, three flows, temperature) plus one mole fraction per component. With 3
        ' components that is 11 per source.
        varCount = varCount + mintSourceCount * SourceOutputVarEnd

        'Get the end position for the Boundaries
        If DrillingFluidInUse Then
            ' A boundary has the same 8 fixed rows plus gas, oil and water mass fractions for each
            ' component, plus one mud flow row when drilling fluid is used. Example: 3 components,
            ' 2 sources, 1 boundary without mud and 1 controller give 1 + 22 + 17 + 1 = 41 rows.
            BoundaryOutputVarEnd = (9 + 3 * mirfvComponentCount.Value)
        Else
            BoundaryOutputVarEnd = (8 + 3 * mirfvComponentCount.Value)
        End If

        varCount = CInt(varCount + mintBoundaryCount * BoundaryOutputVarEnd)
        varCount = varCount + mintControlCount * 1


        ' Each row below writes its unit at its own row index. The totals here must therefore
        ' match the streams that the loop sorts as sources and boundaries, and the controllers it
        ' adds.
        ReDim arrTag(varCount - 1)
        Dim k As Short

        'Cleaning the variable for this run.

        '**********************************************************************
        'Add the transient times (only)...
        strTitle = "" : strTag = "" : strTitle = strTitle & " HT "
        ' The HT row is always row 0. Row tags take the form "<row>_<name>", here "0_HT". strTitle
        ' collects the OLGA keywords of every row, separated by spaces.
        strUnits = "seconds"

        'Up to here, we have added the transient times (pos= 0 ,1 st element)..
        ivds.Add(mirvOlgaPlannedDT, "OLGA Planned DT", (intRow & "_" & "HT"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
        ' arrTag holds unit strings, not tags. It is copied into mtypOutputTable.Units at the end.
        arrTag(intRow) = strUnits
        intRow = intRow + 1

        '*******************************************
        'Adding the variables from Inlets and Outlets

        Dim objStreams() As Object
        Dim arrOLGATags() As String
        Dim dblBound() As Double

        Dim i As Short '/// j declared outside VB6 to VBDOTNET rewrite.
        ' mirfvCount indexes the boundary variable arrays and mirfvCounts the source arrays.
        ' Inlets and outlets can both add to either kind, so the two counters advance separately.
        Dim mirfvCount As Short
        Dim mirfvCounts As Short

        mirfvCount = 0
        mirfvCounts = 0

        Dim booContinue As Boolean
        booContinue = True
        ' When CheckPositions fails, the function returns False with the table already cleared and
        ' its transfer stopped.
        If Not CheckPositions(booContinue) Then Exit Function

        'just doing a loop over the inlets and outlets at once
        For i = 0 To 1
            ' Pass 0 reads the inlets with their boundary flags, and pass 1 reads the outlets with
            ' their source flags.
            If i = 0 Then
                objStreams = Me.miofvHYSYSInlets.Objects
                arrOLGATags = Me.mitfvOLGAInletTags.Values
                dblBound = Me.mirfvInletBoundaryCB.Values
            Else
                objStreams = Me.miofvHYSYSOutlets.Objects
                arrOLGATags = Me.mitfvOLGAOutletTags.Values
                dblBound = Me.mirfvOutletSourceCB.Values
            End If

            ' Empty stream slots are skipped without moving either counter, so the indexes count
            ' connected streams only.
            For j = 0 To UBound(objStreams)

                If objStreams(j) IsNot Nothing Then
                    '*****************
                    'Adding the IDs here as tags and the names as Titles

                    strRecord = "$" & arrOLGATags(j)

                    strTitle = strTitle & strRecord
                    'Boundary conditions...
                    'pos= 0 ,1 st element (pt,Z,etc.)..
                    '======Code to fill in the array in HYSYS Table====


                    If i = 0 And (dblBound(j) = 1) Or i = 1 And dblBound(j) <> 1 Then
                        ' And binds tighter than Or. A stream is a boundary when it is an inlet
                        ' with CB value 1 or an outlet with any other value. For example, an
                        ' outlet with value 1 is a source.
                        strUnits = "N/m2"
                        strTitle = strTitle & " PTBOU DGGDPB DGLTHLDPB DGLTWTDPB GGBOU GLTHLBOU GLTWTBOU TMBOU "
                        strTitle = strTitle & strRecord & "_POS XGM XHM XWM "
                        ' Boundary tags look like "1_$A_PTBOU" for the first boundary with OLGA
                        ' tag A when it starts at row 1. Each variable array is indexed by the
                        ' boundary counter, not by the stream slot j.
                        ivds.Add(mirfvBoundaryPress.Variables(mirfvCount), strRecord & " Pressure", (intRow & "_" & strRecord & "_" & "PTBOU"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        strUnits = ""
                        ' The three pressure derivatives have no unit and are indexed by phase
                        ' first, then by boundary.
                        ivds.Add(mirfvBoundaryDerivs.Variables(OLGAphase_enum.olgaGas, mirfvCount), strRecord & " DGGDPB", (intRow & "_" & strRecord & "_" & "DGGDPB"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvBoundaryDerivs.Variables(OLGAphase_enum.olgaOil, mirfvCount), strRecord & " DGLTHLDPB", (intRow & "_" & strRecord & "_" & "DGLTHLDPB"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvBoundaryDerivs.Variables(OLGAphase_enum.olgaWater, mirfvCount), strRecord & " DGLTWTDPB", (intRow & "_" & strRecord & "_" & "DGLTWTDPB"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1

                        'security,constant,PPTarget,TempCorrection,
                        'relaxation,massflow,Enthalpy
                        'get the tags from the Olga model and fill them, quite long hand
                        strUnits = "kg/s"
                        ivds.Add(mirfvBoundaryMassFlows.Variables(OLGAphase_enum.olgaGas, mirfvCount), strRecord & " Gas Flow", (intRow & "_" & strRecord & "_" & "GGBOU"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvBoundaryMassFlows.Variables(OLGAphase_enum.olgaOil, mirfvCount), strRecord & " Oil Flow", (intRow & "_" & strRecord & "_" & "GLTHLBOU"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvBoundaryMassFlows.Variables(OLGAphase_enum.olgaWater, mirfvCount), strRecord & " Water Flow", (intRow & "_" & strRecord & "_" & "GLTWTBOU"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1


                        'temperatures
                        strUnits = "C"
                        ivds.Add(mirfvBoundaryTemps.Variables(mirfvCount), strRecord & " Temperature", (intRow & "_" & strRecord & "_" & "TMBOU"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1

                        ' One row is added per component and per phase. The component name keeps
                        ' its leading space in the tag, so the first gas fraction of boundary A
                        ' starting at row 1 is "9_$A_ C1_GAS_MASS_FRACTION" for a component named
                        ' C1.
                        For k = 0 To mirfvComponentCount.Value - 1
                            strUnits = ""
                            strTag = " " & mitfvComponentNames.Values(k)
                            ivds.Add(mirfvBoundaryGasMassFracs.Variables(k, mirfvCount), strRecord & strTag & " GasMassFrac", (intRow & "_" & strRecord & "_" & strTag & "_GAS_MASS_FRACTION"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            arrTag(intRow) = strUnits
                            intRow = intRow + 1
                        Next

                        For k = 0 To mirfvComponentCount.Value - 1
                            strUnits = ""
                            strTag = " " & mitfvComponentNames.Values(k)
                            ivds.Add(mirfvBoundaryOilMassFracs.Variables(k, mirfvCount), strRecord & strTag & " OilMassFrac", (intRow & "_" & strRecord & "_" & strTag & "_OIL_MASS_FRACTION"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            arrTag(intRow) = strUnits
                            intRow = intRow + 1
                        Next

                        For k = 0 To mirfvComponentCount.Value - 1
                            strUnits = ""
                            strTag = " " & mitfvComponentNames.Values(k)
                            ivds.Add(mirfvBoundaryWaterMassFracs.Variables(k, mirfvCount), strRecord & strTag & " WaterMassFrac", (intRow & "_" & strRecord & "_" & strTag & "_WATER_MASS_FRACTION"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            arrTag(intRow) = strUnits
                            intRow = intRow + 1
                        Next

                        'check whether a drilling fluid is in use and use different variable in that case
                        If DrillingFluidInUse Then
                            Dim uvString As String

                            ' The mud flow keyword is GTWMUD for water-based drilling fluid and
                            ' GTOMUD for any other type. Only column 0 of the mud flow array is
                            ' used.
                            If mDrillingFluidType = DrillingFluidTypeEnum.WATER Then uvString = "GTWMUD" Else uvString = "GTOMUD"

                            strTitle = strTitle & " " & uvString & " "
                            strUnits = "kg/s"
                            ivds.Add(mirfvBoundaryMudMassFlows.Variables(0, mirfvCount), strRecord & " Mud Flow", (intRow & "_" & strRecord & "_" & uvString), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            arrTag(intRow) = strUnits
                            intRow = intRow + 1
                        End If

                        ' The boundary counter moves only after all of a boundary's rows are
                        ' added, so every row above uses the same index.
                        mirfvCount = mirfvCount + 1

                    Else
                        'Sources,

                        strUnits = "N/m2"
                        ' Source rows use their own OLGA keywords and are indexed by the source
                        ' counter.
                        strTitle = strTitle & " PT DPDGGS DPDGLTHLS DPDGLTWTS GGSOUR GLHLMA GLWTMA TM "
                        strTitle = strTitle & strRecord & "_POS Z "
                        ivds.Add(mirfvSourcePress.Variables(mirfvCounts), strRecord & " Pressure", (intRow & "_" & strRecord & "_" & "PT"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        strUnits = ""
                        ivds.Add(mirfvSourceDerivs.Variables(OLGAphase_enum.olgaGas, mirfvCounts), strRecord & " DPDGGS", (intRow & "_" & strRecord & "_" & "DPDGGS"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvSourceDerivs.Variables(OLGAphase_enum.olgaOil, mirfvCounts), strRecord & " DPDGLTHLS", (intRow & "_" & strRecord & "_" & "DPDGLTHLS"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvSourceDerivs.Variables(OLGAphase_enum.olgaWater, mirfvCounts), strRecord & " DPDGLTWTS", (intRow & "_" & strRecord & "_" & "DPDGLTWTS"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        'security,constant,PPTarget,TempCorrection,
                        'relaxation,massflow,Enthalpy
                        strUnits = "kg/s"
                        ivds.Add(mirfvSourceMassFlows.Variables(OLGAphase_enum.olgaGas, mirfvCounts), strRecord & " Gas Flow", (intRow & "_" & strRecord & "_" & "GGSOUR"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvSourceMassFlows.Variables(OLGAphase_enum.olgaOil, mirfvCounts), strRecord & " Oil Flow", (intRow & "_" & strRecord & "GLHLMA"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1
                        ivds.Add(mirfvSourceMassFlows.Variables(OLGAphase_enum.olgaWater, mirfvCounts), strRecord & " Water Flow", (intRow & "_" & strRecord & "GLWTMA"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1

                        'temperatures
                        strUnits = "C"

                        ivds.Add(mirfvSourceTemps.Variables(mirfvCounts), strRecord & " Temperature", (intRow & "_" & strRecord & "_" & "TM"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                        arrTag(intRow) = strUnits
                        intRow = intRow + 1

                        'compositional variables...

                        For k = 0 To mirfvComponentCount.Value - 1
                            strUnits = ""
                            strTag = " " & mitfvComponentNames.Values(k)
                            ' Sources carry one mole fraction per component, where boundaries
                            ' carry three sets of mass fractions.
                            ivds.Add(Me.mirfvOLGASourceMoleFracs.Variables(k, mirfvCounts), _
                                strRecord & strTag & " MoleFrac", (intRow & "_" & strRecord & "_" & strTag & "_MoleFraction"), strUnits, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            arrTag(intRow) = strUnits
                            intRow = intRow + 1
                        Next


                        ' The counter advances only for sources, which keeps it aligned with the
                        ' source order used in Update_OLGA_Gas_H2O_Fracs.
                        mirfvCounts = mirfvCounts + 1

                    End If
                End If
            Next
        Next i



        ' Controller rows are added only when control is on and at least one controller exists. If
        ' they are left out, their slots reserved in arrTag stay Nothing.
        If mirvControlOn.Value = ControlState_enum.On And mintControlCount > 0 Then
            Dim strTags() As String
            Dim RecordName1 As String
            strTags = Me.mitfvOLGAControlTags.Values
            strUnits = ""

            For j = 0 To CShort(mintControlCount - 1)
                RecordName1 = "$" & strTags(j)
                strTitle = strTitle & RecordName1 & " CONTR "
                ' Each controller output row has no unit, and its tag ends in "_CONTR", for
                ' example "40_$PC_CONTR".
                ivds.Add(Me.mirfvOlgaControllerOPs.Variables(j), RecordName1 & " Output", (intRow & "_" & RecordName1 & "_" & "CONTR"), strUnits & "", HYSYS.DataTableAccessMode_enum.dtam_Write)
                arrTag(intRow) = ""
                intRow = intRow + 1
            Next
        End If



        mtypOutputTable.pdt.StartTransfer()
        mtypOutputTable.tags = mtypOutputTable.pdt.WriteTags
        ' Units must already hold at least arrTag.Length elements. Otherwise Array.Copy raises an
        ' error, which is reported, and the function returns False.
        Array.Copy(arrTag, mtypOutputTable.Units, arrTag.Length)
        '******************************************************

        BuildCompositionalOutputTable = True

        Exit Function
errHandler:
        ' Any error after the lookup ends here and leaves the result False.
        ReportError("METHOD -- BuildCompositionalOutputTable: " & Err.Description)

    End Function

    Private Sub RecursiveGetOperation(ByRef objOper As Object, ByRef objFlowsheet As HYSYS.Flowsheet, ByVal strName As String)

        Dim strNames As Object
        Dim intCount As Integer

        On Error GoTo Error_Handler
        ' objOper serves both as the result and as a stop flag. Once it is set, later calls on
        ' sibling flowsheets do nothing, and the first match found depth-first wins.
        If objOper Is Nothing Then
            'get the operation names of this flowsheet
            strNames = objFlowsheet.Operations.Names

            'look for object in this flowsheet operations
            For intCount = 0 To UBound(strNames)
                ' The index of the matching name is used to fetch the operation, which relies on
                ' Names listing operations in the same order as Operations.
                If strNames(intCount) = strName Then
                    objOper = objFlowsheet.Operations.Item(intCount)
                    Exit For
                End If
            Next intCount

            'if not found in this flowsheet...
            If objOper Is Nothing Then
                'go to the other flowsheets
                Dim childFlowsheet As Flowsheet
                ' Child flowsheets are searched only when this flowsheet has no match. If no
                ' flowsheet matches, objOper stays Nothing.
                For Each childFlowsheet In objFlowsheet.Flowsheets
                    RecursiveGetOperation(objOper, childFlowsheet, strName)
                Next childFlowsheet
            End If
        End If

        Exit Sub
Error_Handler:
        ReportError("METHOD -- RecursiveGetOperation: " & Err.Description)
    End Sub

    Private Sub Update_OLGA_Gas_H2O_Fracs()

        Dim objStream As HYSYS.ProcessStream
        Dim objFluid As HYSYS.Fluid
        Dim dblGasFracs() As Double
        Dim dblLiqFracs() As Double
        Dim dblBoundGasFracs() As Double
        Dim dblBoundH2OFracs() As Double
        Dim i As Short
        Dim intCount As Short
        Dim intSourceCount As Short
        Dim boolInlet As Short
        Dim objStreams() As Object
        Dim dblCBArr() As Double
        Dim objLiqPhase As HYSYS.FluidPhase = Nothing
        Dim objVapPhase As HYSYS.FluidPhase = Nothing
        Dim objWaterPhase As HYSYS.FluidPhase = Nothing

        On Error GoTo errHandler

        ' intCount counts boundaries and intSourceCount counts sources, in the same
        ' inlet-then-outlet order as the table build, so each index points at the same stream's
        ' OLGA variables.
        intCount = 0 : intSourceCount = 0
        dblGasFracs = mirfvSourceGasFracs.Values 'must read current values or array will have only one element
        dblLiqFracs = mirfvSourceH2OFracs.Values
        dblBoundGasFracs = mirfvBoundaryGasFracs.Values 'must read current values or array will have only one element
        dblBoundH2OFracs = mirfvBoundaryH2OFracs.Values

        For boolInlet = 0 To 1
            If boolInlet = 0 Then
                objStreams = Me.miofvHYSYSInlets.Objects
                dblCBArr = mirfvInletBoundaryCB.Values
            Else
                objStreams = Me.miofvHYSYSOutlets.Objects
                dblCBArr = mirfvOutletSourceCB.Values
            End If

            For i = 0 To UBound(objStreams)
                If Not objStreams(i) Is Nothing Then
                    objStream = objStreams(i)
                    ' Phase values are read from a duplicated fluid of the stream, and the three
                    ' phase variables are filled for it.
                    objFluid = objStream.DuplicateFluid
                    Update_HYSYS_FluidPhases(objFluid, objLiqPhase, objVapPhase, objWaterPhase)

                    ' This is the same boundary test as in the table build. An outlet with flow of
                    ' zero or more, or an inlet with negative flow, is given gas fraction 1 and
                    ' water fraction 0. An outlet at 5 kg/s gets 1 and 0.
                    If (boolInlet = 0 And dblCBArr(i) = 1 Or (boolInlet = 1 And dblCBArr(i) <> 1)) Then
                        'boundary nodes
                        If (boolInlet = 1 And objStream.MassFlowValue >= 0) Or (boolInlet = 0 And objStream.MassFlowValue < 0) Then
                            'check for any flow reversals
                            dblBoundGasFracs(intCount) = 1 'boundary condition is all gas
                            dblBoundH2OFracs(intCount) = 0
                        Else
                            ' Otherwise the gas fraction is the fluid's mass vapour fraction, and
                            ' the water fraction is water mass flow over total mass flow. For
                            ' example, 2 kg/s of water in 10 kg/s gives 0.2.
                            dblBoundGasFracs(intCount) = objFluid.MassVapourFractionValue
                            ' With no water phase, or a total flow below 1E-15 in magnitude, the
                            ' water fraction is 0, which avoids dividing by zero.
                            If objWaterPhase Is Nothing Or Abs(objFluid.MassFlowValue) < 1E-15 Then
                                dblBoundH2OFracs(intCount) = 0
                            Else
                                dblBoundH2OFracs(intCount) = objWaterPhase.MassFlowValue / objFluid.MassFlowValue
                            End If
                        End If
                        intCount = intCount + 1
                    Else
                        ' For sources, an outlet with strictly positive flow or an inlet with
                        ' negative flow is marked -1 in both arrays. An outlet at exactly zero
                        ' flow falls through to the calculation, unlike the boundary test.
                        If (boolInlet = 1 And objStream.MassFlowValue > 0) Or (boolInlet = 0 And objStream.MassFlowValue < 0) Then
                            'check for flow reversals
                            dblGasFracs(intSourceCount) = -1
                            dblLiqFracs(intSourceCount) = -1
                        Else
                            ' The gas fraction excludes water: |vapour| / (|light liquid| +
                            ' |vapour|). For example, 3 and 1 kg/s give 0.75. When the signed sum
                            ' of the two flows is zero, the value read at the start is kept.
                            If objFluid.LightLiquidPhase.MassFlowValue + objFluid.VapourPhase.MassFlowValue <> 0 Then dblGasFracs(intSourceCount) = Abs(objFluid.VapourPhase.MassFlowValue) / (Abs(objFluid.LightLiquidPhase.MassFlowValue) + Abs(objFluid.VapourPhase.MassFlowValue))
                            If objWaterPhase Is Nothing Or Abs(objFluid.MassFlowValue) < 1E-15 Then
                                dblLiqFracs(intSourceCount) = 0
                            Else
                                dblLiqFracs(intSourceCount) = objWaterPhase.MassFlowValue / objFluid.MassFlowValue
                            End If
                        End If
                        intSourceCount = intSourceCount + 1
                    End If
                End If
            Next i
        Next boolInlet

        ' The whole arrays are written back. Entries for streams not visited keep the values read
        ' at the start.
        Call mirfvSourceGasFracs.SetValues(dblGasFracs)
        Call mirfvSourceH2OFracs.SetValues(dblLiqFracs)
        Call mirfvBoundaryGasFracs.SetValues(dblBoundGasFracs)
        Call mirfvBoundaryH2OFracs.SetValues(dblBoundH2OFracs)

        Exit Sub

errHandler:
        ReportError("METHOD -- Update_OLGA_Gas_H2O_Fracs: " & Err.Description)
    End Sub

    'function to return the fluid that corresponds to the reference stream in HYSYS
    Private Function Update_HYSYS_Reference_Fluid() As HYSYS.Fluid

        On Error GoTo errHandler

        Update_HYSYS_Reference_Fluid = Nothing
        ' With no reference stream and no inlets, the result is Nothing.
        If (mobjHYSYSRefStream Is Nothing) And (mintInletCount <= 0) Then Exit Function

        Dim objFluid As HYSYS.Fluid
        Dim objStream As HYSYS.ProcessStream
        Dim j As Short


        'if there is no reference stream there can not be more than one inlet,
        'so cope here with regular summing of all inlets
        If (mobjHYSYSRefStream Is Nothing) Then
            ' Without a reference stream, the result starts from a copy of the first inlet's
            ' fluid, whatever its flow. An empty first slot raises an error, which is reported,
            ' and the function returns Nothing.
            objStream = miofvHYSYSInlets.Objects(0)
            objFluid = objStream.DuplicateFluid
            'combine all inlet mass flows that are unequal to zero into one fluid
            For j = 1 To mintInletCount - 1
                objStream = miofvHYSYSInlets.Objects(j)
                If Not objStream Is Nothing Then
                    ' Later inlets are merged in only when they are connected and their mass flow
                    ' is not zero.
                    If objStream.MassFlowValue <> 0 Then objFluid.AddFluid(objStream.DuplicateFluid)
                End If
            Next j
        Else
            ' A reference stream, when present, is used alone and every inlet is ignored.
            objFluid = mobjHYSYSRefStream.DuplicateFluid
        End If

        Update_HYSYS_Reference_Fluid = objFluid

        Exit Function

errHandler:
        ReportError("METHOD -- Update_HYSYS_Reference_Fluid: " & Err.Description)
    End Function

    Private Function Update_HYSYS_MudReference_Fluid() As HYSYS.Fluid


        ' The result is set to Nothing before error handling starts, so a missing mud stream or
        ' any failure returns Nothing.
        Update_HYSYS_MudReference_Fluid = Nothing

        On Error GoTo errHandler

        If mobjHYSYSMudRefStream Is Nothing Then Exit Function

        Update_HYSYS_MudReference_Fluid = mobjHYSYSMudRefStream.DuplicateFluid

        Exit Function

errHandler:
        ReportError("METHOD -- Update_HYSYS_MudReference_Fluid: " & Err.Description)
    End Function

End Class 'OLGA
End Namespace
