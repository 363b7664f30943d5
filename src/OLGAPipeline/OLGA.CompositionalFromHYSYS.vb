Option Explicit On

Imports HYSYS

Namespace OLGAPipeline
Partial Public Class OLGA


#Region "Define Class-level Global Variables"

#End Region

#Region "General Subroutines"
	''' <summary>Updates the OLGA Boundary conditions for the Volume Fractions from HYSYS</summary>
	Public Sub Update_OLGA_Compositional_From_HYSYS()
		' Any failing statement is reported and execution resumes at the next statement, so one
		' bad stream does not stop the remaining streams from being copied.
		On Error GoTo catch_err

		Dim intSetCount As Integer 'Comp Fraction set counter
		Dim intStream As Integer 'Loop counter

		Dim infoArray() As Object
		Dim intLoopCounter As Short

		If mintBoundaryCount > 0 Then

			mirfvBoundaryGasFracEq.SetBounds(mintBoundaryCount)
			mirfvBoundaryOilFracEq.SetBounds(mintBoundaryCount)
			mirfvBoundaryH2OFracEq.SetBounds(mintBoundaryCount)
			mirfvBoundaryMassMol.SetBounds(mintBoundaryCount)
			mirfvBoundaryFeedFrac.SetBounds(mintBoundaryCount)

			mirfvBoundaryMoleFracs.SetBounds(mintBoundaryCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)

			mirfvBoundaryGasMassFracs.SetBounds(mintBoundaryCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)
			mirfvBoundaryOilMassFracs.SetBounds(mintBoundaryCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)
			mirfvBoundaryWaterMassFracs.SetBounds(mintBoundaryCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)

			intSetCount = 0 'A loop happens here so that all volume fractions can be easily imported regardless of how many there are in HYSYS.
			' intSetCount is shared by the inlet and outlet loops. Boundary slots therefore hold
			' inlet boundaries first, then outlet boundaries. Update_OLGA_MassFlow_For_View reads
			' boundary flows back in that same order.
			For intStream = 0 To UBound(miofvHYSYSInlets.Objects)
				' Unconnected streams are skipped and take no slot, so a slot index counts only
				' connected streams.
				If miofvHYSYSInlets.Objects(intStream) IsNot Nothing Then

					' A value of 1 marks an inlet as a boundary. Any other value makes it a source
					' in the source loop below.
					If mirfvInletBoundaryCB.Values(intStream) = 1 Then
						mirfvBoundaryGasFracEq.Variables(intSetCount) = 1
						mirfvBoundaryOilFracEq.Variables(intSetCount) = 1
						mirfvBoundaryH2OFracEq.Variables(intSetCount) = 1
						mirfvBoundaryMassMol.Variables(intSetCount) = 2
						mirfvBoundaryFeedFrac.Variables(intSetCount) = 1

						infoArray = miofvHYSYSInlets.Objects(intStream).ComponentMolarFraction.Values()

						' infoArray is indexed by component, so the stream must report at least
						' mirfvComponentCount.Value molar fractions.
						For intLoopCounter = 0 To (mirfvComponentCount.Value - 1)
							mirfvBoundaryMoleFracs.Variables(intLoopCounter, intSetCount) = infoArray(intLoopCounter)
						Next

						intSetCount += 1
					End If

				End If
			Next

			' The outlet test is the reverse of the inlet test: an outlet with a value other than
			' 1 is a boundary, and an outlet with 1 is a source.
			For intStream = 0 To UBound(miofvHYSYSOutlets.Objects)
				If miofvHYSYSOutlets.Objects(intStream) IsNot Nothing Then

					If mirfvOutletSourceCB.Values(intStream) <> 1 Then
						mirfvBoundaryGasFracEq.Variables(intSetCount) = 1
						mirfvBoundaryOilFracEq.Variables(intSetCount) = 1
						mirfvBoundaryH2OFracEq.Variables(intSetCount) = 1
						mirfvBoundaryMassMol.Variables(intSetCount) = 2
						mirfvBoundaryFeedFrac.Variables(intSetCount) = 1

						infoArray = miofvHYSYSOutlets.Objects(intStream).ComponentMolarFraction.Values()

						For intLoopCounter = 0 To (mirfvComponentCount.Value - 1)
							mirfvBoundaryMoleFracs.Variables(intLoopCounter, intSetCount) = infoArray(intLoopCounter)
						Next

						intSetCount += 1
					End If

				End If
			Next

		End If

		If mintSourceCount > 0 Then

			mirfvSourceGasFracEq.SetBounds(mintSourceCount)
			mirfvSourceOilFracEq.SetBounds(mintSourceCount)
			mirfvSourceH2OFracEq.SetBounds(mintSourceCount)
			mirfvSourceMassMol.SetBounds(mintSourceCount)
			mirfvSourceFeedFlow.SetBounds(mintSourceCount)

			mirfvSourceMoleFracs.SetBounds(mintSourceCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)
			mirfvOLGASourceMoleFracs.SetBounds(mintSourceCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)

			mirfvSourceGasMassFracs.SetBounds(mintSourceCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)
			mirfvSourceOilMassFracs.SetBounds(mintSourceCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)
			mirfvSourceWaterMassFracs.SetBounds(mintSourceCount, mirfvComponentCount.Value) 'Syntax is Bounds(ArrayItems, NumberOfComponents)

			' Example: inlets with flags (1, 0) and outlets with flags (0, 1) give boundaries
			' inlet 0 in slot 0 and outlet 0 in slot 1. They give sources inlet 1 in slot 0 and
			' outlet 1 in slot 1.
			intSetCount = 0 'A loop happens here so that all volume fractions can be easily imported regardless of how many there are in HYSYS.
			For intStream = 0 To UBound(miofvHYSYSInlets.Objects)
				If miofvHYSYSInlets.Objects(intStream) IsNot Nothing Then

					If mirfvInletBoundaryCB.Values(intStream) <> 1 Then
						mirfvSourceGasFracEq.Variables(intSetCount) = 1
						mirfvSourceOilFracEq.Variables(intSetCount) = 1
						mirfvSourceH2OFracEq.Variables(intSetCount) = 1
						mirfvSourceMassMol.Variables(intSetCount) = 2
						mirfvSourceFeedFlow.Variables(intSetCount) = 1

						infoArray = miofvHYSYSInlets.Objects(intStream).ComponentMolarFraction.Values()

						For intLoopCounter = 0 To (mirfvComponentCount.Value - 1)
							mirfvSourceMoleFracs.Variables(intLoopCounter, intSetCount) = infoArray(intLoopCounter)
						Next

						intSetCount += 1
					End If

				End If
			Next

			For intStream = 0 To UBound(miofvHYSYSOutlets.Objects)
				If miofvHYSYSOutlets.Objects(intStream) IsNot Nothing Then

					If mirfvOutletSourceCB.Values(intStream) = 1 Then
						mirfvSourceGasFracEq.Variables(intSetCount) = 1
						mirfvSourceOilFracEq.Variables(intSetCount) = 1
						mirfvSourceH2OFracEq.Variables(intSetCount) = 1
						mirfvSourceMassMol.Variables(intSetCount) = 2
						mirfvSourceFeedFlow.Variables(intSetCount) = 1

						infoArray = miofvHYSYSOutlets.Objects(intStream).ComponentMolarFraction.Values()

						For intLoopCounter = 0 To (mirfvComponentCount.Value - 1)
							mirfvSourceMoleFracs.Variables(intLoopCounter, intSetCount) = infoArray(intLoopCounter)
						Next

						intSetCount += 1
					End If

				End If
			Next

		End If

		Exit Sub
' Resume Next continues after the failing line, so the loops run to the end even when a slot index
' passes the set bounds.
catch_err:
		Call ReportError("METHOD -- Update_OLGA_Compositional_From_HYSYS: " & Err.Description)
		Resume Next
	End Sub

	''' <summary>Updates OLGA mass flows from the instantiated volume fractions.</summary>
	Public Sub Update_OLGA_MassFlow_For_View()
		Dim pirfvInletMassFlows(,) As Double 'Array to hold the mass flows in the OLGA Inlet Units
		Dim pirfvOutletMassFlows(,) As Double

		Dim intLoopCounter1 As Integer

		Dim pirfvCurrentCB() As Double
		Dim pobjCurrentStreams() As Object

		' Both counters start at 0 and are not reset between the inlet and outlet passes. Outlet
		' entries therefore continue the slot sequence after the inlets, matching
		' Update_OLGA_Compositional_From_HYSYS.
		Dim intNumBoundsFilled As Short
		Dim intNumSoucesFilled As Short

		Dim intLoopCounter2 As Integer

		On Error GoTo catch_err

		' The whole flow arrays are read here, edited in place, and assigned back at the end of
		' the method. Inlet and outlet streams of either kind write into them.
		If mintInletCount > 0 Then
			pirfvInletMassFlows = mirfvInletMassFlows.Values
		End If

		If mintOutletCount > 0 Then
			pirfvOutletMassFlows = mirfvOutletMassFlows.Values
		End If

		'Inlets
		Dim pirfvInletGasMassFlows As Double() = mirfvInletGasMassFlows.Values
		Dim pirfvOutletGasMassFlows As Double() = mirfvOutletGasMassFlows.Values

		Dim pirfvInletOilMassFlows As Double() = mirfvInletOilMassFlows.Values
		Dim pirfvOutletOilMassFlows As Double() = mirfvOutletOilMassFlows.Values

		Dim pirfvInletWaterMassFlows As Double() = mirfvInletWaterMassFlows.Values
		Dim pirfvOutletWaterMassFlows As Double() = mirfvOutletWaterMassFlows.Values

		Dim pirfvOutletMudMassFlows As Double() = mirfvOutletMudMassFlowsVec.Values

		' Pass 0 walks the inlet flags and pass 1 walks the outlet flags. The inlet pass must come
		' first so the slot counters line up with the order used when the slots were filled.
		For intLoopCounter2 = 0 To 1
			If intLoopCounter2 = 0 Then
				pirfvCurrentCB = mirfvInletBoundaryCB.Values 'Sets the vector to the correct item
				pobjCurrentStreams = miofvHYSYSInlets.Objects
			Else
				pirfvCurrentCB = mirfvOutletSourceCB.Values 'Sets the vector to the correct item
				pobjCurrentStreams = miofvHYSYSOutlets.Objects
			End If

			For intLoopCounter1 = 0 To UBound(pirfvCurrentCB)
				' A row with no stream has no slot, as in the tables that fill the slots.
				If pobjCurrentStreams(intLoopCounter1) Is Nothing Then Continue For
				If intLoopCounter2 = 0 And pirfvCurrentCB(intLoopCounter1) = 1 Then 'Makes sure that the correct things have been added to the correct array

					' Rows 0, 1 and 2 of the two-dimensional flow arrays hold gas, oil and water
					' in that order.
					pirfvInletMassFlows(0, intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaGas, intNumBoundsFilled)
					pirfvInletMassFlows(1, intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaOil, intNumBoundsFilled)
					pirfvInletMassFlows(2, intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaWater, intNumBoundsFilled)

					'Fills out the missing vectors
					pirfvInletGasMassFlows(intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaGas, intNumBoundsFilled)
					pirfvInletOilMassFlows(intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaOil, intNumBoundsFilled)
					pirfvInletWaterMassFlows(intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaWater, intNumBoundsFilled)

					intNumBoundsFilled = intNumBoundsFilled + 1

				ElseIf intLoopCounter2 = 1 And pirfvCurrentCB(intLoopCounter1) <> 1 Then 'Makes sure that the correct things have been added to the correct array

					pirfvOutletMassFlows(0, intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaGas, intNumBoundsFilled)
					pirfvOutletMassFlows(1, intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaOil, intNumBoundsFilled)
					pirfvOutletMassFlows(2, intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaWater, intNumBoundsFilled)

					pirfvOutletGasMassFlows(intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaGas, intNumBoundsFilled)
					pirfvOutletOilMassFlows(intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaOil, intNumBoundsFilled)
					pirfvOutletWaterMassFlows(intLoopCounter1) = mirfvBoundaryMassFlows.Values(OLGAphase_enum.olgaWater, intNumBoundsFilled)

					' Mud flow is written only for outlet boundaries. Other streams keep whatever
					' value the mud vector already held.
					pirfvOutletMudMassFlows(intLoopCounter1) = mirfvBoundaryMudMassFlows.Values(0, intNumBoundsFilled)

					intNumBoundsFilled = intNumBoundsFilled + 1

				ElseIf intLoopCounter2 = 0 And pirfvCurrentCB(intLoopCounter1) <> 1 Then 'Makes sure that the correct things have been added to the correct array

					' Any inlet flag other than 1 is a source, as when the slots were filled.
					pirfvInletMassFlows(0, intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaGas, intNumSoucesFilled)
					pirfvInletMassFlows(1, intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaOil, intNumSoucesFilled)
					pirfvInletMassFlows(2, intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaWater, intNumSoucesFilled)

					pirfvInletGasMassFlows(intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaGas, intNumSoucesFilled)
					pirfvInletOilMassFlows(intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaOil, intNumSoucesFilled)
					pirfvInletWaterMassFlows(intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaWater, intNumSoucesFilled)

					intNumSoucesFilled = intNumSoucesFilled + 1

				ElseIf intLoopCounter2 = 1 And pirfvCurrentCB(intLoopCounter1) <> 0 Then 'Makes sure that the correct things have been added to the correct array

					' Outlets with a flag other than 1 are taken by the earlier branch, so only
					' outlets flagged 1 reach this one.
					pirfvOutletMassFlows(0, intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaGas, intNumSoucesFilled)
					pirfvOutletMassFlows(1, intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaOil, intNumSoucesFilled)
					pirfvOutletMassFlows(2, intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaWater, intNumSoucesFilled)

					pirfvOutletGasMassFlows(intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaGas, intNumSoucesFilled)
					pirfvOutletOilMassFlows(intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaOil, intNumSoucesFilled)
					pirfvOutletWaterMassFlows(intLoopCounter1) = mirfvSourceMassFlows.Values(OLGAphase_enum.olgaWater, intNumSoucesFilled)

					intNumSoucesFilled = intNumSoucesFilled + 1

				End If
			Next
		Next

		' The inlet flow array is written back only when inlets exist, the same condition under
		' which it was read.
		If mintInletCount > 0 Then
			mirfvInletMassFlows.Values = pirfvInletMassFlows
		End If

		If mintOutletCount > 0 Then
			mirfvOutletMassFlows.Values = pirfvOutletMassFlows
		End If

		mirfvInletGasMassFlows.Values = pirfvInletGasMassFlows
		mirfvOutletGasMassFlows.Values = pirfvOutletGasMassFlows

		mirfvInletOilMassFlows.Values = pirfvInletOilMassFlows
		mirfvOutletOilMassFlows.Values = pirfvOutletOilMassFlows

		mirfvInletWaterMassFlows.Values = pirfvInletWaterMassFlows
		mirfvOutletWaterMassFlows.Values = pirfvOutletWaterMassFlows

		mirfvOutletMudMassFlowsVec.Values = pirfvOutletMudMassFlows

		Exit Sub

' There is no Resume here, so an error ends the method. Arrays not yet assigned back keep their
' previous values in the views.
catch_err:
		Call ReportError("METHOD -- Update_OLGA_MassFlow_For_View: " & Err.Description)
	End Sub

#End Region

End Class
End Namespace
