' Couples HYSYS streams with an OLGA pipeline model through mobjOlgaClient. It registers node and
' source tags for derivatives, sends input-table values after converting percentages and flow
' signs, and moves OLGA's end time forward. It then writes OLGA boundary mass flows and source
' pressures back into the HYSYS streams, taking them directly or interpolating between OLGA
' intervals. Every method walks the inlet table first and then the outlet table, and classifies
' each row the same way: an inlet with CB = 1 or an outlet with CB ≠ 1 is a boundary, and any
' other row is a source. Boundary and source indices are counted positionally in that order, so
' this classification and order must stay identical in every method.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms


Imports HYSYS
Imports UnitSet
Imports System.Math


Namespace OLGAPipeline

Partial Public Class OLGA
    'object variables

    'derivatives stuff


#Region "passed in data"

#End Region


#Region "trace data"

#End Region


#Region "OLGA client stuff"

#End Region

#Region "Step Method and Helper Functions for Step"

    ''' <summary>
    ''' Returns True unless mobjOlgaClient.SetupDerivatives fails. Failures are reported through
    ''' ReportError rather than by the return value, and the error handler leaves the return value
    ''' as it was set on entry.
    ''' </summary>
    Public Function SetupDerivatives() As Boolean

        '....................................................................
        '@:DESCRIPTION:  Sets up derivatives -- absolutely necessary

        Dim intIndex As Integer
        Dim intMaxNum As Short
        Dim intDervVar As Integer
        Dim intSourceIndex As Integer
        Dim intBoundaryIndex As Integer
        Dim intInletOutlet As Integer
        Dim strSourceNodeTags() As String
        Dim strTagList() As String
        Dim dblConnCB() As Double
        Dim strTag As String
        Dim IntDerivitives As Integer()
        Dim DvalArray As Single()
        Dim tmpInt As Integer
        Dim tmpInt2 As Integer
        Dim strMsg As String

        SetupDerivatives = True
        On Error GoTo ErrHandler

        ' The source and boundary counts refreshed here size every array below. Every tag row in
        ' both tables takes one slot, so the number of rows must equal mintSourceCount +
        ' mintBoundaryCount, or indexing goes out of range and jumps to ErrHandler.
        UpdateSourceBoundaryCount()

        intMaxNum = mintSourceCount + mintBoundaryCount
        ' Each node or source carries three derivative values. For example, 2 sources and 1
        ' boundary give intMaxNum = 3 and intDervVar = 9.
        intDervVar = (mintSourceCount * 3) + (mintBoundaryCount * 3)

        ReDim IntDerivitives(0 To intMaxNum - 1)
        ReDim DvalArray(0 To intDervVar - 1)
        ReDim strSourceNodeTags(0 To intMaxNum - 1)

        intBoundaryIndex = 0

        ' Pass 0 reads the inlet tables and pass 1 reads the outlet tables, so slots fill with all
        ' inlets first and then all outlets.
        For intInletOutlet = 0 To 1
            If intInletOutlet = 0 Then
                ' First The Inlets
                strTagList = mitfvOLGAInletTags.Values
                dblConnCB = mirfvInletBoundaryCB.Values
            Else
                'Now the Outlets
                strTagList = mitfvOLGAOutletTags.Values
                dblConnCB = mirfvOutletSourceCB.Values

            End If
            For intSourceIndex = 0 To UBound(strTagList)
                strTag = strTagList(intSourceIndex)
                ' Boundaries are registered with the suffix " NODE" and sources with " SOURCE".
                ' The tag list and the CB list are indexed by the same row number.
                If (intInletOutlet = 0 And dblConnCB(intSourceIndex) = 1) Or (intInletOutlet = 1 And dblConnCB(intSourceIndex) <> 1) Then
                    strSourceNodeTags(intBoundaryIndex) = strTag & " NODE"
                    IntDerivitives(intBoundaryIndex) = 3
                Else
                    strSourceNodeTags(intBoundaryIndex) = strTag & " SOURCE"
                    IntDerivitives(intBoundaryIndex) = 3

                End If

                intBoundaryIndex = intBoundaryIndex + 1

            Next
        Next

        For intIndex = 0 To (UBound(DvalArray))
            DvalArray(intIndex) = 0.0
        Next

        ' The client receives the tag names in table order together with the total derivative
        ' count.
        If mobjOlgaClient.SetupDerivatives(strSourceNodeTags, intDervVar) <> True Then
            strMsg = "All Derivates not set for the Node and Sources"
            ReportError(strMsg)
        End If

        ' The derivative holders are sized with three phases per item. They are later addressed as
        ' (phase, item), which is why the loops below index phase first.
        mirfvSourceDerivs.SetBounds(mintSourceCount, 3)
        mirfvBoundaryDerivs.SetBounds(mintBoundaryCount, 3)
        mirfvSourceDerivsToOLGA.SetBounds(mintSourceCount, 3)
        mirfvBoundaryDerivsToOLGA.SetBounds(mintBoundaryCount, 3)
        mirfvBoundaryAvgFlow.SetBounds(mintBoundaryCount)
        ' Boundary average flows and the outgoing derivatives start at zero, so nothing from an
        ' earlier setup is sent to OLGA.
        For tmpInt = 0 To mintBoundaryCount - 1
            mirfvBoundaryAvgFlow.Variables(tmpInt).value = 0.0
            For tmpInt2 = 0 To 2
                mirfvBoundaryDerivsToOLGA.Variables(tmpInt2, tmpInt).value = 0.0
            Next
        Next
        For tmpInt = 0 To mintSourceCount - 1
            For tmpInt2 = 0 To 2
                mirfvSourceDerivsToOLGA.Variables(tmpInt2, tmpInt).value = 0.0
            Next
        Next

        Exit Function

ErrHandler:
        strMsg = "METHOD -- SetupDerivativeArrays: " & Err.Description
        ReportError(strMsg)
        Exit Function

    End Function

    ''' <summary>
    ''' Only sets the OLGA end time; the function returns False only when that call raises an error.
    ''' </summary>
    Public Function StepOLGA(ByRef dblEndTime As Double, ByRef boolWait As Boolean) As Boolean

        '....................................................................
        '@:DESCRIPTION:  Step OLGA in time

        Dim strMsg As String

        On Error GoTo ErrHandler

        mobjOlgaClient.OlgaSetEndTime(dblEndTime)
        StepOLGA = True

        Exit Function

ErrHandler:

        strMsg = "METHOD -- StepOLGA: " & Err.Description
        ReportError(strMsg)
        Exit Function

    End Function

    ''' <summary>
    ''' Input values are read from the data table, converted in place, and then re-keyed by tag
    ''' before being sent to the client.
    ''' </summary>
    Public Sub PackageAndSendDataToOLGA(ByRef CheckPoint As Boolean)

        '....................................................................
        '@:DESCRIPTION:  Sends New Data to OLGA

        Dim lvarInpData() As Double
        Dim TagList As List(Of String)
        Dim NewInputTableData As Dictionary(Of String, Double)

        ' InputTableData maps each tag to its index in the value array returned by GetValues.
        TagList = New List(Of String)(InputTableData.Keys)

        With mtypInputTable
            ' When there is no data table, nothing is sent.
            If Not .pdt Is Nothing Then
                lvarInpData = .pdt.GetValues(.tags, .Units)

                ' Controller percentages are converted only while control is on. The flow-sign
                ' conversion always runs, and both conversions work on the same array before it is
                ' packed.
                If mirvControlOn.Value = ControlState_enum.On Then ConvertPercentsToFractions(lvarInpData)
                ConvertFlowsToBeSentToSourcesForSign(lvarInpData)


                NewInputTableData = New Dictionary(Of String, Double)

                For Each Tag As String In TagList
                    ' For example, if tag "X" maps to index 4, the dictionary receives ("X",
                    ' lvarInpData(4)).
                    Dim DataIndex As Integer = InputTableData.Item(Tag)
                    NewInputTableData.Add(Tag, lvarInpData(DataIndex))
                Next

                If mobjOlgaClient.SendDataToServer(NewInputTableData) <> True Then
                    mstrTraceMsg = "OLGA_INP_DATA failed"
                    ReportError(mstrTraceMsg)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Each entry of mintSPtIDs is an index into lvarInpData. A value in the range 0 to 100 is
    ''' divided by 100, so 45 becomes 0.45.
    ''' </summary>
    Public Sub ConvertPercentsToFractions(ByRef lvarInpData() As Double)

        '....................................................................
        '@:DESCRIPTION: Converts Controller percents to fractions for OLGA

        Dim intSPt As Short
        Dim strMsg As String

        On Error GoTo ErrHandler
        For intSPt = 0 To UBound(mintSPtIDs)
            ' A value outside 0 to 100 is left unchanged and reported, and the loop continues with
            ' the remaining set points.
            If lvarInpData(mintSPtIDs(intSPt)) <= 100 And lvarInpData(mintSPtIDs(intSPt)) >= 0 Then
                lvarInpData(mintSPtIDs(intSPt)) = lvarInpData(mintSPtIDs(intSPt)) / 100
            Else
                mstrTraceMsg = "Error:  One of your CONTROLLER signals being sent to OLGA is not within the range of 0 to 100%."
                ReportError(mstrTraceMsg)
            End If
        Next intSPt

        Exit Sub

ErrHandler:

        strMsg = "METHOD -- ConvertPercentsToFractions: " & Err.Description
        ReportError(strMsg)

    End Sub

    ''' <summary>
    ''' Negates the OLGA flows and derivatives that are read back for outlet rows. The work is done
    ''' on local arrays, which are then assigned back to the holders.
    ''' </summary>
    Public Sub ConvertFlowsForSign()

        '....................................................................
        '@:DESCRIPTION: Converts the signs of incoming OLGA Values

        Dim intInletOutlet As Integer
        Dim intConnCB As Integer
        Dim intBCount, intSCount As Short
        Dim dblConnCB() As Double
        Dim objStreams() As Object
        Dim BoundaryMassFlows(,) As Double
        Dim SourceMassFlows(,) As Double
        Dim BoundaryDerivitives(,) As Double
        Dim SourceDerivitives(,) As Double
        Dim strMsg As String

        On Error GoTo ErrHandler

        intBCount = 0
        intSCount = 0
        ' The holders are loaded only when their count is positive, and they are written back
        ' under the same test.
        If mintBoundaryCount > 0 Then
            BoundaryMassFlows = mirfvBoundaryMassFlows.Values
            BoundaryDerivitives = mirfvBoundaryDerivs.Values
        End If
        If mintSourceCount > 0 Then
            SourceMassFlows = mirfvSourceMassFlows.Values
            SourceDerivitives = mirfvSourceDerivs.Values
        End If
        For intInletOutlet = 0 To 1
            If intInletOutlet = 0 Then
                ' Do the Inlet Derivitives
                dblConnCB = mirfvInletBoundaryCB.Values
                objStreams = miofvHYSYSInlets.Objects
            Else
                dblConnCB = mirfvOutletSourceCB.Values
                objStreams = miofvHYSYSOutlets.Objects
            End If
            ' Inlet boundaries and inlet sources only advance their counters. Outlet boundaries
            ' are negated only when the outlet flow switch is 1, and outlet sources are always
            ' negated. Example with inlet CB [1,0] and outlet CB [0,1]: inlet row 0 is boundary 0,
            ' inlet row 1 is source 0, outlet row 0 is boundary 1 (negated if switched), and
            ' outlet row 1 is source 1 (negated).
            For intConnCB = 0 To UBound(dblConnCB)
                ' A row with no stream has no slot, as in the output table.
                If objStreams(intConnCB) Is Nothing Then Continue For
                If intInletOutlet = 0 And dblConnCB(intConnCB) = 1 Then
                    intBCount = intBCount + 1
                ElseIf intInletOutlet = 1 And dblConnCB(intConnCB) <> 1 Then

                    ' Flip the Sign of the Flows and the Derivitives
                    If mirfvOutletFlowSwitch.Values(intConnCB) = 1 Then
                        ' All three phase flows and their three derivatives are negated together,
                        ' so a flow stays consistent with its derivatives.
                        BoundaryMassFlows(0, intBCount) = BoundaryMassFlows(0, intBCount) * -1
                        BoundaryMassFlows(1, intBCount) = BoundaryMassFlows(1, intBCount) * -1
                        BoundaryMassFlows(2, intBCount) = BoundaryMassFlows(2, intBCount) * -1
                        BoundaryDerivitives(0, intBCount) = BoundaryDerivitives(0, intBCount) * -1
                        BoundaryDerivitives(1, intBCount) = BoundaryDerivitives(1, intBCount) * -1
                        BoundaryDerivitives(2, intBCount) = BoundaryDerivitives(2, intBCount) * -1
                    End If
                    intBCount = intBCount + 1
                ElseIf intInletOutlet = 1 And dblConnCB(intConnCB) = 1 Then
                    'Flip the Sign of the Flows and Derivitives
                    SourceMassFlows(0, intSCount) = SourceMassFlows(0, intSCount) * -1
                    SourceMassFlows(1, intSCount) = SourceMassFlows(1, intSCount) * -1
                    SourceMassFlows(2, intSCount) = SourceMassFlows(2, intSCount) * -1
                    SourceDerivitives(0, intSCount) = SourceDerivitives(0, intSCount) * -1
                    SourceDerivitives(1, intSCount) = SourceDerivitives(1, intSCount) * -1
                    SourceDerivitives(2, intSCount) = SourceDerivitives(2, intSCount) * -1
                    intSCount = intSCount + 1
                Else
                    intSCount = intSCount + 1
                End If
            Next
        Next
        If mintBoundaryCount > 0 Then
            mirfvBoundaryMassFlows.Values = BoundaryMassFlows
            mirfvBoundaryDerivs.Values = BoundaryDerivitives
        End If
        If mintSourceCount > 0 Then
            mirfvSourceMassFlows.Values = SourceMassFlows
            mirfvSourceDerivs.Values = SourceDerivitives
        End If

        ' Runs only after the negated values have been stored back.
        Call Update_OLGA_MassFlow_For_View()

        Exit Sub

ErrHandler:

        strMsg = "METHOD -- ConvertFlowsForSign: " & Err.Description
        ReportError(strMsg)

    End Sub

    ''' <summary>
    ''' Negates the mass-flow input for each outlet row whose CB is 1, but only for
    ''' non-compositional models. For example, 12.5 becomes -12.5.
    ''' </summary>
    Public Sub ConvertFlowsToBeSentToSourcesForSign(ByRef lvarData() As Double)

        '....................................................................
        '@:DESCRIPTION: Converts the signs of the flows sent to OLGA sources

        Dim intSeq As Integer
        Dim strMsg As String
        Dim strNodeTagList() As String
        Dim dblControllerBoundary() As Double

        On Error GoTo ErrHandler

        'this sub should take care of converting the OLGA Controller Value that is being sent to the Source, as long as the controller value is set to the
        'the Boundary option in the table.


        strNodeTagList = mitfvOLGAOutletTags.Values
        dblControllerBoundary = mirfvOutletSourceCB.Values

        For intSeq = 0 To UBound(dblControllerBoundary)
            If dblControllerBoundary(intSeq) = 1 Then
                If mirvCompositionalType <> OLGACompositional_enum.COMPOSITIONAL Then
                    ' The value is located by the key "<outlet tag>.MASSFLOW". If that key is
                    ' missing, control jumps to ErrHandler, and the remaining rows are not
                    ' processed.
                    lvarData(InputTableData.Item(strNodeTagList(intSeq) & ".MASSFLOW")) *= -1
                End If
            End If
        Next

        Exit Sub

ErrHandler:

        strMsg = "METHOD -- ConvertFlowsToBeSentToSourcesForSign: " & Err.Description
        ReportError(strMsg)

    End Sub

    ''' <summary>
    ''' Boundary streams receive the summed three-phase mass flow and source streams receive a
    ''' pressure. When the PF-equation option is 1, no stream values are written here and the
    ''' coefficients are updated at the end instead.
    ''' </summary>
    Public Sub Update_HYSYS_Inlet_P_Outlet_MassFlow_From_OLGA()

        '--------------------------------------------------------------------
        '@:DESCRIPTION: Updates HYSYS Inlet Pressures and HYSYS OutLet FLows
        '               from info given by OLGA
        Dim intSeq As Integer
        Dim intInletOutlet As Integer
        Dim dblMassFlow As Double
        Dim streamHysys As ProcessStream
        Dim dblConnCB() As Double

        Dim intFlowsSource As Short
        Dim intFlowsSourceD As Short
        Dim ObjPtr() As Object
        Dim strMsg As String

        On Error GoTo ErrHandler
        ' Separate counters track boundary and source positions, and they advance only for rows
        ' that have a stream. This matches the skipping done in ConvertFlowsForSign.
        intFlowsSource = 0
        intFlowsSourceD = 0
        For intInletOutlet = 0 To 1
            If intInletOutlet = 0 Then
                'Updates the Boundary and Source Pressures for HYSYS from OLGA Model
                ObjPtr = miofvHYSYSInlets.Objects
                dblConnCB = mirfvInletBoundaryCB.Values
            Else
                ObjPtr = miofvHYSYSOutlets.Objects
                dblConnCB = mirfvOutletSourceCB.Values
            End If
            For intSeq = 0 To UBound(ObjPtr)
                If ObjPtr(intSeq) Is Nothing Then GoTo Next_Cell
                streamHysys = ObjPtr(intSeq)

                ' Uses the same boundary test as SetupDerivatives and ConvertFlowsForSign, so
                ' intFlowsSource lines up with the boundary columns of the holders.
                If (intInletOutlet = 0 And dblConnCB(intSeq) = 1) Or (intInletOutlet = 1 And dblConnCB(intSeq) <> 1) Then
                    'Update Boundary Mass Flows from OLGA
                    If mdblHysysDT = mirvOlgaRunInterval.Value Then
                        ' When the HYSYS step equals the OLGA run interval, the newest OLGA values
                        ' are used directly. Otherwise they are interpolated from the values kept
                        ' by StoreLastOutputs.
                        mdblEstBFlows(0, intFlowsSource) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaGas, intFlowsSource)
                        mdblEstBFlows(1, intFlowsSource) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaOil, intFlowsSource)
                        mdblEstBFlows(2, intFlowsSource) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaWater, intFlowsSource)
                    Else
                        mdblEstBFlows(0, intFlowsSource) = Me.GetInterpolatedValue(CType(mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaGas, intFlowsSource), Double), mdblLastBFlows(0, intFlowsSource))
                        mdblEstBFlows(1, intFlowsSource) = Me.GetInterpolatedValue(CType(mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaOil, intFlowsSource), Double), mdblLastBFlows(1, intFlowsSource))
                        mdblEstBFlows(2, intFlowsSource) = Me.GetInterpolatedValue(CType(mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaWater, intFlowsSource), Double), mdblLastBFlows(2, intFlowsSource))
                    End If

                    '--Faz alteração para considerar ou não equação de perda de carga e vazão na boundary
                    If mirvWritePFEquations.Value <> 1 Then
                        ' The stream receives the sum of the gas, oil and water estimates. For
                        ' example, 2 + 5 + 3 gives a mass flow of 10.
                        dblMassFlow = mdblEstBFlows(0, intFlowsSource) + mdblEstBFlows(1, intFlowsSource) + mdblEstBFlows(2, intFlowsSource)
                        streamHysys.MassFlowValue = dblMassFlow
                    End If
                    intFlowsSource = intFlowsSource + 1
                Else
                    'Update Source Pressures from OLGA
                    If mdblHysysDT = mirvOlgaRunInterval.Value Then
                        ' Source pressures follow the same direct-or-interpolated rule as the
                        ' boundary flows.
                        mdblEstSPressures(intFlowsSourceD) = mirfvSourcePress.Values(intFlowsSourceD)
                    Else
                        mdblEstSPressures(intFlowsSourceD) = Me.GetInterpolatedValue(CType(mirfvSourcePress.Values(intFlowsSourceD), Double), mdblLastSPressures(intFlowsSourceD))
                    End If

                    ' Aqui é onde pressão da fonte é alterada. Comentando isto, não muda a pressão na fonte
                    '--Faz alteração para considerar ou não equação de perda de carga e vazão na boundary
                    If mirvWritePFEquations.Value <> 1 Then
                        streamHysys.Pressure.SetValue(mdblEstSPressures(intFlowsSourceD))
                    End If
                    intFlowsSourceD = intFlowsSourceD + 1
                End If
Next_Cell:
            Next
        Next
        ' In PF-equation mode the estimates are still computed above, but only the equation
        ' coefficients are updated.
        If mirvWritePFEquations.Value = 1 Then Call UpdatePFEquationCoeffs()

        Exit Sub

ErrHandler:
        strMsg = "METHOD -- Update_HYSYS_Inlet_P_Outlet_MassFlow_From_OLGA: " & Err.Description
        ReportError(strMsg)

    End Sub
    ''' <summary>
    ''' Saves the current OLGA source pressures and boundary phase flows. These become the old
    ''' values used by GetInterpolatedValue, so they must still hold the previous interval's results
    ''' when interpolation runs.
    ''' </summary>
    Private Sub StoreLastOutputs()

        '....................................................................
        '@:DESCRIPTION: Stores OLGA Values to be Used between HYSYS updates
        'to smooth out the graph and roll up the curves per se

        Dim intSeq As Short
        Dim strMsg As String

        On Error GoTo ErrHandler

        For intSeq = 0 To mintSourceCount - 1
            mdblLastSPressures(intSeq) = CType(mirfvSourcePress.Values(intSeq), Double)
        Next

        For intSeq = 0 To mintBoundaryCount - 1
            ' Stored with phase in the first index (0 gas, 1 oil, 2 water), the same layout as
            ' mdblEstBFlows.
            mdblLastBFlows(0, intSeq) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaGas, intSeq)
            mdblLastBFlows(1, intSeq) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaOil, intSeq)
            mdblLastBFlows(2, intSeq) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaWater, intSeq)
        Next

        Exit Sub

ErrHandler:

        strMsg = "METHOD -- StoreLastOutputs: " & Err.Description
        ReportError(strMsg)

    End Sub

    ''' <summary>
    ''' Linear interpolation across the OLGA interval that ends at mirvOlgaSimTime. The start of the
    ''' interval is SimTime − RunInterval, and the slope is (new − old) / RunInterval.
    ''' </summary>
    Private Function GetInterpolatedValue(ByVal dblValue As Double, ByVal dblOldValue As Double) As Double

        '****************************************************************************
        '
        '   @:DESCRIPTION: interpolates between the last and the current OLGA value
        '                  at the current HYSYS time
        '
        '****************************************************************************

        Dim strMsg As String

        On Error GoTo ErrHandler


        ' Example: SimTime 20, interval 10, HYSYS time 15, old 100, new 120 gives (15 − 10) × (20
        ' / 10) + 100 = 110.
        GetInterpolatedValue = (mdblHysysTime - (mirvOlgaSimTime.Value - mirvOlgaRunInterval.Value)) * ((dblValue - dblOldValue) / (mirvOlgaRunInterval.Value)) + dblOldValue

        Exit Function

ErrHandler:

        strMsg = "METHOD -- GetInterpolatedValue: " & Err.Description
        ReportError(strMsg)
    End Function


#End Region

End Class

End Namespace
