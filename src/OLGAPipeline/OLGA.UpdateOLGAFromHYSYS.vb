' Copies the current state of the linked HYSYS inlet and outlet streams into the vectors OLGA
' reads for its sources and boundaries. After a count refresh, it sizes the inlet and outlet
' mass-flow vectors to match the stream lists. It then fills the source vectors and the boundary
' vectors in two passes, each with its own running index. Inlets flagged as boundaries and outlets
' not flagged as sources become boundaries, and the remaining linked streams become sources.
' Pressure and temperature come from each stream, blank gas and water fractions fall back to 1 and
' 0, and compositional models finish with a separate composition update.
Option Strict Off
Option Explicit On

Imports System.Math
Imports Microsoft.VisualBasic.MsgBoxResult
Imports AspenOPCSimClient

Namespace OLGAPipeline
Partial Public Class OLGA

#Region "  HYSYS Pipe Link Vars"
#End Region '  HYSYS Pipe Link Vars

#Region "  Take OLGA MassFlows P&T"

    ''' <summary>
    ''' Relies on UpdateSourceBoundaryCount having set mintSourceCount and mintBoundaryCount, which
    ''' size the arrays that the loops below index with a counter running up to the number of
    ''' matching streams. Any runtime error is passed to ReportError and execution resumes at the
    ''' next statement, so a failure in one section does not stop the later ones.
    ''' </summary>
    Sub Update_OLGA_Inlet_T_P_Outlet_T_From_HYSYS()
        '-----------------------------------------------------------
        'PURPOSE:       Set OLGA source and boundary values from HYSYS
        '-----------------------------------------------------------

        On Error GoTo myError
        Dim rFlows() As Double
        Dim rTemperatures() As Double
        Dim arIG() As Double, arIW() As Double
        Dim arSP() As Double
        Dim i As Short
        Dim intSCount As Short

        '------------------------------INLET MASS FLOW SECTION--------------------------------------
        '       Setting of Inlet Mass Flows
        '-------------------------------------------------------------------------------------------
        'Check for a resize of pipes
        UpdateSourceBoundaryCount()

        ' An empty vector (first-dimension upper bound -1) is sized directly; otherwise it is
        ' rebuilt only when its size no longer matches the inlet list.
        If UBound(mirfvInletMassFlows.Values, 1) > -1 Then
            ' The second dimension is compared with the inlet upper bound, so a change in the
            ' number of linked inlets triggers an erase and a fresh sizing.
            If UBound(mirfvInletMassFlows.Values, 2) <> UBound(miofvHYSYSInlets.Objects, 1) Then
                'Source/Boundary Resizing Occured, so need to re-initialize
                mirfvInletMassFlows.Erase()
                mirfvInletMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1), 3)
            End If
        Else
            mirfvInletMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1), 3)
        End If
        ' The gas vector's size alone decides whether the oil and water vectors are erased and
        ' resized along with it.
        If UBound(mirfvInletGasMassFlows.Values, 1) > -1 Then
            If UBound(mirfvInletGasMassFlows.Values, 1) <> UBound(miofvHYSYSInlets.Objects, 1) Then
                'Source/Boundary Resizing Occured, so need to re-initialize
                mirfvInletGasMassFlows.Erase()
                mirfvInletGasMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1))
                mirfvInletOilMassFlows.Erase()
                mirfvInletOilMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1))
                mirfvInletWaterMassFlows.Erase()
                mirfvInletWaterMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1))
            End If
        Else
            mirfvInletGasMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1))
            mirfvInletOilMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1))
            mirfvInletWaterMassFlows.SetBounds(UBound(miofvHYSYSInlets.Objects, 1))
        End If

        '----------------------OUTLET MASS FLOW SECTION---------------------------------------------------------------------------
        '       Setting of Outlet Mass Flows
        '-------------------------------------------------------------------------------------------------------------------------
        If UBound(mirfvOutletMassFlows.Values, 1) > -1 Then
            ' Same check as for the inlets, made against the outlet list.
            If UBound(mirfvOutletMassFlows.Values, 2) <> UBound(miofvHYSYSOutlets.Objects, 1) Then
                'Source/Boundary Resizing Occured, so need to re-initialize
                mirfvOutletMassFlows.Erase()
                mirfvOutletMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1), 3)
            End If
        Else
            mirfvOutletMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1), 3)
        End If
        ' The outlet gas vector's size alone decides whether the oil, water and mud vectors are
        ' rebuilt as well.
        If UBound(mirfvOutletGasMassFlows.Values, 1) > -1 Then
            If UBound(mirfvOutletGasMassFlows.Values, 1) <> UBound(miofvHYSYSOutlets.Objects, 1) Then
                'Source/Boundary Resizing Occured, so need to re-initialize
                mirfvOutletGasMassFlows.Erase()
                mirfvOutletGasMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
                mirfvOutletOilMassFlows.Erase()
                mirfvOutletOilMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
                mirfvOutletWaterMassFlows.Erase()
                mirfvOutletWaterMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
                mirfvOutletMudMassFlowsVec.Erase()
                mirfvOutletMudMassFlowsVec.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
            End If
        Else
            mirfvOutletGasMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
            mirfvOutletOilMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
            mirfvOutletWaterMassFlows.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
            mirfvOutletMudMassFlowsVec.SetBounds(UBound(miofvHYSYSOutlets.Objects, 1))
        End If
        '------------------------------SOURCES SECTION--------------------------------------
        'Setting of Pressure, GasFraction, Temperature
        '-------------------------------------------------------------------------------------------
        If mintSourceCount > 0 Then
            ' ReDim without Preserve gives zero-filled arrays on every call; each entry is then
            ' seeded with the measured source pressure below.
            ReDim mdblLastSPressures(0 To mintSourceCount - 1)
            ReDim mdblEstSPressures(0 To mintSourceCount - 1)

            mirfvSourceGasFracs.SetBounds(mintSourceCount)
            mirfvSourceH2OFracs.SetBounds(mintSourceCount)
            mirfvSourcePress.SetBounds(mintSourceCount)
            mirfvSourceTemps.SetBounds(mintSourceCount)

            ' Source mass flows take 3 as a second argument, like the inlet and outlet mass flows.
            mirfvSourceMassFlows.SetBounds(mintSourceCount, 3)

            ' The loops work on local arrays taken from the vectors, which are written back once
            ' both loops finish.
            arIG = mirfvSourceGasFracs.Values
            arIW = mirfvSourceH2OFracs.Values
            arSP = mirfvSourcePress.Values
            rTemperatures = mirfvSourceTemps.Values

            ' One counter spans both loops, so inlet sources take the first indexes in inlet order
            ' and outlet sources follow. Example: inlet boundary flags [1,0,0] and outlet source
            ' flags [0,1] give sources inlet 1→0, inlet 2→1, outlet 1→2.
            intSCount = 0

            For i = 0 To UBound(miofvHYSYSInlets.Objects, 1)
                ' Slots holding Nothing are skipped without using an index, so gaps in the stream
                ' list leave no gaps in the source arrays.
                If Not miofvHYSYSInlets.Objects(i) Is Nothing Then
                    ' An inlet whose boundary flag is anything other than 1 is treated as a
                    ' source.
                    If mirfvInletBoundaryCB.Values(i) <> 1 Then

                        ' A gas fraction still holding the HYSYS empty marker becomes 1.0; any
                        ' other value is kept.
                        arIG(intSCount) = IIf(arIG(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 1.0#, arIG(intSCount))
                        ' An empty water fraction becomes 0.0; any other value is kept.
                        arIW(intSCount) = IIf(arIW(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 0.0#, arIW(intSCount))

                        arSP(intSCount) = miofvHYSYSInlets.Objects(i).PressureValue
                        ' Last and estimated pressures both start equal to the pressure just read
                        ' for this source.
                        mdblLastSPressures(intSCount) = arSP(intSCount)
                        mdblEstSPressures(intSCount) = arSP(intSCount)
                        rTemperatures(intSCount) = miofvHYSYSInlets.Objects(i).TemperatureValue

                        intSCount = intSCount + 1
                    End If
                End If
            Next i

            For i = 0 To UBound(miofvHYSYSOutlets.Objects, 1)
                If Not miofvHYSYSOutlets.Objects(i) Is Nothing Then
                    ' Outlets join the sources only when their source flag is exactly 1, the
                    ' reverse of the inlet test above.
                    If mirfvOutletSourceCB.Values(i) = 1 Then

                        arIG(intSCount) = IIf(arIG(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 1.0#, arIG(intSCount))
                        arIW(intSCount) = IIf(arIW(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 0.0#, arIW(intSCount))

                        arSP(intSCount) = miofvHYSYSOutlets.Objects(i).PressureValue
                        mdblLastSPressures(intSCount) = arSP(intSCount)
                        mdblEstSPressures(intSCount) = arSP(intSCount)
                        rTemperatures(intSCount) = miofvHYSYSOutlets.Objects(i).TemperatureValue

                        intSCount = intSCount + 1
                    End If
                End If
            Next i

            ' Assigning back through Values stores the filled arrays in the vectors.
            mirfvSourceGasFracs.Values = arIG
            mirfvSourceH2OFracs.Values = arIW
            mirfvSourcePress.Values = arSP
            mirfvSourceTemps.Values = rTemperatures

        End If
        '------------------------------BOUNDARY SECTION--------------------------------------
        '       Setting of GasFraction, Temperature
        '-------------------------------------------------------------------------------------------
        If mintBoundaryCount > 0 Then

            ' Mud mass flows take 1 as the second argument, where the other mass flows take 3.
            mirfvBoundaryMassFlows.SetBounds(mintBoundaryCount, 3)
            mirfvBoundaryMudMassFlows.SetBounds(mintBoundaryCount, 1)

            ' Three rows per boundary, zero-filled on each call by ReDim.
            ReDim mdblLastBFlows(0 To 2, 0 To mintBoundaryCount - 1)
            ReDim mdblEstBFlows(0 To 2, 0 To mintBoundaryCount - 1)

            mirfvBoundaryTypes.SetBounds(mintBoundaryCount)
            mirfvBoundaryGasFracs.SetBounds(mintBoundaryCount)
            mirfvBoundaryH2OFracs.SetBounds(mintBoundaryCount)
            mirfvBoundaryTemps.SetBounds(mintBoundaryCount)
            ' Boundary pressures are sized here but not filled by this method.
            mirfvBoundaryPress.SetBounds(mintBoundaryCount)

            ' rFlows receives the boundary types, and each boundary found is given type 1.0.
            rFlows = mirfvBoundaryTypes.Values
            arIG = mirfvBoundaryGasFracs.Values
            arIW = mirfvBoundaryH2OFracs.Values
            rTemperatures = mirfvBoundaryTemps.Values

            ' The counter restarts, so boundaries are numbered from 0, with inlet boundaries first
            ' and outlet ones after. With the flags in the earlier example, inlet 0 becomes
            ' boundary 0 and outlet 0 becomes boundary 1.
            intSCount = 0

            For i = 0 To UBound(miofvHYSYSInlets.Objects, 1)
                If Not miofvHYSYSInlets.Objects(i) Is Nothing Then
                    ' This is the mirror of the source test: only inlets flagged exactly 1 are
                    ' boundaries.
                    If mirfvInletBoundaryCB.Values(i) = 1 Then
                        rFlows(intSCount) = 1.0#
                        arIG(intSCount) = IIf(arIG(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 1.0#, arIG(intSCount))
                        arIW(intSCount) = IIf(arIW(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 0.0#, arIW(intSCount))
                        ' Boundaries take only temperature from the stream; no pressure is read
                        ' here.
                        rTemperatures(intSCount) = miofvHYSYSInlets.Objects(i).TemperatureValue
                        intSCount = intSCount + 1
                    End If
                End If
            Next i

            For i = 0 To UBound(miofvHYSYSOutlets.Objects, 1)
                If Not miofvHYSYSOutlets.Objects(i) Is Nothing Then
                    ' Outlets whose source flag is anything but 1 are boundaries.
                    If mirfvOutletSourceCB.Values(i) <> 1 Then
                        rFlows(intSCount) = 1.0#
                        arIG(intSCount) = IIf(arIG(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 1.0#, arIG(intSCount))
                        arIW(intSCount) = IIf(arIW(intSCount) = HYSYS.EmptyValue_enum.HEmpty, 0.0#, arIW(intSCount))
                        rTemperatures(intSCount) = miofvHYSYSOutlets.Objects(i).TemperatureValue
                        intSCount = intSCount + 1
                    End If
                End If
            Next i

            mirfvBoundaryTypes.Values = rFlows
            mirfvBoundaryGasFracs.Values = arIG
            mirfvBoundaryH2OFracs.Values = arIW
            mirfvBoundaryTemps.Values = rTemperatures

        End If

        'Set the Compositional Info
        If mirvCompositionalType = OLGACompositional_enum.COMPOSITIONAL Then
            ' Runs only for compositional models, after the source and boundary vectors have been
            ' set.
            Update_OLGA_Compositional_From_HYSYS()
        End If

        ' Leaves before the handler, so a normal run reports no error.
        Exit Sub

myError:
        Dim strErr As String
        strErr = "METHOD -- Update_OLGA_Inlet_T_P_Outlet_T_From_HYSYS: " & Err.Description
        ReportError(strErr)
        ' Resume Next continues at the statement after the one that failed, so the method keeps
        ' filling later sections rather than stopping.
        Resume Next
    End Sub

#End Region

#Region "  OLGA Boundary Massflows"

#End Region

#Region "  OLGA Source Massflows"

#End Region

#Region "  OLGA Inlet Massflows"

#End Region

#Region "  OLGA Inlet Gas Massflows"

#End Region

#Region "  OLGA Inlet Oil Massflows"

#End Region

#Region "  OLGA Inlet Water Massflows"

#End Region

#Region "  OLGA Outlet Massflows"

#End Region

#Region "  OLGA Outlet Gas Massflows"

#End Region

#Region "  OLGA Outlet Oil Massflows"

#End Region

#Region "  OLGA Outlet Water Massflows"

#End Region

#Region "  OLGA Outlet Mud Massflows"

#End Region

#Region "  OLGA Source Pressures"

#End Region

#Region "  OLGA Boundary Pressures"

#End Region

End Class
End Namespace
