Option Explicit On

Imports System
Imports System.IO
Imports System.Diagnostics
Imports System.Collections.Generic

Imports HYSYS
Imports System.Runtime.InteropServices

Namespace OLGAPipeline
<ProgId("OLGAPipeline.OLGA"), Guid("5BE43B6C-4DAA-4B56-A931-EB26610F7AFE")>
Partial Public Class OLGA


    'declarations to make code easier to read
    Private mobjContainer As ExtnUnitOperationContainer
    Private mobjDynContainer As ExtnDynUnitOpContainer
    Private mitvVersion As InternalTextVariable
    Private mirvVersionNumber As InternalRealVariable

    'Variable for calling Input Object Form
    Private mitvBehaviour As InternalRealVariable
    'Variable to store the HYSYS refrence stream
    Private mobjHYSYSRefStream As ProcessStream
    Private mobjHYSYSMudRefStream As ProcessStream

    'Declaration of flexible variables and indeces
    Private miofvHYSYSInlets As InternalObjectFlexVariable
    Private miofvHYSYSOutlets As InternalObjectFlexVariable
    Private mitfvOLGAOutletTags As InternalTextFlexVariable
    Private mitfvOLGAInletTags As InternalTextFlexVariable
    Private mirvSourceIndex As InternalRealVariable
    Private mirvBoundaryIndex As InternalRealVariable

    'Declaration of variables for communication between multiple instances of client-server model
    Private mitvServerName As InternalTextVariable
    Private mirvPortNumber As InternalRealVariable

    'Olga File Information Variables
    Private mitvOlgaHost As InternalTextVariable
    Private mitvOlgaPath As InternalTextVariable
    Private mitvOlgaInputFile As InternalTextVariable
    Private mitvOlgaSnapshotFile As InternalTextVariable
    Private mitvOlgaModelPath As InternalTextVariable
    Private mitvOlgaExe As InternalTextVariable

    'Declaration of variables for OLGA control program integration
    Private mitfvOLGAControlTags As InternalTextFlexVariable
    Private mirfvOlgaControllerOPs As InternalRealFlexVariable
    Private mitfvControllers As InternalTextFlexVariable
    Private mirvControlIndex As InternalRealVariable
    Private mirvControlIndexX As InternalRealVariable
    Private mirvControlOn As InternalRealVariable
    ''' <summary>
    ''' This is held as Short, so the number of controllers cannot exceed 32767 without an
    ''' OverflowException under VB's default overflow checking.
    ''' </summary>
    Private mintControlCount As Short
    Private mintSPtIDs() As Short
    Private mirvConnectOP As InternalRealVariable
    Private mirfvSourceGasFracs As InternalRealFlexVariable
    Private mirfvSourceH2OFracs As InternalRealFlexVariable
    Private mirfvSourceTemps As InternalRealFlexVariable
    Private mirfvTrendVariableCheck As InternalRealFlexVariable
    Private mitfvTrendVariableName As InternalTextFlexVariable
    Private mirfvBoundaryTypes As InternalRealFlexVariable
    Private mirfvBoundaryGasFracs As InternalRealFlexVariable
    Private mirfvBoundaryH2OFracs As InternalRealFlexVariable
    Private mirfvBoundaryTemps As InternalRealFlexVariable
    Private mirfvOutletFlowSwitch As InternalRealFlexVariable
    Private mirfvBoundaryGasFracEq As InternalRealFlexVariable
    Private mirfvBoundaryOilFracEq As InternalRealFlexVariable
    Private mirfvBoundaryH2OFracEq As InternalRealFlexVariable
    Private mirfvBoundaryMassMol As InternalRealFlexVariable
    Private mirfvBoundaryFeedFrac As InternalRealFlexVariable
    Private mirfvSourceGasFracEq As InternalRealFlexVariable
    Private mirfvSourceOilFracEq As InternalRealFlexVariable
    Private mirfvSourceH2OFracEq As InternalRealFlexVariable
    Private mirfvSourceMassMol As InternalRealFlexVariable
    Private mirfvSourceFeedFlow As InternalRealFlexVariable
    Private mirfvBoundaryMoleFracs As InternalRealFlexVariable
    Private mirfvBoundaryGasMassFracs As InternalRealFlexVariable
    Private mirfvBoundaryOilMassFracs As InternalRealFlexVariable
    Private mirfvBoundaryWaterMassFracs As InternalRealFlexVariable
    Private mirfvSourceGasMassFracs As InternalRealFlexVariable
    Private mirfvSourceOilMassFracs As InternalRealFlexVariable
    Private mirfvSourceWaterMassFracs As InternalRealFlexVariable
    Private mirfvSourceMoleFracs As InternalRealFlexVariable
    Private mirfvOLGASourceMoleFracs As InternalRealFlexVariable
    Private mirfvDummyFeedFracs As InternalRealFlexVariable
    Private mirfvDummyFeedFlows As InternalRealFlexVariable
    Private mirfvBoundaryDerivs As InternalRealFlexVariable
    Private mirfvSourceDerivs As InternalRealFlexVariable
    Private mirfvBoundaryDerivsToOLGA As InternalRealFlexVariable
    Private mirfvSourceDerivsToOLGA As InternalRealFlexVariable
    Private mirfvBoundaryAvgFlow As InternalRealFlexVariable
    Private mirvSolverMode As InternalRealVariable
    Private mitvStatusMessage As InternalTextVariable
    Private mirvStatusColour As InternalRealVariable
    Private lastOlgaHostName As String                              'tracks OLGA host for licensing purposes
    Private mirfvPlugCheckBoxes As InternalRealFlexVariable
    Private mitfvPlugLABELs As InternalTextFlexVariable
    Private mboolLaunchDaPlug() As Boolean
    Private mirvUseAutoConnect As InternalRealVariable
    Private mitfvBranchNames As InternalTextFlexVariable
    Private mitfvTRPositionNames As InternalTextFlexVariable
    Private mitfvBoundaryNames As InternalTextFlexVariable
    Private mitfvControllerNames As InternalTextFlexVariable
    Private mitfvSourceNames As InternalTextFlexVariable
    ''' <summary>
    ''' A Short counter, compared against a real-valued limit, is converted for the comparison; the
    ''' limit is not truncated to Short.
    ''' </summary>
    Private mirvCurrentMsgHistLength As Short                       'current number of messages in history
    Private mirvMaxMsgHistLength As InternalRealVariable
    Private mitvMessageHistory As InternalTextVariable
    Private mitvOLGAFileData As InternalTextVariable
    Private mlastTemperatureValue As String, mlastMassFlowValue As String
    Private mlastDensityValue As String, mlastViscosityValue As String

    Private mirvIsOLGAInputFileLoaded As RealVariable               'new setting

    'Variables added to support drilling fluids
    Private mirfvBoundaryMudMassFlows As InternalRealFlexVariable
    Private mitfvSourceLABELs As InternalTextFlexVariable
    Private mitfvSourceDRILLINGFLUIDLABELs As InternalTextFlexVariable
    Private mirfvSourceDrillingFluidTEMPERATUREs As InternalRealFlexVariable
    Private mirfvSourceDrillingFluidDENSITYs As InternalRealFlexVariable
    Private mirfvSourceDrillingFluidVISCOSITYs As InternalRealFlexVariable
    Private mirfvSourceDrillingFluidMASSFLOWs As InternalRealFlexVariable
    Private mboolSourceDrillingFluidInputChanged As Boolean
    ''' <summary>
    ''' This is a Short array, so the keyword positions it records are limited to 32767.
    ''' </summary>
    Private mSourceDrillingFluidKeywordIndeces() As Short
    Private mboolSourceDrillingFluidUpdateReq() As Boolean
    Private mNumDrillingFluidSources As Short
    Private mDrillingFluidType As Short


    Private mitfvWellResevoirLABELs As InternalTextFlexVariable
    Private mirfvWellResevoirPRESSUREs As InternalRealFlexVariable
    Private mirfvWellResevoirTEMPERATUREs As InternalRealFlexVariable
    Private mirfvWellResevoirGORSTs As InternalRealFlexVariable
    Private mirfvWellResevoirWATERCUTs As InternalRealFlexVariable
    Private mirfvWellResevoirPRODIs As InternalRealFlexVariable
    Private mboolWellResevoirInputChanged As Boolean
    Private mWellKeywordIndeces() As Short
    Private mboolWellResevoirUpdateReq() As Boolean
    Private mNumWells As Short

    Private mitfvHeatTransferBRANCHLABELs As InternalTextFlexVariable
    Private mitfvHeatTransferPIPELABELs As InternalTextFlexVariable
    Private mitfvHeatTransferSECTIONLABELs As InternalTextFlexVariable
    Private mirfvHeatTransferTAMBIENTs As InternalRealFlexVariable
    Private mirfvHeatTransferINTAMBIENTs As InternalRealFlexVariable
    Private mirfvHeatTransferOUTTAMBIENTs As InternalRealFlexVariable
    Private mboolHeatTransferInputChanged As Boolean
    Private mHeatTransferKeywordIndeces() As Short
    Private mboolHeatTransferUpdateReq() As Boolean
    Private mNumHeatTransfer As Short

    'arrays to hold data in tables passed to Input object form
    Private mitfvWellDefinitionStrings() As String
    Private mitfvDrillingFluidDefinitionStrings() As String
    Private mitfvSourceDefinitionStrings() As String
    Private mitfvPositionDefinitionStrings() As String
    Private mitfvBoundaryDefinitionStrings() As String
    Private mitfvHeatTransferDefinitionStrings() As String
    '----------------------------------------------------

    'these arrays hold the variables for the tables in the OLGAInput object 
    Private InputTableData As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Each tag name maps to one Double. Reading a tag that was never stored through the indexer
    ''' throws KeyNotFoundException, so lookups of optional tags need ContainsKey or TryGetValue.
    ''' </summary>
    Private tag_list As Dictionary(Of String, Double)
    ''' <summary>
    ''' List(Of String) keeps insertion order and accepts duplicates and Nothing, so uniqueness of
    ''' entries is not enforced here.
    ''' </summary>
    Private source_list As List(Of String)
    Private pig_list As List(Of String)
    Private boundary_list As List(Of String)
    Private position_list As List(Of String)
    Private flowpath_list As List(Of String)
    Private controller_list As List(Of String)

    'for new Input Table
    Private flowRate_list As List(Of String)
    Private mKeywordData() As typeKeywordData

    'Variables added to assist with tricky heat transfer Broyden solution to boundary temperatures
    Private mirfvInletBoundaryCB As InternalRealFlexVariable
    Private mirfvOutletSourceCB As InternalRealFlexVariable

    'Variables added to record source and boundary number for adding and connecting inlets and outlets
    Private mintBoundaryCount As Short
    Private mintSourceCount As Short

    'Variables relating to well resevoirs
    Private DrillingFluidInUse As Boolean

    ''' <summary>
    ''' WithEvents ties any Handles mobjOlgaClient routines to whatever object this field holds.
    ''' Assigning a new client detaches them from the old one, and setting it to Nothing stops event
    ''' delivery.
    ''' </summary>
    Private WithEvents mobjOlgaClient As OLGA_Client

    Private SourceOutputVarEnd As Short
    ''' <summary>
    ''' This is declared Double while SourceOutputVarEnd is Short. Using it as an array index goes
    ''' through VB's banker's rounding when converted to an integer type.
    ''' </summary>
    Private BoundaryOutputVarEnd As Double

    Private mboolLicenseCheckedOut As Boolean
    Private menumOlgaStatus As OlgaStatus_enum
    Private mirvSyncOlgatoHYSYS As RealVariable

    'Privte declarations for OLGASS
    'note that comps is zero indexed whereas there is a component "0" in OLGA!
    Private ComponentSelectionFor As SelectionView_enum
    Private BranchViewFor As SelectionView_enum
    Private PositionViewFor As SelectionView_enum
    Private mirvCompositionalType As OLGACompositional_enum
    Private mitfvCompositionalTxt As InternalTextVariable
    Private mitfvComponentNames As InternalTextFlexVariable
    Private mirfvComponentCount As InternalRealVariable
    Private mObjHYSYSComponents As Components
    Private mirfvHYSYSComponentCount As InternalRealVariable
    Private mirfvProfileComponents As InternalTextFlexVariable
    Private ProfileComponentIndices As InternalRealFlexVariable
    Private mirfvSelectedComponent As InternalRealVariable          'added to simplify summary files
    Private mirfvTrendComponents As InternalTextFlexVariable
    Private TrendComponentIndices As InternalRealFlexVariable
    Private mirfvSelectedBranch As InternalRealVariable
    Private mirfvSelectedPosition As InternalRealVariable
    Private CompInputTableEntryPointers() As Short
    Private ErrorReporting As Boolean

    Private mObjHYSYSFlowsheet As Object
    Private mitfvHYSYSComponentNames As InternalTextFlexVariable
    Private mitfvProfileColumn As InternalRealVariable
    Private mitfvTrendColumn As InternalRealVariable

    'Help File
    Private mstrHelpFile As String

    'Variables used to interact with OLGA-S
    Private mirvOlgaRunInterval As InternalRealVariable
    Private mirvOlgaSimTime As InternalRealVariable    'OLGA's current simulation time
    Private mirvOlgaPlannedDT As InternalRealVariable  'OLGA's suggestion for the next time for an update from HYSYS
    Private mdblHysysTime As Double    'HYSYS's current simulation time
    Private mdblHysysDT As Double      'HYSYS's suggestion for the next time for an update from OLGA
    Private mintInletCount As Short            'Also used for the "OLGATransfer" indeces for Tables
    Private mintOutletCount As Short

    'Vars for inputs
    Private mitfvInputNames As InternalTextFlexVariable
    Private mirfvInputSizes As InternalRealFlexVariable
    Private mirfvBoundaryMassFlows As InternalRealFlexVariable                         'not quite the same as outlets, as it includes mud	

    ''' <summary>
    ''' This is a rectangular array, so every boundary row spans the same number of component slots.
    ''' ReDim Preserve can only resize the last dimension, which means a change in boundary count
    ''' needs a fresh ReDim without Preserve.
    ''' </summary>
    Private mdblLastBFlows(,) As Double             '1st dimension - boundary index, 2nd dimension comp index
    ''' <summary>
    ''' This array is shaped like mdblLastBFlows; indexing one with bounds taken from the other only
    ''' holds while both are dimensioned together.
    ''' </summary>
    Private mdblEstBFlows(,) As Double              '1st dimension - boundary index, 2nd dimension comp index

    Private mirfvSourceMassFlows As InternalRealFlexVariable
    Private mirfvInletMassFlows As InternalRealFlexVariable
    Private mirfvOutletMassFlows As InternalRealFlexVariable
    Private mirfvInletGasMassFlows As InternalRealFlexVariable
    Private mirfvInletOilMassFlows As InternalRealFlexVariable
    Private mirfvInletWaterMassFlows As InternalRealFlexVariable
    Private mirfvOutletGasMassFlows As InternalRealFlexVariable
    Private mirfvOutletOilMassFlows As InternalRealFlexVariable
    Private mirfvOutletWaterMassFlows As InternalRealFlexVariable
    Private mirfvOutletMudMassFlowsVec As InternalRealFlexVariable

    Private mirfvSourcePress As InternalRealFlexVariable
    ''' <summary>
    ''' This is a one-dimensional array indexed like mdblEstSPressures. Both must be resized
    ''' together when the source count changes.
    ''' </summary>
    Private mdblLastSPressures() As Double
    Private mdblEstSPressures() As Double

    Private mboolUpdateOLGAOutputs As Boolean

    Private mirfvBoundaryPress As InternalRealFlexVariable
    Private mitfvTRPositions As InternalTextFlexVariable
    Private mitfvTRVarTags As InternalTextFlexVariable
    Private mirfvTRVarEnums As InternalRealFlexVariable
    Private mitfvTRUnits As InternalTextFlexVariable
    Private mirfvTRValues As InternalRealFlexVariable
    Private mirvTRIndex As InternalRealVariable
    Private mirvTRFreq As InternalRealVariable
    Private mboolTRIsDirty As Boolean
    Private mirfvTRTypeEnums As InternalRealFlexVariable

    Private mitfvPRBranches As InternalTextFlexVariable
    Private mirfvPRVarEnums As InternalRealFlexVariable
    Private mirfvPREnable As InternalRealFlexVariable
    Private mitfvPRUnits As InternalTextFlexVariable
    Private mirvPRIndex As InternalRealVariable                     ' Profile index
    Private mirvPRFreq As InternalRealVariable
    Private mboolPRIsDirty As Boolean
    Private mirfvPRTypeEnums As InternalRealFlexVariable

    'Profile Plot object container
    Private mitvPlotName As InternalTextVariable
    Private mobjPlot As TwoDimensionalPlot
    Private mboolProfileOn As Boolean
    Private mirfvXData As InternalRealFlexVariable
    Private mirfvYData As InternalRealFlexVariable
    Private mitvYDataName As InternalTextVariable

    Private mirvIgnoreOlga As InternalRealVariable
    Private mirvOlgaEndTime As InternalRealVariable
    Private mirvIsConnected As InternalRealVariable
    Private mirvIsReady As InternalRealVariable
    Private mirvCanLoadFile As InternalRealVariable
    Private mirvIsNewPositionReady As InternalRealVariable

    'phase label variables (self explanatory)
    Private mitfvPhaseLabels As InternalTextFlexVariable
    Private mitfvMudPhaseLabel As InternalTextFlexVariable

    'variable used to house the require values for updating values between HYSYS and OLGA
    Private mtypInputTable As typTransferPDTable
    Private mtypOutputTable As typTransferPDTable
    Private mtypTrendTable As typTransferPDTable
    Private mstrTraceMsg As String

    'these variables are used for proifling information.
    Private mdblPrvTime1 As Object
    Private mdblPrvTime2 As Double
    Private mlngPrvContIdx As Integer

    Private mirvLogOlgaClient As InternalRealVariable               'toggles turning logging on/off
    Private mboolLoggingStateChanged As Boolean

    Private mirvShutin As InternalRealVariable                      'control setting indication whether OLGA should shutin the dynamic case (0 is off, 1 is on)
    Private mboolShutinChanged As Boolean                           'flag to notify of a change in state
    Private mboolSendNewPosition As Boolean
    Private boolPlug As Boolean

    Private mirvWritePFEquations As InternalRealVariable            'setting to tell OLGA to export pressure flow equations
    Private mirvLastTimeCalled As InternalRealVariable              'records time (HYSYS time) of last OLGA call

    Private mirvAutoLoadSS As InternalRealVariable                  'Control variable which will initiate a shutdown of the solver at a initialization if 
    ' success and the solver will restart with the snapshot defined.
    Private mirvTraceErrors As InternalRealVariable                 'This will determine if a trace file is created for multiple instances, etc.
    Private mirvUseAutoLoad As InternalRealVariable                 'defined to control AutoLoadSS in ClientInterface
    Private mirvTCPTimeOut As InternalRealVariable                  'Control time that HYSYS will wait for a response from OLGA
    Private mirvInitTimeOut As InternalRealVariable                 'Control time OLGA has to initialize
    Private mirvTimeStepTimeOut As InternalRealVariable             'Control time OLGA has to calculate a time step
    Private mirvNumConnectionAttempts As InternalRealVariable       'Record number of reconnection attempts
    Private connectionAttempt As Integer                            'Record which connection attempt

    Private mlngPID As Integer

    'Global variable for connecting HYSYS to OLGA server
    Private mstrTemp As String

    ' Variables Created for the RUN_TREND and RUN_PROFILE variables.
    Private mdblTrendTime As Double
    Private mdblProfileTime As Double

    'variable to decide to run OLGA standalone or not
    Private mboolRunOLGAStandalone As Boolean

    ' Registry Access Functions
    '-----------------------------------------------------------------------------
    Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer        'Close a handle.
    ''' <summary>
    ''' These Declare statements carry no Ansi/Unicode modifier, and the "A" exports are named
    ''' explicitly, so key and value names go through the system ANSI code page. Every handle opened
    ''' through phkResult has to be passed to RegCloseKey once it is no longer needed.
    ''' </summary>
    Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer 'Open a registry key.
    ' Get the data for a value in a value name. RegQueryValueEx() returns an error if lpData is too small
    Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByRef lpData As String, ByRef lpcbData As Integer) As Integer

    ''' <summary>
    ''' This opens a predefined key on the named machine. The handle it returns in phkResult must
    ''' also be released with RegCloseKey. A zero return means success; any other value is a Win32
    ''' error code and leaves phkResult unusable.
    ''' </summary>
    Private Declare Function RegConnectRegistry Lib "advapi32.dll" Alias "RegConnectRegistryA" (ByVal lpMachineName As String, ByVal hKey As Integer, ByRef phkResult As Integer) As Integer

    ''' <summary>
    ''' With lpData passed ByVal As String, the callee writes into the string's marshalled buffer.
    ''' The caller has to pre-fill the string to at least lpcbData characters, or the call fails
    ''' with a too-small-buffer error. The result comes back with its terminating null inside the
    ''' length.
    ''' </summary>
    Private Declare Function RegQueryValueExString Lib "advapi32.dll" Alias "RegQueryValueExA" _
        (ByVal hKey As Integer, _
        ByVal lpValueName As String, _
        ByVal lpReserved As Integer, _
        ByRef lpType As Integer, _
        ByVal lpData As String, _
        ByRef lpcbData As Integer _
    ) As Integer

    ''' <summary>
    ''' This alias binds the same RegQueryValueExA export with lpData as ByRef Integer, so it only
    ''' fits 4-byte DWORD values. lpcbData should be 4 on the call.
    ''' </summary>
    Private Declare Function RegQueryValueExLong Lib "advapi32.dll" Alias "RegQueryValueExA" _
        (ByVal hKey As Integer, _
        ByVal lpValueName As String, _
        ByVal lpReserved As Integer, _
        ByRef lpType As Integer, _
        ByRef lpData As Integer, _
        ByRef lpcbData As Integer) _
    As Integer

    ''' <summary>
    ''' This third alias of the same export passes lpData as a plain Integer by value, so passing 0
    ''' sends a null data pointer. The registry then only reports the value's type in lpType and its
    ''' size in bytes in lpcbData, which lets a caller size a string buffer before reading.
    ''' </summary>
    Private Declare Function RegQueryValueExNULL Lib "advapi32.dll" Alias "RegQueryValueExA" _
        (ByVal hKey As Integer, _
        ByVal lpValueName As String, _
        ByVal lpReserved As Integer, _
        ByRef lpType As Integer, _
        ByVal lpData As Integer, _
        ByRef lpcbData As Integer _
    ) As Integer

End Class
End Namespace
