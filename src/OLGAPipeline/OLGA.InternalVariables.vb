' Binds the OLGA pipeline operation's fields to the named variables, streams and fluid package
' held in its HYSYS container, and keeps the inlet, outlet and controller lists in step when
' entries are added or removed. InitializeInternalVariables has to run before any routine that
' reads these fields, because each field stays unset until its FindVariable lookup here succeeds.
' The add and remove routines pass the same new entry or the same index to every list that
' describes one inlet, outlet or controller, so one index names the same entry across those lists.
' Option Strict Off lets the late-bound Object assignments and the implicit Short and Double
' conversions below compile.
Option Strict Off
Option Explicit On

Imports AspenHYSYSOPCSimClient.ClientWrapper
Imports HYSYS
Imports System.Math
Imports System.Net.Sockets
Imports System.Convert
Namespace OLGAPipeline
Partial Public Class OLGA

    ''' <summary>
    ''' Looks up each container variable by its string key and casts it to the HYSYS wrapper type
    ''' the field is declared with; several keys differ from their field names. After the lookups it
    ''' sizes the plug-launch flag array from the plug check boxes, then sets the selection views
    ''' and error reporting.
    ''' </summary>
    Public Sub InitializeInternalVariables()

        ' Any failed lookup or cast jumps to INITERROR, which reports and leaves the method, so
        ' every field after the failing line stays as it was and the view and ErrorReporting
        ' settings at the end are not applied.
        On Error GoTo INITERROR
        'Set references to all HYSYS objects.
        mobjHYSYSRefStream = mobjContainer.FindVariable("ReferenceStream").Variable.Object

        ' Assigned without CType, so the stream object is held late-bound, like the main reference
        ' stream obtained just above.
        mobjHYSYSMudRefStream = mobjContainer.FindVariable("MudReferenceStream").Variable.Object

        ' Object flex variable for the connected inlet streams; AddANewInlet grows it by one after
        ' adding the matching tag and check-box entries.
        miofvHYSYSInlets = CType(mobjContainer.FindVariable("Inlets").Variable, HYSYS.InternalObjectFlexVariable)

        ' Outlet counterpart of the inlet list; AddANewOutlet grows it alongside the outlet tag,
        ' flow-switch and source check-box lists.
        miofvHYSYSOutlets = CType(mobjContainer.FindVariable("Outlets").Variable, HYSYS.InternalObjectFlexVariable)

        ' Connection settings come from a text variable for the server and a real variable for the
        ' port, so the port number is held as a real value, not an integer.
        mitvServerName = CType(mobjContainer.FindVariable("ServerName").Variable, HYSYS.InternalTextVariable)

        mirvPortNumber = CType(mobjContainer.FindVariable("PortNumber").Variable, HYSYS.InternalRealVariable)

        ' OLGA host, install path, model path and executable name are each kept in a separate text
        ' variable.
        mitvOlgaHost = CType(mobjContainer.FindVariable("olgaHost").Variable, HYSYS.InternalTextVariable)

        mitvOlgaPath = CType(mobjContainer.FindVariable("olgaPath").Variable, HYSYS.InternalTextVariable)

        mitvOlgaModelPath = CType(mobjContainer.FindVariable("olgaModelPath").Variable, HYSYS.InternalTextVariable)

        mitvOlgaExe = CType(mobjContainer.FindVariable("olgaExe").Variable, HYSYS.InternalTextVariable)

        mitvOlgaInputFile = CType(mobjContainer.FindVariable("InputFile").Variable, HYSYS.InternalTextVariable)

        mitvOlgaSnapshotFile = CType(mobjContainer.FindVariable("SnapshotFile").Variable, HYSYS.InternalTextVariable)

        ' Outlet tags are read from the key BoundaryTags and inlet tags from SourceTags, so in the
        ' container's naming the outlets are the boundary side and the inlets the source side.
        mitfvOLGAOutletTags = CType(mobjContainer.FindVariable("BoundaryTags").Variable, HYSYS.InternalTextFlexVariable)

        mitfvOLGAInletTags = CType(mobjContainer.FindVariable("SourceTags").Variable, HYSYS.InternalTextFlexVariable)

        ' Source and boundary selections are held as real-valued indices rather than integers.
        mirvSourceIndex = CType(mobjContainer.FindVariable("sourceIndex").Variable, HYSYS.InternalRealVariable)

        mirvBoundaryIndex = CType(mobjContainer.FindVariable("boundaryIndex").Variable, HYSYS.InternalRealVariable)

        ' HYSYS controller names and OLGA controller tags form a pair of text lists that
        ' AddController and RemoveController grow and shrink together.
        mitfvControllers = CType(mobjContainer.FindVariable("HYSYSControllers").Variable, HYSYS.InternalTextFlexVariable)

        mitfvOLGAControlTags = CType(mobjContainer.FindVariable("OLGAControllers").Variable, HYSYS.InternalTextFlexVariable)

        ' RemoveController sets this switch to ControlState_enum.Off once the controller list is
        ' empty.
        mirvControlOn = CType(mobjContainer.FindVariable("ControllersOn").Variable, HYSYS.InternalRealVariable)

        mirvControlIndex = CType(mobjContainer.FindVariable("controllerIndex").Variable, HYSYS.InternalRealVariable)

        mirvControlIndexX = CType(mobjContainer.FindVariable("controllerIndexX").Variable, HYSYS.InternalRealVariable)


        mirvConnectOP = CType(mobjContainer.FindVariable("OPConnect").Variable, HYSYS.InternalRealVariable)

        ' SolverBehaviour is read through InternalRealVariable, so its value is numeric.
        mitvBehaviour = CType(mobjContainer.FindVariable("SolverBehaviour").Variable, HYSYS.InternalRealVariable)

        mitvVersion = CType(mobjContainer.FindVariable("Version").Variable, HYSYS.InternalTextVariable)

        ' The version is read twice: as text under Version and as a number under VersionNumber.
        mirvVersionNumber = CType(mobjContainer.FindVariable("VersionNumber").Variable, HYSYS.InternalRealVariable)

        mirvSolverMode = CType(mobjContainer.FindVariable("SolverMode").Variable, HYSYS.InternalRealVariable)

        ' Status bar text and its colour are separate variables, with the colour held as a real.
        mitvStatusMessage = CType(mobjContainer.FindVariable("StatusBarMessage").Variable, HYSYS.InternalTextVariable)

        mirvStatusColour = CType(mobjContainer.FindVariable("StatusColor").Variable, HYSYS.InternalRealVariable)

        ' OLGA run interval, simulation time and planned time step are all real scalars.
        mirvOlgaRunInterval = CType(mobjContainer.FindVariable("OLGARunInterval").Variable, HYSYS.InternalRealVariable)

        mirvOlgaSimTime = CType(mobjContainer.FindVariable("OLGAsimTime").Variable, HYSYS.InternalRealVariable)

        mirvOlgaPlannedDT = CType(mobjContainer.FindVariable("PlannedTimeStep").Variable, HYSYS.InternalRealVariable)


        mirfvBoundaryTypes = CType(mobjContainer.FindVariable("BoundaryTypes").Variable, HYSYS.InternalRealFlexVariable)

        ' Outlet flow-switch list; AddANewOutlet appends a 0 to it for each new outlet and
        ' RemoveAnOutlet passes the removed index to RemoveAValue for it.
        mirfvOutletFlowSwitch = CType(mobjContainer.FindVariable("bFlowSwitch").Variable, HYSYS.InternalRealFlexVariable)

        ' The total inlet mass flows come first, followed by separate gas, oil and water flow
        ' lists.
        mirfvInletMassFlows = CType(mobjContainer.FindVariable("ActualInletMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        mirfvInletGasMassFlows = CType(mobjContainer.FindVariable("InletGasMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        mirfvInletOilMassFlows = CType(mobjContainer.FindVariable("InletOilMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        mirfvInletWaterMassFlows = CType(mobjContainer.FindVariable("InletWaterMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        ' for dynamic pressure profiling
        mirfvSourceMassFlows = CType(mobjContainer.FindVariable("SourceMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        ' Source pressures, temperatures, gas fractions and water fractions complete the source
        ' set started by SourceMassFlows.
        mirfvSourcePress = CType(mobjContainer.FindVariable("SourcePressures").Variable, HYSYS.InternalRealFlexVariable)

        mirfvSourceTemps = CType(mobjContainer.FindVariable("SourceTemperatures").Variable, HYSYS.InternalRealFlexVariable)

        mirfvSourceGasFracs = CType(mobjContainer.FindVariable("SourceGasFractions").Variable, HYSYS.InternalRealFlexVariable)

        mirfvSourceH2OFracs = CType(mobjContainer.FindVariable("SourceWaterFractions").Variable, HYSYS.InternalRealFlexVariable)

        ' Outlet flows mirror the inlet layout: a total under ActualOutletMassFlows, then gas, oil
        ' and water lists.
        mirfvOutletMassFlows = CType(mobjContainer.FindVariable("ActualOutletMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        mirfvOutletGasMassFlows = CType(mobjContainer.FindVariable("OutletGasMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        mirfvOutletOilMassFlows = CType(mobjContainer.FindVariable("OutletOilMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        mirfvOutletWaterMassFlows = CType(mobjContainer.FindVariable("OutletWaterMassFlows").Variable, HYSYS.InternalRealFlexVariable)
        ' for dynamic mud pressure profiling
        mirfvOutletMudMassFlowsVec = CType(mobjContainer.FindVariable("OutletMudMassFlowsVec").Variable, HYSYS.InternalRealFlexVariable)

        'mirfvBoundaryMassFlows If you select to stream a liquid or gas mass flow, the rate must either be constant or null  sto make sure a correct array is returned to OLGA. 
        'One cannot specify a rate down the wellbore as is possible for OLGA®.
        '10 March 2003
        mirfvBoundaryMassFlows = CType(mobjContainer.FindVariable("OutletMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        'mirfvBoundaryMudMassFlows
        'We need this information for the bit calculation... constant flow or null

        mirfvBoundaryMudMassFlows = CType(mobjContainer.FindVariable("OutletMudMassFlows").Variable, HYSYS.InternalRealFlexVariable)

        ' Boundary pressure, temperature and fraction lists sit beside the boundary mass flow
        ' lists above.
        mirfvBoundaryPress = CType(mobjContainer.FindVariable("BoundaryPressures").Variable, HYSYS.InternalRealFlexVariable)

        mirfvBoundaryTemps = CType(mobjContainer.FindVariable("BoundaryTemperatures").Variable, HYSYS.InternalRealFlexVariable)

        mirfvBoundaryGasFracs = CType(mobjContainer.FindVariable("BoundaryGasFracs").Variable, HYSYS.InternalRealFlexVariable)

        mirfvBoundaryH2OFracs = CType(mobjContainer.FindVariable("BoundaryWaterFracs").Variable, HYSYS.InternalRealFlexVariable)

        ' Equilibrium fractions, feed fraction, mass/mole data and mole and mass fractions for the
        ' boundary side; the source side repeats this set under Source keys below.
        mirfvBoundaryGasFracEq = CType(mobjContainer.FindVariable("BoundaryGasFracEq").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryOilFracEq = CType(mobjContainer.FindVariable("BoundaryOilFracEq").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryH2OFracEq = CType(mobjContainer.FindVariable("BoundaryWaterFracEq").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryFeedFrac = CType(mobjContainer.FindVariable("BoundaryFeedFrac").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryMassMol = CType(mobjContainer.FindVariable("BoundaryMassMol").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryMoleFracs = CType(mobjContainer.FindVariable("BoundaryMoleFracs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryGasMassFracs = CType(mobjContainer.FindVariable("BoundaryGasMassFracs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryOilMassFracs = CType(mobjContainer.FindVariable("BoundaryOilMassFracs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryWaterMassFracs = CType(mobjContainer.FindVariable("BoundaryWaterMassFracs").Variable, HYSYS.InternalRealFlexVariable)

        ' Source mass fractions and equilibrium fractions match the boundary set above, while the
        ' source side has SourceFeedFlow in place of the boundary's BoundaryFeedFrac.
        mirfvSourceGasMassFracs = CType(mobjContainer.FindVariable("SourceGasMassFracs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceOilMassFracs = CType(mobjContainer.FindVariable("SourceOilMassFracs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceWaterMassFracs = CType(mobjContainer.FindVariable("SourceWaterMassFracs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceGasFracEq = CType(mobjContainer.FindVariable("SourceGasFracEq").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceOilFracEq = CType(mobjContainer.FindVariable("SourceOilFracEq").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceH2OFracEq = CType(mobjContainer.FindVariable("SourceWaterFracEq").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceMassMol = CType(mobjContainer.FindVariable("SourceMassMol").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceFeedFlow = CType(mobjContainer.FindVariable("SourceFeedFlow").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceMoleFracs = CType(mobjContainer.FindVariable("SourceMoleFracs").Variable, HYSYS.InternalRealFlexVariable)
        ' Mole fractions under the key OLGASourceMoleFracs are held in a field of their own, apart
        ' from SourceMoleFracs.
        mirfvOLGASourceMoleFracs = CType(mobjContainer.FindVariable("OLGASourceMoleFracs").Variable, HYSYS.InternalRealFlexVariable)
        'so we can turn the feed off & on.

        mirfvDummyFeedFracs = CType(mobjContainer.FindVariable("ZeroFeedFrac").Variable, HYSYS.InternalRealFlexVariable)

        ' Feed flows are read from ZeroFeedFlows, next to the ZeroFeedFrac list above.
        mirfvDummyFeedFlows = CType(mobjContainer.FindVariable("ZeroFeedFlows").Variable, HYSYS.InternalRealFlexVariable)

        'so we can turn boundary feed on and off for mass & heat derivatives
        mirfvBoundaryDerivs = CType(mobjContainer.FindVariable("BoundaryDerivs").Variable, HYSYS.InternalRealFlexVariable)

        ' Each side has two derivative lists: one under BoundaryDerivs or SourceDerivs, and one
        ' under the matching ToOLGA key.
        mirfvSourceDerivs = CType(mobjContainer.FindVariable("SourceDerivs").Variable, HYSYS.InternalRealFlexVariable)

        mirfvBoundaryDerivsToOLGA = CType(mobjContainer.FindVariable("BoundaryDerivsToOLGA").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceDerivsToOLGA = CType(mobjContainer.FindVariable("SourceDerivsToOLGA").Variable, HYSYS.InternalRealFlexVariable)
        mirfvBoundaryAvgFlow = CType(mobjContainer.FindVariable("BoundaryAvgFlow").Variable, HYSYS.InternalRealFlexVariable)

        'For the input file stuff
        mitfvInputNames = CType(mobjContainer.FindVariable("inputNames").Variable, HYSYS.InternalTextFlexVariable)

        ' Input sizes are held as reals, read next to the text list of input names.
        mirfvInputSizes = CType(mobjContainer.FindVariable("inputSizes").Variable, HYSYS.InternalRealFlexVariable)

        'For the plug launching
        'So far only plug checkbox has been found necessary 3/31/04

        mirfvPlugCheckBoxes = CType(mobjContainer.FindVariable("PlugCheckBoxes").Variable, HYSYS.InternalRealFlexVariable)

        ' Plug labels are text entries; their upper bound is compared with that of the plug check
        ' boxes just below.
        mitfvPlugLABELs = CType(mobjContainer.FindVariable("PlugLABELs").Variable, HYSYS.InternalTextFlexVariable)

        ' When the label and check-box arrays share the same upper bound, RemoveAValue is called
        ' on the check boxes with the labels' upper bound converted to Short; if both have upper
        ' bound 3, for example, index 3 is passed.
        If UBound(mitfvPlugLABELs.Values) = UBound(mirfvPlugCheckBoxes.Values) Then
            'most likely initializing so both must be the same size
            'with base index 1
            RemoveAValue(mirfvPlugCheckBoxes, CShort(UBound(mitfvPlugLABELs.Values)))
        End If

        ' The launch flag array is resized to the check-box upper bound, and Preserve keeps the
        ' flags already set; an upper bound of 2 gives three flags, at indices 0 to 2.
        If (UBound(mirfvPlugCheckBoxes.Values) >= 0) Then
            ReDim Preserve mboolLaunchDaPlug(UBound(mirfvPlugCheckBoxes.Values))
        Else
            ' An empty check-box array has upper bound -1, and this branch still leaves one flag
            ' at index 0 instead of an empty array.
            ReDim Preserve mboolLaunchDaPlug(0)
        End If


        mitvOLGAFileData = CType(mobjContainer.FindVariable("OLGAFileData").Variable, HYSYS.InternalTextVariable)

        ' the message history list
        mitvMessageHistory = CType(mobjContainer.FindVariable("MessageHistory").Variable, HYSYS.InternalTextVariable)

        ' The message history is a single text variable, and its length limit is held separately
        ' as a real.
        mirvMaxMsgHistLength = CType(mobjContainer.FindVariable("MaxMsgHistLength").Variable, HYSYS.InternalRealVariable)

        ' true or false
        mirvIsOLGAInputFileLoaded = CType(mobjContainer.FindVariable("isOlgaInputFileLoaded").Variable, HYSYS.RealVariable)

        ' Source labels and drilling-fluid labels are text lists; the drilling-fluid temperature,
        ' density, viscosity and mass flow lists after them are real-valued.
        mitfvSourceLABELs = CType(mobjContainer.FindVariable("SourceLABELs").Variable, HYSYS.InternalTextFlexVariable)
        mitfvSourceDRILLINGFLUIDLABELs = CType(mobjContainer.FindVariable("SourceDRILLINGFLUIDLABELs").Variable, HYSYS.InternalTextFlexVariable)
        mirfvSourceDrillingFluidTEMPERATUREs = CType(mobjContainer.FindVariable("SourceDrillingFluidTEMPERATUREs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceDrillingFluidDENSITYs = CType(mobjContainer.FindVariable("SourceDrillingFluidDENSITYs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceDrillingFluidVISCOSITYs = CType(mobjContainer.FindVariable("SourceDrillingFluidVISCOSITYs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvSourceDrillingFluidMASSFLOWs = CType(mobjContainer.FindVariable("SourceDrillingFluidMASSFLOWs").Variable, HYSYS.InternalRealFlexVariable)
        ' The well reservoir keys use the spelling Resevoir as written; the pressure, temperature,
        ' GORST, water cut and PRODI lists are real-valued and read after the label list.
        mitfvWellResevoirLABELs = CType(mobjContainer.FindVariable("WellResevoirLABELs").Variable, HYSYS.InternalTextFlexVariable)
        mirfvWellResevoirPRESSUREs = CType(mobjContainer.FindVariable("WellResevoirPRESSUREs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvWellResevoirTEMPERATUREs = CType(mobjContainer.FindVariable("WellResevoirTEMPERATUREs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvWellResevoirGORSTs = CType(mobjContainer.FindVariable("WellResevoirGORSTs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvWellResevoirWATERCUTs = CType(mobjContainer.FindVariable("WellResevoirWATERCUTs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvWellResevoirPRODIs = CType(mobjContainer.FindVariable("WellResevoirPRODIs").Variable, HYSYS.InternalRealFlexVariable)
        ' Heat transfer uses three label lists (branch, pipe, section) and three ambient
        ' temperature lists.
        mitfvHeatTransferBRANCHLABELs = CType(mobjContainer.FindVariable("HeatTransferBRANCHLABELs").Variable, HYSYS.InternalTextFlexVariable)
        mitfvHeatTransferPIPELABELs = CType(mobjContainer.FindVariable("HeatTransferPIPELABELs").Variable, HYSYS.InternalTextFlexVariable)
        mitfvHeatTransferSECTIONLABELs = CType(mobjContainer.FindVariable("HeatTransferSECTIONLABELs").Variable, HYSYS.InternalTextFlexVariable)
        mirfvHeatTransferTAMBIENTs = CType(mobjContainer.FindVariable("HeatTransferTAMBIENTs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvHeatTransferINTAMBIENTs = CType(mobjContainer.FindVariable("HeatTransferINTAMBIENTs").Variable, HYSYS.InternalRealFlexVariable)
        mirfvHeatTransferOUTTAMBIENTs = CType(mobjContainer.FindVariable("HeatTransferOUTTAMBIENTs").Variable, HYSYS.InternalRealFlexVariable)

        ' In the trend settings, positions, variable tags and units are text lists, variable and
        ' type codes are real lists under enumTrend keys, and index and frequency are real
        ' scalars.
        mitfvTRPositions = CType(mobjContainer.FindVariable("TrendPositions").Variable, HYSYS.InternalTextFlexVariable)
        mitfvTRVarTags = CType(mobjContainer.FindVariable("TrendVarTags").Variable, HYSYS.InternalTextFlexVariable)
        mirfvTRVarEnums = CType(mobjContainer.FindVariable("enumTrendVars").Variable, HYSYS.InternalRealFlexVariable)
        mitfvTRUnits = CType(mobjContainer.FindVariable("TrendUnits").Variable, HYSYS.InternalTextFlexVariable)
        mirvTRIndex = CType(mobjContainer.FindVariable("TrendIndex").Variable, HYSYS.InternalRealVariable)
        mirvTRFreq = CType(mobjContainer.FindVariable("TrendFrequency").Variable, HYSYS.InternalRealVariable)
        mirfvTRTypeEnums = CType(mobjContainer.FindVariable("enumTrendTypes").Variable, HYSYS.InternalRealFlexVariable)

        ' Profile settings follow the trend layout, with branches in place of positions and an
        ' extra ProfileEnable real list.
        mitfvPRBranches = CType(mobjContainer.FindVariable("ProfileBranches").Variable, HYSYS.InternalTextFlexVariable)
        mirfvPRVarEnums = CType(mobjContainer.FindVariable("enumProfileVars").Variable, HYSYS.InternalRealFlexVariable)
        mirfvPREnable = CType(mobjContainer.FindVariable("ProfileEnable").Variable, HYSYS.InternalRealFlexVariable)
        mitfvPRUnits = CType(mobjContainer.FindVariable("ProfileUnits").Variable, HYSYS.InternalTextFlexVariable)
        mirvPRIndex = CType(mobjContainer.FindVariable("ProfileIndex").Variable, HYSYS.InternalRealVariable)
        mirvPRFreq = CType(mobjContainer.FindVariable("ProfileFrequency").Variable, HYSYS.InternalRealVariable)
        mirfvPRTypeEnums = CType(mobjContainer.FindVariable("enumProfileTypes").Variable, HYSYS.InternalRealFlexVariable)

        ' Plot name, x and y data lists and the y series name are read together as the profile
        ' plot data.
        mitvPlotName = CType(mobjContainer.FindVariable("ProfilePlot").Variable, HYSYS.InternalTextVariable)
        mirfvXData = CType(mobjContainer.FindVariable("xData").Variable, HYSYS.InternalRealFlexVariable)
        mirfvYData = CType(mobjContainer.FindVariable("yData").Variable, HYSYS.InternalRealFlexVariable)
        mitvYDataName = CType(mobjContainer.FindVariable("yDataName").Variable, HYSYS.InternalTextVariable)

        mirvIgnoreOlga = CType(mobjContainer.FindVariable("ignoreOLGA").Variable, HYSYS.InternalRealVariable)
        mirvOlgaEndTime = CType(mobjContainer.FindVariable("olgaEndTime").Variable, HYSYS.InternalRealVariable)

        ' Connection state, readiness, file-load permission and new-position readiness are each
        ' held as real variables rather than booleans.
        mirvIsConnected = CType(mobjContainer.FindVariable("isConnected").Variable, HYSYS.InternalRealVariable)
        mirvIsReady = CType(mobjContainer.FindVariable("isReady").Variable, HYSYS.InternalRealVariable)
        mirvCanLoadFile = CType(mobjContainer.FindVariable("CanLoadFile").Variable, HYSYS.InternalRealVariable)
        mirvIsNewPositionReady = CType(mobjContainer.FindVariable("IsNewPositionReady").Variable, HYSYS.InternalRealVariable)

        ' Phase labels and the mud phase label are both text flex variables, the mud one under the
        ' key MudphaseLabel.
        mitfvPhaseLabels = CType(mobjContainer.FindVariable("phaseLabels").Variable, HYSYS.InternalTextFlexVariable)
        mitfvMudPhaseLabel = CType(mobjContainer.FindVariable("MudphaseLabel").Variable, HYSYS.InternalTextFlexVariable)

        ' Like isOlgaInputFileLoaded, syncOlgatoHysys is cast to HYSYS.RealVariable instead of the
        ' internal variant.
        mirvSyncOlgatoHYSYS = CType(mobjContainer.FindVariable("syncOlgatoHysys").Variable, HYSYS.RealVariable)

        mirvLogOlgaClient = CType(mobjContainer.FindVariable("boolLogClient").Variable, HYSYS.InternalRealVariable)
        mirvWritePFEquations = CType(mobjContainer.FindVariable("boolWritePFEquations").Variable, HYSYS.InternalRealVariable)
        ' The container key here is notabug, so a search of the container for a key named after
        ' this field finds nothing.
        mirvLastTimeCalled = CType(mobjContainer.FindVariable("notabug").Variable, HYSYS.InternalRealVariable)
        mirvAutoLoadSS = CType(mobjContainer.FindVariable("boolAutoLoadSS").Variable, HYSYS.InternalRealVariable)
        mirvTraceErrors = CType(mobjContainer.FindVariable("boolTraceErrors").Variable, HYSYS.InternalRealVariable)
        mirvUseAutoLoad = CType(mobjContainer.FindVariable("boolUseAutoStart").Variable, HYSYS.InternalRealVariable)
        ' Timeouts for TCP, initialisation and each time step, and the number of connection
        ' attempts, are real scalars.
        mirvTCPTimeOut = CType(mobjContainer.FindVariable("TCPTimeOut").Variable, HYSYS.InternalRealVariable)
        mirvInitTimeOut = CType(mobjContainer.FindVariable("InitTimeOut").Variable, HYSYS.InternalRealVariable)
        mirvTimeStepTimeOut = CType(mobjContainer.FindVariable("TimeStepTimeOut").Variable, HYSYS.InternalRealVariable)
        mirvNumConnectionAttempts = CType(mobjContainer.FindVariable("NumConnectionAttempts").Variable, HYSYS.InternalRealVariable)

        ' Controller output list; AddController and RemoveController set its bounds from the
        ' controller count rather than adding or removing single entries.
        mirfvOlgaControllerOPs = CType(mobjContainer.FindVariable("olgacontrollerops").Variable, HYSYS.InternalRealFlexVariable)

        mirvShutin = CType(mobjContainer.FindVariable("shutin").Variable, HYSYS.InternalRealVariable)

        mirvUseAutoConnect = CType(mobjContainer.FindVariable("useAutoConnect").Variable, HYSYS.InternalRealVariable)

        ' Names for branches, positions, boundaries, controllers and sources are each read into a
        ' text flex variable.
        mitfvBranchNames = CType(mobjContainer.FindVariable("BranchNames").Variable, HYSYS.InternalTextFlexVariable)

        mitfvTRPositionNames = CType(mobjContainer.FindVariable("PositionNames").Variable, HYSYS.InternalTextFlexVariable)

        mitfvBoundaryNames = CType(mobjContainer.FindVariable("BoundaryNames").Variable, HYSYS.InternalTextFlexVariable)

        mitfvControllerNames = CType(mobjContainer.FindVariable("ControllerNames").Variable, HYSYS.InternalTextFlexVariable)

        mitfvSourceNames = CType(mobjContainer.FindVariable("SourceNames").Variable, HYSYS.InternalTextFlexVariable)
        ' Inlet and outlet check-box lists; AddANewInlet and AddANewOutlet each append a 0, and
        ' the matching remove routines pass them the removed index.
        mirfvInletBoundaryCB = CType(mobjContainer.FindVariable("InletBoundaryCB").Variable, HYSYS.InternalRealFlexVariable)
        mirfvOutletSourceCB = CType(mobjContainer.FindVariable("OutletSourceCB").Variable, HYSYS.InternalRealFlexVariable)

        ' CompTrackTxt is read as a single InternalTextVariable.
        mitfvCompositionalTxt = CType(mobjContainer.FindVariable("CompTrackTxt").Variable, HYSYS.InternalTextVariable)

        mitfvComponentNames = CType(mobjContainer.FindVariable("Componentnames").Variable, HYSYS.InternalTextFlexVariable)
        ' ComponentCount and SelectedComponent are single real variables, not flex lists.
        mirfvComponentCount = CType(mobjContainer.FindVariable("ComponentCount").Variable, HYSYS.InternalRealVariable)
        mirfvSelectedComponent = CType(mobjContainer.FindVariable("SelectedComponent").Variable, HYSYS.InternalRealVariable)
        ' The profile and trend component selections are text flex lists, while their index lists
        ' just below are real flex lists.
        mirfvProfileComponents = CType(mobjContainer.FindVariable("ProfileComponents").Variable, HYSYS.InternalTextFlexVariable)
        mirfvTrendComponents = CType(mobjContainer.FindVariable("TrendComponents").Variable, HYSYS.InternalTextFlexVariable)
        ProfileComponentIndices = CType(mobjContainer.FindVariable("ProfileComponentIndices").Variable, HYSYS.InternalRealFlexVariable)
        TrendComponentIndices = CType(mobjContainer.FindVariable("TrendComponentIndices").Variable, HYSYS.InternalRealFlexVariable)
        mirfvHYSYSComponentCount = CType(mobjContainer.FindVariable("HYSYSCompCount").Variable, HYSYS.InternalRealVariable)
        ' Both come from the container's flowsheet fluid package: the first is its component
        ' collection, the second the fluid package object itself.
        mObjHYSYSComponents = mobjContainer.Flowsheet.FluidPackage.Components
        mObjHYSYSFlowsheet = mobjContainer.Flowsheet.FluidPackage
        mitfvHYSYSComponentNames = CType(mobjContainer.FindVariable("HYSYSComponents").Variable, HYSYS.InternalTextFlexVariable)
        ' Selected branch and position are single real variables, and so are the profile and trend
        ' column settings.
        mirfvSelectedBranch = CType(mobjContainer.FindVariable("SelectedBranch").Variable, HYSYS.InternalRealVariable)
        mirfvSelectedPosition = CType(mobjContainer.FindVariable("SelectedPosition").Variable, HYSYS.InternalRealVariable)
        mitfvProfileColumn = CType(mobjContainer.FindVariable("ProfileColumn").Variable, HYSYS.InternalRealVariable)
        mitfvTrendColumn = CType(mobjContainer.FindVariable("TrendColumn").Variable, HYSYS.InternalRealVariable)
        ' Trend variable names are text, while the active flags and the trend values are real flex
        ' lists.
        mitfvTrendVariableName = CType(mobjContainer.FindVariable("TrendVariables").Variable, HYSYS.InternalTextFlexVariable)
        mirfvTrendVariableCheck = CType(mobjContainer.FindVariable("ActiveTrendVariables").Variable, HYSYS.InternalRealFlexVariable)
        mirfvTRValues = CType(mobjContainer.FindVariable("TrendValues").Variable, HYSYS.InternalRealFlexVariable)

        ' Initialize internal vb variables.
        BranchViewFor = SelectionView_enum.ForDisplayOnly
        ' Both selection views start in display-only mode; these lines and ErrorReporting run only
        ' when every lookup above succeeded.
        PositionViewFor = SelectionView_enum.ForDisplayOnly

        ErrorReporting = True

        ' Leaves before the INITERROR label so a successful run does not fall into the error
        ' report.
        Exit Sub

INITERROR:
        ' The error description and number are joined with no separator, so the numeric code
        ' follows the text directly.
        ReportError("METHOD -- InitInternalVariables: " & Err.Description & Err.Number)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds one inlet: a tag reading New Inlet, a 0 in the inlet check-box list, and one more slot
    ''' in the inlet object list.
    ''' </summary>
    Private Sub AddANewInlet()

        On Error GoTo ADDERROR

        Dim miofvTemp() As Object

        ' Takes the current inlet objects before anything is added, so the new bound is the old
        ' count plus one; with 2 inlets, SetBounds receives 3.
        miofvTemp = CType(miofvHYSYSInlets.Objects, Object())
        ' The tag and check box are added before the object list is resized; if a later step
        ' fails, the handler only reports, so additions already made stay in place.
        Call AddANewText(mitfvOLGAInletTags, "New Inlet")
        Call AddANewValue(mirfvInletBoundaryCB, 0)
        miofvHYSYSInlets.SetBounds(miofvTemp.Length() + 1)

        Exit Sub

ADDERROR:
        ReportError("METHOD -- AddANewInlet: " & Err.Description)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Passes the same index i to the inlet tag and check-box lists, so i must address the same
    ''' inlet in both.
    ''' </summary>
    Private Sub RemoveAnInlet(ByRef i As Short)
        On Error GoTo REMOVEINIERROR
        RemoveAText(mitfvOLGAInletTags, i)
        RemoveAValue(mirfvInletBoundaryCB, i)
        Exit Sub
REMOVEINIERROR:
        ReportError("METHOD -- RemoveAnInlet: " & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds one outlet: a tag reading New Outlet, a 0 flow switch, a 0 source check box, and one
    ''' more slot in the outlet object list.
    ''' </summary>
    Private Sub AddANewOutlet()

        On Error GoTo ADDERROR

        Dim miofvTemp() As Object

        ' The count is taken from the object list before any additions; with 4 outlets, SetBounds
        ' receives 5.
        miofvTemp = CType(miofvHYSYSOutlets.Objects, Object())
        Call AddANewText(mitfvOLGAOutletTags, "New Outlet")
        Call AddANewValue(mirfvOutletFlowSwitch, 0)
        Call AddANewValue(mirfvOutletSourceCB, 0)
        miofvHYSYSOutlets.SetBounds(miofvTemp.Length() + 1)

        Exit Sub

ADDERROR:
        ReportError("METHOD -- AddANewOutlet: " & Err.Description)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Passes index i to the tag, flow-switch and check-box lists, so all three must hold an entry
    ''' for the same outlet at i.
    ''' </summary>
    Private Sub RemoveAnOutlet(ByRef i As Short)
        On Error GoTo REMOVEOUTERROR
        RemoveAText(mitfvOLGAOutletTags, i)
        RemoveAValue(mirfvOutletFlowSwitch, i)
        RemoveAValue(mirfvOutletSourceCB, i)
        Exit Sub
REMOVEOUTERROR:
        ReportError("METHOD -- RemoveAnOutlet: " & Err.Description)
        Exit Sub
    End Sub

    Private Sub AddController()
        'THINK the next set of VARIABLES WON'T WORK SINCE THEY ARE SLAVE TO OTHER CONTROLS
        On Error GoTo ADDERROR
        ' Name and tag placeholders are added together so both controller text lists grow by one.
        AddANewText(mitfvControllers, "*Name*")
        AddANewText(mitfvOLGAControlTags, "*Tag*")
        ' Uses the upper bound after adding, so the output list follows the new controller count;
        ' going from 2 controllers to 3 raises the upper bound from 1 to 2 and gives SetBounds(3).
        mirfvOlgaControllerOPs.SetBounds(UBound(mitfvControllers.Values) + 1)
        Exit Sub
ADDERROR:
        ReportError("METHOD -- AddController: " & Err.Description)
        Exit Sub
    End Sub

    Private Sub RemoveController(ByRef i As Short)
        On Error GoTo REMOVEERROR
        ' Both text lists are passed the same index so names and tags stay paired.
        RemoveAText(mitfvControllers, i)
        RemoveAText(mitfvOLGAControlTags, i)
        ' The bound is taken after removal; removing the only controller leaves upper bound -1 and
        ' gives SetBounds(0).
        mirfvOlgaControllerOPs.SetBounds(UBound(mitfvControllers.Values) + 1)
        ' With no controllers left, the ControllersOn switch is forced to Off.
        If UBound(mitfvControllers.Values) < 0 Then
            mirvControlOn.Value = ControlState_enum.Off
        End If
        Exit Sub
REMOVEERROR:
        ReportError("METHOD -- RemoveController: " & Err.Description)
        Exit Sub
    End Sub

End Class
End Namespace 'OLGAPipeline
