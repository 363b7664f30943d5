' Builds or rebuilds the data table through which the OLGA link writes its values, with one row
' per value for each connected boundary, source and controller, and then reads the current server
' values for the matching tags. BuildOutputTable finds or creates the table named after the
' container, stops transfer, clears the definitions and re-adds rows in a fixed order: inlets,
' then outlets, then controllers. For each row it stores the unit table in a parallel array
' indexed by the row's numeric tag prefix, and it adds the OLGA variable name to tag_list. The
' table's write tags and that unit array are kept in mtypOutputTable. mboolUpdateOLGAOutputs is
' raised only after the server read succeeds.
Namespace OLGAPipeline
Partial Public Class OLGA

    ''' <summary>
    ''' Returns False when the table cannot be found or created, when the compositional position
    ''' check fails, or when the server read fails. Otherwise it returns True.
    ''' </summary>
    Private Function BuildOutputTable() As Boolean
        Dim strUnitOpTags As String = ""

        ' tag_list is emptied so that the later GetServerData call asks only for tags registered
        ' by this build, and none from an earlier one.
        tag_list.Clear()

        On Error GoTo ErrHandler

        ' The result starts as True, and each failure path below sets it back to False before
        ' leaving.
        BuildOutputTable = True

        Dim strTableTitle As String
        Dim indx As Short

        strTableTitle = mobjContainer.name & " OLGA Output"

        On Error Resume Next

        ' Clearing pdt first stops a table left from an earlier call from hiding a failed lookup
        ' on the next line.
        mtypOutputTable.pdt = Nothing
        mtypOutputTable.pdt = mobjContainer.SimulationCase.DataTables.Item(strTableTitle)

        If mtypOutputTable.pdt Is Nothing Then mtypOutputTable.pdt = mobjContainer.SimulationCase.DataTables.Add(strTableTitle)

        ' If both the lookup and the Add failed, the function returns False before transfer is
        ' stopped or any definition is touched.
        If mtypOutputTable.pdt Is Nothing Then BuildOutputTable = False : Exit Function

        ' Transfer stays stopped while the definitions are removed and re-added. It is restarted
        ' after the last row is added, or when the position check below fails.
        mtypOutputTable.pdt.EndTransfer()
        With mtypOutputTable.pdt.VarDefinitions
            ' Every call removes all definitions and rebuilds them, so row positions depend only
            ' on the traversal order below and never on earlier builds.
            .RemoveAll()

            Dim numvars As Integer
            numvars = 0
            ' Bvarcount is the running row index. It starts at VB's default of 0 and carries on
            ' through both passes and the controller loop, so it is the prefix of every row tag
            ' and the index into unitsarray.
            Dim varcount As Short, Bvarcount As Short
            Dim boundarycount As Short

            boundarycount = 0
            varcount = 0
            ' numvars sizes unitsarray. Each source contributes 8 rows, each boundary 8 (or 9 with
            ' drilling fluid), and each controller 1. For example, 2 sources, 1 boundary with
            ' drilling fluid and 1 controller give 16 + 9 + 1 = 26.
            numvars = numvars + mintSourceCount * 8
            ' SourceOutputVarEnd and BoundaryOutputVarEnd record how many fixed rows each source
            ' or boundary gets, not counting component rows. Drilling fluid raises the boundary
            ' figure to 9 for the extra mud row.
            SourceOutputVarEnd = 8
            If DrillingFluidInUse = True Then
                BoundaryOutputVarEnd = 9
                numvars = numvars + mintBoundaryCount * 9
            Else
                BoundaryOutputVarEnd = 8
                numvars = numvars + mintBoundaryCount * 8
            End If
            numvars = numvars + mintControlCount * 1
            ' Compositional runs add one mole fraction row per component for each source and
            ' three mass fraction rows per component for each boundary.
            If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then numvars = numvars + (mintSourceCount + 3 * mintBoundaryCount) * mirfvComponentCount.Value

            ' Continuing the example as a compositional run with 3 components adds (2 + 3*1) * 3 =
            ' 15, so numvars is 41 and the valid indices are 0 to 40.
            Dim unitsarray(numvars - 1) As String
            Dim unittab As String
            Dim source_counter As Short
            source_counter = 0 : boundarycount = 0
            Dim tmp_value() As Double, tmp_names() As String, tmp_obj() As Object
            Dim w As Short, whatobject As String, whatTag As String
            If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
                ' The position check runs before any row is added. On failure transfer is
                ' restarted so the table is not left stopped, though its definitions have already
                ' been removed.
                If Not CheckPositions(True) Then BuildOutputTable = False : mtypOutputTable.pdt.StartTransfer() : Exit Function
            End If
            ' Pass 0 reads the inlet arrays and pass 1 the outlet arrays. Within a pass, the
            ' object, OLGA tag and flag arrays are read in parallel by varcount.
            For w = 0 To 1 'NEU 0: erster durchgang checkt boundaries. bei zweitem durchgang gehts dann auch um die Quellen
                If w = 0 Then
                    tmp_obj = miofvHYSYSInlets.Objects
                    tmp_names = mitfvOLGAInletTags.Values
                    tmp_value = mirfvInletBoundaryCB.Values
                Else
                    tmp_obj = miofvHYSYSOutlets.Objects
                    tmp_names = mitfvOLGAOutletTags.Values
                    tmp_value = mirfvOutletSourceCB.Values
                End If

                For varcount = 0 To UBound(tmp_obj)
                    ' A slot with no object gets no row and does not advance boundarycount,
                    ' source_counter or Bvarcount.
                    If Not (tmp_obj(varcount) Is Nothing) Then
                        whatobject = tmp_names(varcount)
                        strUnitOpTags = strUnitOpTags & whatobject
                        ' An inlet becomes a boundary when its flag equals 1, while an outlet
                        ' becomes a boundary when its flag is anything other than 1. For example,
                        ' flag 0 makes an inlet a source and an outlet a boundary.
                        If (w = 0 And tmp_value(varcount) = 1) Or (w = 1 And tmp_value(varcount) <> 1) Then 'NEU BoundaryType= PQ Funktion; Variablen in der Tabelle einfügen
                            ' Every row follows the same steps. It fetches the unit table for the
                            ' OLGA tag, adds a write-access row whose tag is Bvarcount_object_TAG
                            ' (for example 3_obj_PTBOU when Bvarcount is 3), stores the unit at
                            ' index Bvarcount, advances Bvarcount, and registers the OLGA tag with
                            ' value 0.
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".PTBOU")
                            strUnitOpTags = strUnitOpTags & " PTBOU DGGDPB DGLTHLDPB DGLTWTDPB GGBOU GLTHLBOU GLTWTBOU TMBOU "
                            ' boundarycount indexes the boundary arrays and keeps counting across
                            ' both passes, so boundaries found on outlets are numbered after those
                            ' found on inlets.
                            .Add(mirfvBoundaryPress.Variables(boundarycount), whatobject + " Pressure", CStr(Bvarcount) + "_" + whatobject + "_PTBOU", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".PTBOU", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".DGGDPB")
                            ' The derivative and mass-flow arrays are indexed by phase first and
                            ' boundary second. The three rows always follow the order gas, oil,
                            ' water.
                            .Add(mirfvBoundaryDerivs.Variables(OLGAphase_enum.olgaGas, boundarycount), whatobject + " DGGDPB", CStr(Bvarcount) + "_" + whatobject + "_DGGDPB", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".DGGDPB", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".DGLTHLDPB")
                            .Add(mirfvBoundaryDerivs.Variables(OLGAphase_enum.olgaOil, boundarycount), whatobject + " DGLTHLDPB", CStr(Bvarcount) + "_" + whatobject + "_DGLTHLDPB", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".DGLTHLDPB", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".DGLTWTDPB")
                            .Add(mirfvBoundaryDerivs.Variables(OLGAphase_enum.olgaWater, boundarycount), whatobject + " DGLTWTDPB", CStr(Bvarcount) + "_" + whatobject + "_DGLTWTDPB", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".DGLTWTDPB", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".GGBOU")
                            .Add(mirfvBoundaryMassFlows.Variables(OLGAphase_enum.olgaGas, boundarycount), whatobject + " Gas Flow", CStr(Bvarcount) + "_" + whatobject + "_GGBOU", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".GGBOU", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".GLTHLBOU")
                            .Add(mirfvBoundaryMassFlows.Variables(OLGAphase_enum.olgaOil, boundarycount), whatobject + " Oil Flow", CStr(Bvarcount) + "_" + whatobject + "_GLTHLBOU", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".GLTHLBOU", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".GLTWTBOU")
                            .Add(mirfvBoundaryMassFlows.Variables(OLGAphase_enum.olgaWater, boundarycount), whatobject + " Water Flow", CStr(Bvarcount) + "_" + whatobject + "_GLTWTBOU", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".GLTWTBOU", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".TMBOU")
                            .Add(mirfvBoundaryTemps.Variables(boundarycount), whatobject + " Temperature", CStr(Bvarcount) + "_" + whatobject + "_TMBOU", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".TMBOU", 0)
                            ' On the server side, each phase's mass fractions are a single tag
                            ' (XGM, XHM, XWM). In the table they become one row per component per
                            ' phase, with an empty unit string.
                            If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
                                tag_list.Add(whatobject & ".XGM", 0)
                                tag_list.Add(whatobject & ".XHM", 0)
                                tag_list.Add(whatobject & ".XWM", 0)
                                ' The three loops add gas, then oil, then water fractions. With 3
                                ' components that makes 9 rows per boundary, matching the 3 *
                                ' mintBoundaryCount * component term in numvars.
                                For indx = 0 To mirfvComponentCount.Value - 1
                                    unittab = ""
                                    whatTag = " " & mitfvComponentNames.Values(indx)
                                    .Add(mirfvBoundaryGasMassFracs.Variables(indx, boundarycount), whatobject & whatTag & " GasMassFrac", CStr(Bvarcount) & "_" & whatobject & "_" & whatTag & "_GAS_MASS_FRACTION", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                                    unitsarray(Bvarcount) = unittab
                                    Bvarcount = Bvarcount + 1
                                Next
                                For indx = 0 To mirfvComponentCount.Value - 1
                                    unittab = ""
                                    whatTag = " " & mitfvComponentNames.Values(indx)
                                    .Add(mirfvBoundaryOilMassFracs.Variables(indx, boundarycount), whatobject & whatTag & " OilMassFrac", CStr(Bvarcount) & "_" & whatobject & "_" & whatTag & "_OIL_MASS_FRACTION", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                                    unitsarray(Bvarcount) = unittab
                                    Bvarcount = Bvarcount + 1
                                Next
                                For indx = 0 To mirfvComponentCount.Value - 1
                                    unittab = ""
                                    whatTag = " " & mitfvComponentNames.Values(indx)
                                    .Add(mirfvBoundaryWaterMassFracs.Variables(indx, boundarycount), whatobject & whatTag & " WaterMassFrac", CStr(Bvarcount) & "_" & whatobject & "_" & whatTag & "_WATER_MASS_FRACTION", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                                    unitsarray(Bvarcount) = unittab
                                    Bvarcount = Bvarcount + 1
                                Next
                            End If
                            'NEU StartIndex für Mudflows im Boundary
                            If DrillingFluidInUse = True Then
                                Dim strDrillingFluidName As String
                                ' Water-based drilling fluid uses GTWMUD, and any other type uses
                                ' GTOMUD. The chosen tag names the unit lookup, the row tag and
                                ' the registered server tag.
                                If mDrillingFluidType = OLGADrillingFluid_enum.Water Then
                                    strDrillingFluidName = "GTWMUD"
                                Else
                                    strDrillingFluidName = "GTOMUD"
                                End If
                                strUnitOpTags = strUnitOpTags & " " & strDrillingFluidName & " "
                                unittab = mobjOlgaClient.GetUnitTable(whatobject + "." + strDrillingFluidName)
                                ' The mud flow is always taken from index 0 of the mud mass-flow
                                ' array for this boundary, giving the ninth row counted in
                                ' numvars.
                                .Add(
                                    mirfvBoundaryMudMassFlows.Variables(0, boundarycount), whatobject + " Mud Flow", CStr(Bvarcount) + "_" + whatobject + "_" + strDrillingFluidName, unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                                unitsarray(Bvarcount) = unittab
                                Bvarcount = Bvarcount + 1
                                tag_list.Add(whatobject + "." + strDrillingFluidName, 0)
                            End If
                            'NEU ENDE StartIndex für Mudflows im Boundary
                            boundarycount = boundarycount + 1
                        Else
                            ' The source rows follow the same pattern as the boundary rows, but
                            ' are indexed by source_counter into the source pressure, derivative,
                            ' mass-flow and temperature arrays.
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".PT")
                            strUnitOpTags = strUnitOpTags & " PT DPDGGS DPDGLTHLS DPDGLTWTS GGSOUR GLHLMA GLWTMA TM "
                            .Add(mirfvSourcePress.Variables(source_counter), whatobject + " Pressure", CStr(Bvarcount) + "_" + whatobject + "_PT", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".PT", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".DPDGGS")
                            .Add(mirfvSourceDerivs.Variables(OLGAphase_enum.olgaGas, source_counter), whatobject + " DPDGGS", CStr(Bvarcount) + "_" + whatobject + "_DPDGGS", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".DPDGGS", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".DPDGLTHLS")
                            .Add(mirfvSourceDerivs.Variables(OLGAphase_enum.olgaOil, source_counter), whatobject + " DPDGLTHLS", CStr(Bvarcount) + "_" + whatobject + "_DPDGLTHLS", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".DPDGLTHLS", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".DPDGLTWTS")
                            .Add(mirfvSourceDerivs.Variables(OLGAphase_enum.olgaWater, source_counter), whatobject + " DPDGLTWTS", CStr(Bvarcount) + "_" + whatobject + "_DPDGLTWTS", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".DPDGLTWTS", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".GGSOUR")
                            .Add(mirfvSourceMassFlows.Variables(OLGAphase_enum.olgaGas, source_counter), whatobject + " Gas Flow", CStr(Bvarcount) + "_" + whatobject + "_GGSOUR", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".GGSOUR", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".GLHLMA")
                            .Add(mirfvSourceMassFlows.Variables(OLGAphase_enum.olgaOil, source_counter), whatobject + " Oil Flow", CStr(Bvarcount) + "_" + whatobject + "GLHLMA", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".GLHLMA", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".GLWTMA")
                            .Add(mirfvSourceMassFlows.Variables(OLGAphase_enum.olgaWater, source_counter), whatobject + " Water Flow", CStr(Bvarcount) + "_" + whatobject + "GLWTMA", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".GLWTMA", 0)
                            unittab = mobjOlgaClient.GetUnitTable(whatobject & ".TM")
                            .Add(mirfvSourceTemps.Variables(source_counter), whatobject + " Temperature", CStr(Bvarcount) + "_" + whatobject + "_TM", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                            unitsarray(Bvarcount) = unittab
                            Bvarcount = Bvarcount + 1
                            tag_list.Add(whatobject & ".TM", 0)
                            If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
                                ' One composition tag Z is registered per source, while the table
                                ' gets one mole-fraction row per component with an empty unit.
                                ' With 3 components that adds 3 rows, matching the source part of
                                ' the compositional term.
                                tag_list.Add(whatobject & ".Z", 0)
                                For indx = 0 To mirfvComponentCount.Value - 1
                                    unittab = ""
                                    whatTag = " " & mitfvComponentNames.Values(indx)
                                    .Add(mirfvOLGASourceMoleFracs.Variables(indx, source_counter), whatobject & whatTag & " MoleFrac", CStr(Bvarcount) & "_" & whatobject & "_" & whatTag & "_MoleFraction", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                                    unitsarray(Bvarcount) = unittab
                                    Bvarcount = Bvarcount + 1
                                Next
                            End If
                            ' source_counter advances only in this branch, so source arrays are
                            ' filled in the order sources are found across both passes.
                            source_counter = source_counter + 1

                        End If
                    End If
                Next
            Next
            'STEUERVARIABLEN
            Dim ControlName As String

            ' Controller rows are added only while control is on and controllers exist. numvars
            ' counts controllers either way, so trailing unitsarray slots then stay unset.
            If (mirvControlOn.Value = ControlState_enum.On) And mintControlCount > 0 Then

                Dim controllername() As String
                controllername = mitfvOLGAControlTags.Values
                unittab = ""

                For varcount = 0 To mintControlCount - 1
                    ControlName = controllername(varcount)
                    strUnitOpTags = strUnitOpTags & ControlName & " CONTR "
                    ' Each controller adds one output row with an empty unit, tagged
                    ' Bvarcount_name_CONTR, and registers name.CONTR for the server read.
                    .Add(mirfvOlgaControllerOPs.Variables(varcount), ControlName & " Output", CStr(Bvarcount) & "_" & ControlName & "_CONTR", unittab, HYSYS.DataTableAccessMode_enum.dtam_Write)
                    unitsarray(Bvarcount) = unittab
                    Bvarcount = Bvarcount + 1
                    tag_list.Add(ControlName & ".CONTR", 0)
                Next
            End If

            ' Transfer restarts only after the last row is added, and WriteTags is read after
            ' that, so the stored tags cover the full rebuilt definition set.
            mtypOutputTable.pdt.StartTransfer()

            mtypOutputTable.tags = mtypOutputTable.pdt.WriteTags
            ' Units is indexed by the order in which rows were added, which matches the numeric
            ' prefix in each row's tag.
            mtypOutputTable.Units = unitsarray
        End With

        ' GetServerData fills tag_list with the current server values. On failure
        ' mboolUpdateOLGAOutputs is left unchanged, the trace message is set and False returned.
        If Not mobjOlgaClient.GetServerData(tag_list) Then
            mstrTraceMsg = " Some error occured! Most likely the server has stopped"
            BuildOutputTable = False
            Exit Function
        End If
        'NEU_Tag_Daten aus Server holen
        mboolUpdateOLGAOutputs = True

        'transfer output data to olga

        Exit Function

ErrHandler:
        ' The error is reported with its description. The function then leaves with whatever
        ' result had already been assigned.
        ReportError("METHOD -- BuildOutputTable: " & Err.Description)
        Exit Function
    End Function

End Class
End Namespace
