' Converts stored trend and profile variable selections from an older numeric code scheme to
' OLGAVariables.olgaVarEnum values, and declares the private structures and enumerations that the
' partial OLGA class uses. FixUpTheEnums works on two pairs of parallel arrays, mirfvTRVarEnums
' with mirfvTRTypeEnums and mirfvPRVarEnums with mirfvPRTypeEnums. For each selection it replaces
' the old code with the new enum value, then fills the type array at the same index with the type
' that OLGAVariables.GetOLGAVariableInfo reports for that value. Obsolete codes are reported
' through ReportError and reset to 0. The enumerations give fixed integer orders, aliases and end
' markers.
#Region "Imports"

Imports Microsoft.Win32
Imports HYSYS

#End Region

Namespace OLGAPipeline
Partial Public Class OLGA

#Region "MemberVariables"


    'Trace Message
#End Region

    ''' <summary>
    ''' Expects each stored selection to hold an old code, not an already converted one. Trend
    ''' arrays are handled first, then profile arrays. Every element is rewritten in place in a
    ''' local copy of the Values array, and the copy is assigned back only after its whole pass
    ''' succeeds.
    ''' </summary>
    Public Sub FixUpTheEnums()

        ' One structure is reused for every lookup, so each GetOLGAVariableInfo call overwrites
        ' the fields filled by the previous entry, and only its type field is read afterwards.
        Dim typVarInfo As OLGAVariables.typOlgaVarInfo
        ' Gives the string fields defined values before the structure is first handed to
        ' GetOLGAVariableInfo.
        typVarInfo.unit = ""
        typVarInfo.varTag = ""
        ' Any runtime error from here on jumps to ErrHandler. That includes the Err.Raise for
        ' unknown codes and a UBound call on an unset array, and it ends the whole method,
        ' including any pass not yet started.
        On Error GoTo ErrHandler

        Dim intCountEnum1 As Integer
        Dim intCountEnum2 As Integer

        ' Pass 1 handles the trend arrays and pass 2 the profile arrays. The two local arrays let
        ' both passes share a single inner loop.
        For intCountEnum1 = 1 To 2
            Dim aryCurrentScalarSel As Double()
            Dim aryCurrentScalarType As Double()

            If intCountEnum1 = 1 Then
                ' Selections are held as Double values. The codes are whole numbers, so CInt later
                ' turns them back into integers for matching.
                aryCurrentScalarSel = Me.mirfvTRVarEnums.Values
            Else
                aryCurrentScalarSel = Me.mirfvPRVarEnums.Values
            End If


            If intCountEnum1 = 1 Then
                ' Sizes the type array to the number of selections, so the two arrays stay
                ' parallel. For example, five trend selections give UBound 4, so SetBounds(5) is
                ' called. An empty selection array gives UBound -1 and SetBounds(0).
                Me.mirfvTRTypeEnums.SetBounds(UBound(aryCurrentScalarSel) + 1)
                aryCurrentScalarType = mirfvTRTypeEnums.Values
            Else
                Me.mirfvPRTypeEnums.SetBounds(UBound(aryCurrentScalarSel) + 1)
                aryCurrentScalarType = mirfvPRTypeEnums.Values
            End If

            ' With an empty selection array the loop body never runs, and empty arrays are written
            ' back unchanged.
            For intCountEnum2 = 0 To UBound(aryCurrentScalarSel)
                ' CInt rounds the Double to the nearest integer before matching. Select Case takes
                ' the first Case that matches, so the order of the Cases matters when two of them
                ' share a value.
                Select Case CInt(aryCurrentScalarSel(intCountEnum2))
                        'mssSourceOut.olgaStepSize
                    Case 0
                        ' Codes 0 to 10 are the old source outputs. Only 0 to 4 have new
                        ' equivalents, and 5 to 10 are treated as obsolete.
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.ssStepSize
                        'mssSourceOut.olgaPRESSURE
                    Case 1
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.ssPRESSURES
                        'msbSourceOut.olgaMassFlowToSys
                    Case 2
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.ssFLOWS
                        'mssSourceOut.olgaTemperature
                    Case 3
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.ssTemperatureS
                        'mssSourceOut.olgaWaterFraction
                    Case 4
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.ssWaterFractionS
                        'mssSourceOut.olgaGasFraction
                    Case 5
                        ' Each obsolete entry reports its own message, so three obsolete
                        ' selections produce three reports. The shared text is rebuilt in
                        ' mstrTraceMsg every time.
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        ' The reset value 0 then goes through the same GetOLGAVariableInfo lookup
                        ' as a mapped value, so the type array is still filled for this index.
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'mssSourceOut.oilfraction
                    Case 6
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'mssSourceOut.nominalliqflow
                    Case 7
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'mssSourceOut.minliqflow
                    Case 8
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'mssSourceOut.residenttime
                    Case 9
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'mssSourceOut.NominalPressure
                    Case 10
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0

                        'msbBoundOut.olgaQtotal
                    Case 100
                        ' Codes 100 to 112 are the old boundary outputs. Each one maps to exactly
                        ' one bs-prefixed member, and none of them is treated as obsolete.
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQtotal
                        'mcbBoundOut.olgaQvolg
                    Case 101
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQvolG
                        'msbBoundOut.olgaQmassG
                    Case 102
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQmassG
                        'msbBoundOut.olgaQvolL
                    Case 103
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQvolL
                        'msbBoundOut.olgaQmassL
                    Case 104
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQmassL
                        'msbBoundOut.olgaQvolLc
                    Case 105
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQvolLc
                        'msbBoundOut.olgaQmassLc
                    Case 106
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQmassLc
                        'msbBoundOut.olgaQvolWc
                    Case 107
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQvolWc
                        'msbBoundOut.olgaQmassWc
                    Case 108
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQmassWc
                        'mcbBoundOut.olgaQvolO
                    Case 109
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQvolO
                        'mcbBoundOut.olgaQmassO
                    Case 110
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsQmassO
                        'msbBoundOut.olgaSteptoEquil
                    Case 111
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsSteptoEquil
                        'msbBoundOut.olgaStepSize
                    Case 112
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.bsStepSize

                        'mteTracer.olgaTIn
                    Case 200
                        ' Codes 200 to 203 map to the te-prefixed members. Codes 204 to 209 map to
                        ' the pressure drop, velocity and total flow members.
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.teTIn
                        'mteTracer.olgaTracerRateIn
                    Case 201
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.teTracerRateIn
                        'mteTracer.olgaQtracer
                    Case 202
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.teQtracer
                        'mteTracer.olgaSumQTracer
                    Case 203
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.teSumQTracer
                        'meCompSub.olgaDPTube
                    Case 204
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.PDropTubeMain
                        'mecompsub.olgaDPTotal
                    Case 205
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.PDropTotal
                        'meCompSub.oldVELOCITY
                    Case 206
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.VelocitiesTubeMain
                        'meCompSub.olgaDPValve
                    Case 207
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.PDropPressureReg
                        'mecompsub.olgaQMass
                    Case 208
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.FlowsTotalMass
                        'mecompsub.olgaQVol
                    Case 209
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.FlowsTotalVol

                        'msatSeparator.olgaLH1
                    Case 300
                        ' Codes 300 to 309 map to the sat-prefixed members, and 310 to 312 are
                        ' treated as obsolete further down.
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satLevel
                        'satSeparator.olgaDPOIL
                    Case 301
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satPDrop
                        'msatSeparator.olgaQG
                    Case 302
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satQG
                        'msatSeparator.olgaQO
                    Case 303
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satQO
                        'msatSeparator.olgaQW
                    Case 304
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satQW
                        'msatSeparator.olgaQOVER
                    Case 305
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satQOVER
                        'msatSeparator.olgaPrim
                    Case 306
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satPrim
                        'msatSeparator.olgaStepToEquil
                    Case 307
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satTime2Equil
                        'msatSeparator.olgaStepSizeSep
                    Case 308
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satStepSize
                        'msatSeparator.oldVELOCITY
                    Case 309
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.satVelocities
                        'msatSeparator.olgalevel2
                    Case 310
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'msatSeparator.olgaDiamtraceMain
                    Case 311
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'msatSeparator.olgaLengthtoEndOfMainTube
                    Case 312
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0

                        'mpim Pig.olgaF1IN
                    Case 400
                        ' Codes 400 to 413 map to the pim-prefixed members, except 402, which is
                        ' reset to 0 and reported.
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimF1IN
                        'mpim Pig.olgaF2IN
                    Case 401
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimF2IN
                        'mpim Pig.olgaAnnulus
                    Case 402
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'mpim Pig.olgaF3IN
                    Case 403
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimF3IN
                        'mpim Pig.olgaPosition
                    Case 404
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimPosition
                        'mpim Pig.olgaNominalVelocity
                    Case 405
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimNominalVelocity
                        'mpim Pig.olgaV2
                    Case 406
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimV2
                        'mpim Pig.olgaP1
                    Case 407
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimP1
                        'mpim Pig.olgaP2
                    Case 408
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimP2
                        'mpim Pig.olgaLevel1
                    Case 409
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimLevel1
                        'mpim Pig.olgaRemaining
                    Case 410
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimRemainingDistance
                        'mpim Pig.olgaTotolgattnDevice
                    Case 411
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimAccumDistance
                        'mpim Pig.olgaTotalPipeDistance
                    Case 412
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimTotalPipeLeft
                        'mpim Pig.olgaTotalToPigMain
                    Case 413
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.pimTotalToPigMain

                        'mgiGeneric.olgagindex
                    Case 500
                        ' Code 500 is obsolete. Codes 501 to 503 map to giuserval, gsutstate and
                        ' gioValue.
                        mstrTraceMsg = "The old Trend or Profile selection is no longer relavent with this new version of the OLGA Server" _
                                     & " and will be set to the first variable in the list."
                        ReportError(mstrTraceMsg)
                        aryCurrentScalarSel(intCountEnum2) = 0
                        'mgiGeneric.olgarvalue
                    Case 501
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.giuserval
                        'msiGenericTB.gsutstate
                    Case 502
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.gsutstate
                        'mgiGeneric.giOlgavar
                    Case 503
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.gioValue
                        'mctrl.ctrlVar
                    Case OLGAVariables.olgaVarEnum.CtrlVar
                        ' Control variable values are already in the new numbering, so they are
                        ' kept as they are. These Cases come after the numeric ones, so a stored
                        ' value equal to an earlier numeric Case would take that earlier branch
                        ' instead.
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.CtrlVar
                        'ctrlSend Variable
                    Case OLGAVariables.olgaVarEnum.CtrlSendVar
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.CtrlSendVar
                        'ctrlSend2 Variable
                    Case OLGAVariables.olgaVarEnum.CtrlSend2Var
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.CtrlSend2Var
                        'ctrlSetp Variable
                    Case OLGAVariables.olgaVarEnum.CtrlSetpVar
                        aryCurrentScalarSel(intCountEnum2) = OLGAVariables.olgaVarEnum.CtrlSetpVar
                    Case Else
                        ' Raising here sends control to ErrHandler. The remaining entries are not
                        ' converted, and the write-back for this pass and the whole of any later
                        ' pass are skipped. The message names GetOLGAVariableInfo even though the
                        ' error is raised in this method.
                        Err.Raise(vbObjectError, "HYSYS.OLGA", "GetOLGAVariableInfo: Unknown OLGA Variable")
                End Select

                ' Looks up the converted value, not the old code. For example, a trend entry at
                ' index 3 holding 101 becomes bsQvolG, and the type reported for bsQvolG is stored
                ' at index 3 of the trend type array.
                Call OLGAVariables.GetOLGAVariableInfo(aryCurrentScalarSel(intCountEnum2), typVarInfo)
                aryCurrentScalarType(intCountEnum2) = typVarInfo.type 'Type

            Next intCountEnum2

            If intCountEnum1 = 1 Then
                ' Assigns both arrays back only after every entry in the pass has been converted.
                ' If pass 2 fails, the trend arrays from pass 1 have already been assigned and the
                ' profile arrays are not.
                Me.mirfvTRVarEnums.Values = aryCurrentScalarSel
                mirfvTRTypeEnums.Values = aryCurrentScalarType
            Else
                Me.mirfvPRVarEnums.Values = aryCurrentScalarSel
                Me.mirfvPRTypeEnums.Values = aryCurrentScalarType
            End If
        Next intCountEnum1

        ' Leaves before the handler label so that a successful run does not report an error.
        Exit Sub
ErrHandler:
        ' Reports the error text prefixed with the method name and then returns normally. The
        ' caller gets no exception and cannot tell whether the conversion finished.
        mstrTraceMsg = "METHOD -- FixUpTheEnums: " & Err.Description
        ReportError(mstrTraceMsg)

    End Sub
#Region "Global Declarations"


    ''' <summary>
    ''' Links one keyword name to a list of key entries, each described by typeOLGAKeyData.
    ''' </summary>
    Private Structure typeKeywordData
        Public Keyword As String
        Public KeyInputs() As typeOLGAKeyData
    End Structure

    ''' <summary>
    ''' Holds one key with its value, its unit string, a matching HYSYS unit string and a Double
    ''' factor.
    ''' </summary>
    Private Structure typeOLGAKeyData
        Public Key As String
        Public value As String
        Public Units As String
        Public HYSYSUnits As String
        Public BackToOLGAMultiplyby As Double
    End Structure

    ''' <summary>
    ''' Holds a HYSYS DataTable together with its tags and units. Both are typed Object, so any
    ''' array or value can be stored there and is used late-bound.
    ''' </summary>
    Private Structure typTransferPDTable 'pdt=profile data table
        Public pdt As HYSYS.DataTable
        Public tags As Object
        Public Units As Object
    End Structure

#End Region

#Region "Local Enumerations"

    ' OLGACompositional_enum describes the type of flow being modelled - the following
    ' enumeration controls high level functionality.
    Private Enum OLGACompositional_enum
        ''' <summary>
        ''' OFF is 0, and VB initialises enum variables to 0, so a new variable of this type starts
        ''' as OFF.
        ''' </summary>
        OFF                     ' OLGA use is disabled
        COMPOSITIONAL           ' Compositional modelling mode
        BLACKOIL                ' Black Oil
        MEG                     ' MEG
    End Enum

    ''' <summary>
    ''' The values run 0, 1, 2 in the order gas, oil, water.
    ''' </summary>
    Private Enum OLGAphase_enum
        olgaGas
        olgaOil
        olgaWater
    End Enum

    Private Enum OLGABoundarySource_enum
        OLGABoundary
        OLGASource
        ''' <summary>
        ''' OLGABoundarySource has the same value as OLGABoundary (0), so comparisons cannot tell
        ''' the two apart.
        ''' </summary>
        OLGABoundarySource = OLGABoundary   'the boundary list, when a choice is passed on
    End Enum

    'For the dropdown lists in the profile and Tprend tables
    Private Enum SelectionView_enum
        ''' <summary>
        ''' The values are 0, 1 and 2 in declaration order.
        ''' </summary>
        ForDisplayOnly
        ForProfile
        ForTrend
    End Enum

    Private Enum OlgaStatus_enum
        ''' <summary>
        ''' The base states run from 0 to 4 in this order. The aliases below share these values
        ''' rather than adding new states.
        ''' </summary>
        ServerNotStarted
        ServerStarted
        InputFileLoaded
        SnapNotLoaded
        ServerReady
        ''' <summary>
        ''' ServerNotConnected is 0, ServerRunning and olgaConnected are both 1, and
        ''' omsSimulationInit is 2. Each alias compares equal to its base state.
        ''' </summary>
        ServerNotConnected = ServerNotStarted
        ServerRunning = ServerStarted       'connected to a running server
        olgaConnected = ServerStarted
        omsSimulationInit = InputFileLoaded 'the server can answer for its model
    End Enum

    'isConnected holds 0 or 1
    Private Enum ConnectionState_enum
        ''' <summary>
        ''' Disconnected is 0 and Connected is 1, which matches the 0 or 1 held in isConnected.
        ''' </summary>
        Disconnected
        Connected
    End Enum

    Private Enum ControlState_enum
        Off
        ''' <summary>
        ''' On is a VB keyword, so the member name needs brackets. Off is 0 and On is 1.
        ''' </summary>
        [On]
    End Enum

    Private Enum DrillingFluidTypeEnum
        ''' <summary>
        ''' Same member values as OLGADrillingFluid_enum, with None 0, oil 1 and water 2, so an
        ''' integer value keeps its meaning under either type.
        ''' </summary>
        None
        OIL
        WATER
    End Enum

    Private Enum OLGADrillingFluid_enum
        None
        Oil
        Water
    End Enum

    Private Enum ComponentStatus_enum
        ''' <summary>
        ''' OK is 0, and the problem states run from 1 to 5.
        ''' </summary>
        OK
        NameMismatch
        MultiFluidPackage
        NumberMismatch
        OLGANotDefined
        OtherError
        ''' <summary>
        ''' Error equals NameMismatch (1), so a status that is greater than or equal to Error is any
        ''' status except OK.
        ''' </summary>
        [Error] = NameMismatch              'worse than this is an error
    End Enum

    'PDT Orders for the input pdt
    Private Enum InputPDTOrder1_enum
        ''' <summary>
        ''' The values start at 0 in declaration order.
        ''' </summary>
        SourceGASFRACTION_NonComp_enum
        SourceMASSFLOW_NonComp_enum
        SourcePRESSURE_NonComp_enum
        SourceTEMPERATURE_NonComp_enum
        SourceWATERFRACTION_NonComp_enum
        ''' <summary>
        ''' The end marker is 5, the number of non-compositional source inputs before it.
        ''' SourceFEEDMASSFLOW_Comp_enum comes after the marker with value 6.
        ''' </summary>
        SourceInputVarEnd_NonComp_enum
        SourceFEEDMASSFLOW_Comp_enum
    End Enum

    Private Enum InputPDTOrder2_enum
        BoundaryTYPE_enum
        BoundaryGASFRACTION_enum
        BoundaryPRESSURE_enum
        BoundaryTEMPERATURE_enum
        BoundaryWATERFRACTION_enum
        ''' <summary>
        ''' The end marker is 5, the number of boundary inputs before it, counting BoundaryTYPE_enum
        ''' at 0.
        ''' </summary>
        BoundaryInputVarEnd_enum
    End Enum

    'PDT Orders for the output pdt
    Private Enum OutputPDTOrder1_enum
        ''' <summary>
        ''' Both members are set explicitly, HT_enum to -32767 and GlobalVarEnd_enum to 0.
        ''' </summary>
        HT_enum = -32767
        GlobalVarEnd_enum = 0
    End Enum
    Private Enum OutputPDTOrder2_enum
        PT_enum
        DPDGGS_enum
        DPDGLTHLS_enum
        DPDGLTWTS_enum
        GGSOUR_enum
        GLHLMA_enum
        GLWTMA_enum
        TM_enum
        ''' <summary>
        ''' The end marker is 8, the number of source output members before it.
        ''' </summary>
        SourceOutputVarEnd_NonComp_enum
    End Enum
    Private Enum OutputPDTOrder3_enum
        PTBOU_enum
        DGGDPB_enum
        DGLTHLDPB_enum
        DGLTWTDPB_enum
        GGBOU_enum
        GLTHLBOU_enum
        GLTWTBOU_enum
        TMBOU_enum
        GTOMUD_enum
        ''' <summary>
        ''' The end marker is 9, the number of boundary output members before it.
        ''' </summary>
        BoundaryOutputVarEnd_NonComp_enum
    End Enum
    Private Enum OutputPDTOrder4_enum
        CONTR_enum
        ''' <summary>
        ''' The end marker is 1, because only CONTR_enum (0) comes before it.
        ''' </summary>
        ControllerVarEnd_enum
    End Enum

#End Region

End Class

End Namespace
