Option Explicit On

Namespace OLGAPipeline
''' <summary>
''' Lookup tables for the link. The only procedure here is GetOLGAVariableInfo; the rest are
''' constants, enums and two public fields. Because this is a Module, every member is shared across
''' the process and can be used without qualification anywhere in the namespace.
''' </summary>
Module OLGAVariables

    '**************************************************************************************
    ' Global Variables to be used by the HYS-OLGA-Link
    '**************************************************************************************
    Public Const LICENSE_NAME As String = "HYSYS_OLGALink"

    ''' <summary>
    ''' The numbers follow declaration order, not version order: OlgaVer410Enum is 0, OlgaVer405Enum
    ''' is 1 and OlgaVer300Enum is 2. A greater-than or less-than test on these values therefore
    ''' runs opposite to the version numbers. For example, OlgaVer300Enum (2) &gt; OlgaVer410Enum
    ''' (0). Compare for equality only, or map each member explicitly.
    ''' </summary>
    Public Enum olgaCompVer
        OlgaVer410Enum = 0
        OlgaVer405Enum = 1
        OlgaVer300Enum = 2
        ''' <summary>
        ''' Unknown is the highest value, 3. A member inserted above it with an explicit number
        ''' keeps every existing value unchanged, since all four are given explicitly.
        ''' </summary>
        OlgaVerUnknownEnum = 3
    End Enum

    ' Version used for the licence check out
    Public Const VERSION As String = "HYSYS-OLGA Link 7.3.3"
    ''' <summary>
    ''' Only the first two parts of VERSION appear here; the third part of the text has no numeric
    ''' counterpart. Nothing ties this value to VERSION, so the two must be changed together by
    ''' hand.
    ''' </summary>
    Public Const VERSIONNUMBER As Double = 7.3
    ''' <summary>
    ''' As a Const, the value is fixed at build time and cannot be switched at run time. Assemblies
    ''' that reference it keep the value they were compiled against until they are rebuilt.
    ''' </summary>
    Public Const TRAININGSIM As Boolean = True
    ''' <summary>
    ''' Visual Basic date literals are always read month first, whatever the machine's culture
    ''' settings, so swapping the first two parts changes the date meaning.
    ''' </summary>
    Public Const EXPIRES As Date = #6/1/2999#
    ''' <summary>
    ''' A Short holds at most 32767. As a module field, this one count is shared by all code in the
    ''' process.
    ''' </summary>
    Public gintRefCount As Short
    'servers started by any instance (StartServer), ended by RemoveAllPIDs
    Public glngPIDs As New List(Of Integer)
    ''' <summary>
    ''' Unlike the constants above, this is a writable public field. It starts at OlgaVer405Enum (1)
    ''' and any code in the process can change it at run time.
    ''' </summary>
    Public OLGACOMPATIBLEVER As olgaCompVer = olgaCompVer.OlgaVer405Enum
    ''' <summary>
    ''' Only the first member has an explicit value; each later one is one more than the one before.
    ''' otBoundary is 0, otVolume 1 and so on up to otCompVolume at 26. Inserting or reordering a
    ''' member renumbers everything after it, so new types belong at the end. Because 0 is
    ''' otBoundary, an unset olgaTypeEnum reads as a boundary type.
    ''' </summary>
    Public Enum olgaTypeEnum
        otBoundary = 0
        otVolume
        otCheckValve
        otChokeAndValve
        otCompressor
        otSource
        otController
        otHeatExchanger
        otLeak
        otPigPlug
        otSeparator
        otWell
        otPump
        otBitNozzle
        otBranch
        otGlobalVariables
        otSlugs
        otBundle
        otSoil
        otCorrosion
        otWax
        otCompMegTracking
        otDrilling
        ''' <summary>
        ''' otNode is 23.
        ''' </summary>
        otNode
        ''' <summary>
        ''' otSelection is 24. In GetOLGAVariableInfo only ovIntialSelection returns this type.
        ''' </summary>
        otSelection
        otCompBoundary
        otCompVolume
    End Enum
    ''' <summary>
    ''' Value type filled in by GetOLGAVariableInfo through a ByRef argument. A freshly declared
    ''' instance has varTag and unit set to Nothing rather than "", and type set to otBoundary (0).
    ''' Until it is filled, it is indistinguishable from a boundary entry by type alone.
    ''' </summary>
    Public Structure typOlgaVarInfo
        ''' <summary>
        ''' For every code except ovIntialSelection, the tag is the enum member name without the
        ''' "ov" prefix, underscore included. For example, ovWAX_TCOND gives "WAX_TCOND".
        ''' ovIntialSelection gives "".
        ''' </summary>
        Dim varTag As String
        ''' <summary>
        ''' Free text returned exactly as written in the Select. "" is used for entries with no
        ''' unit, and "Empty" only for ovIntialSelection. Spellings are not normalised: both "W" and
        ''' "w", and both "oC" and "°C", occur. A text comparison on units treats each pair as
        ''' different.
        ''' </summary>
        Dim unit As String
        ''' <summary>
        ''' Equipment type the tag belongs to. It must agree with the second word of the trailing
        ''' comment on the matching olgaVarEnum member.
        ''' </summary>
        Dim type As olgaTypeEnum
    End Structure
    ''' <summary>
    ''' Members are spaced 25 apart, from ovACCGAG at 0 to ovMFWMUD at 13625, and are mostly sorted
    ''' by tag. That spacing leaves 24 free numbers between neighbours, so new tags can be placed in
    ''' sort order without renumbering existing members. Values must stay unique:
    ''' GetOLGAVariableInfo selects on the number, and with two equal values only the first matching
    ''' Case would ever run.
    ''' </summary>
    Public Enum olgaVarEnum
        ''' <summary>
        ''' Uses -1 instead of 0, so an unset olgaVarEnum variable is not this entry. Its default of
        ''' 0 is ovACCGAG, and looking that up returns tag "ACCGAG", type Boundary and unit "kg",
        ''' not the empty selection.
        ''' </summary>
        ovIntialSelection = -1
        ''' <summary>
        ''' Trailing comments list the equipment type, tag and sometimes a unit. The unit actually
        ''' returned comes from the matching Case in GetOLGAVariableInfo. Where a comment shows no
        ''' unit, the Case may still return one.
        ''' </summary>
        ovACCGAG = 0 ' O Boundary OLE: ACCGAG 	kg 	Verified
        ovACCGAQ = 25 ' O Boundary OLE: ACCGAQ 	m3 	Verified
        ovACCLIG = 50 ' O Boundary OLE: ACCLIG 	kg 	Verified
        ovACCLIQ = 75 ' O Boundary OLE: ACCLIQ 	m3 	Verified
        ovACCOIG = 100 ' O Boundary OLE: ACCOIG 	kg 	Verified
        ovACCOIQ = 125 ' O Boundary OLE: ACCOIQ 	m3 	Verified
        ovACCWAG = 150 ' O Boundary OLE: ACCWAG 	kg 	Verified
        ovACCWAQ = 175 ' O Boundary OLE: ACCWAQ 	m3 	Verified
        ovACGLK = 200 ' O Leak OLE: ACGLK 	kg 	Verified
        ovACGLKEX = 225 ' O Leak OLE: ACGLKEX 	kg 	Verified
        ovACHLLK = 250 ' O Leak OLE: ACHLLK 	kg 	Verified
        ovACHLLKEX = 275 ' O Leak OLE: ACHLLKEX 	kg 	Verified
        ovACMDGS = 300 ' O Separator OLE: ACMDGS 	kg 	Verified
        ovACMDHL = 325 ' O Separator OLE: ACMDHL 	kg 	Verified
        ovACMDWT = 350 ' O Separator OLE: ACMDWT 	kg 	Verified
        ovACMEDHL = 375 ' O Separator OLE: ACMEDHL 	kg 	Verified
        ovACMEDWT = 400 ' O Separator OLE: ACMEDWT 	kg 	Verified
        ovACMLK = 425 ' O Leak OLE: ACMLK 	kg 	Verified
        ovACMODHL = 450 ' O Separator OLE: ACMODHL 	kg 	Verified
        ovACMODWT = 475 ' O Separator OLE: ACMODWT 	kg 	Verified
        ovACMWDHL = 500 ' O Separator OLE: ACMWDHL 	kg 	Verified
        ovACMWDWT = 525 ' O Separator OLE: ACMWDWT 	kg 	Verified
        ovACVDGS = 550 ' O Separator OLE: ACVDGS 	m3 	Verified
        ovACVDHL = 575 ' O Separator OLE: ACVDHL 	m3 	Verified
        ovACVDWT = 600 ' O Separator OLE: ACVDWT 	m3 	Verified
        ovACVEDHL = 625 ' O Separator OLE: ACVEDHL 	m3 	Verified
        ovACVEDWT = 650 ' O Separator OLE: ACVEDWT 	m3 	Verified
        ovACVODHL = 675 ' O Separator OLE: ACVODHL 	m3 	Verified
        ovACVODWT = 700 ' O Separator OLE: ACVODWT 	m3 	Verified
        ovACVWDHL = 725 ' O Separator OLE: ACVWDHL 	m3 	Verified
        ovACVWDWT = 750 ' O Separator OLE: ACVWDWT 	m3 	Verified
        ovACWTLK = 775 ' O Leak OLE: ACWTLK 	kg 	Verified
        ovACWTLKEX = 800 ' O Leak OLE: ACWTLKEX 	kg 	Verified
        ovAL = 825 ' O Volume OLE: AL  Verified Input B
        ovALEXP = 850 ' O Slug OLE: ALEXP  Verified
        ovALFSB = 875 ' O Slug OLE: ALFSB  Verified
        ovALFSL = 900 ' O Slug OLE: ALFSL  Verified
        ovALGL = 925 ' O PigPlug OLE: ALGL  Verified Input B
        ovALGR = 950 ' O PigPlug OLE: ALGR  Verified Input
        ovALTSB = 975 ' O Slug OLE: ALTSB  Verified
        ovALTSL = 1000 ' O Slug OLE: ALTSL  Verified
        ovAPLUG = 1025 ' O PigPlug OLE: APLUG 	m2 	Verified
        ovBE = 1050 ' O Volume OLE: BE  verified Input B
        ovBEEXP = 1075 ' O Slug OLE: BEEXP  Verified Input B
        ovBEFSB = 1100 ' O Slug OLE: BEFSB  Verified Input B
        ovBEFSL = 1125 ' O Slug OLE: BEFSL  Verified
        ovBEHL = 1150 ' O Volume OLE: BEHL  verified Input B
        ovBEHLEXP = 1175 ' O Slug OLE: BEHLEXP  Verified Input B
        ovBEHLFSB = 1200 ' O Slug OLE: BEHLFSB  Verified Input B
        ovBEHLFSL = 1225 ' O Slug OLE: BEHLFSL  Verified
        ovBEHLTSB = 1250 ' O Slug OLE: BEHLTSB 	 	 Verified
        ovBEHLTSL = 1275 ' O Slug OLE: BEHLTSL 	 	 Verified
        ovBETSB = 1300 ' O Slug OLE: BETSB  Verified
        ovBETSL = 1325 ' O Slug OLE: BETSL  Verified
        ovBEWT = 1350 ' O Volume OLE: BEWT  verified input B
        ovBEWTEXP = 1375 ' O Slug OLE: BEWTEXP  Verified Input B
        ovBEWTFSB = 1400 ' O Slug OLE: BEWTFSB  Verified Input B
        ovBEWTFSL = 1425 ' O Slug OLE: BEWTFSL  Verified
        ovBEWTTSB = 1450 ' O Slug OLE: BEWTTSB  Verified Input B
        ovBEWTTSL = 1475 ' O Slug OLE: BEWTTSL  Verified
        ovBEWX = 1500 ' O Wax OLE: BEWX 	 	 Verified
        ovBITBRAN = 1525 ' O Drilling OLE: BITBRAN 	 	 Verified
        ovBITMD = 1550 ' O Drilling OLE: BITMD 	m 	Verified
        ovBITNDP = 1575 ' O BitNozzle OLE: BITNDP 	Pa 	Verified
        ovBITPIPE = 1600 ' O Drilling OLE: BITPIPE 	 	Verified
        ovBITSEC = 1625 ' O Drilling OLE: BITSEC 	 	Verified
        ovBOU = 1650 ' O Branch OLE: BOU  Verified Input B
        ovCGDH = 1675 ' O CompVolume OLE: CGDH 	kg/s OK
        ovCGDW = 1700 ' O CompVolume OLE: CGDW 	kg/s OK
        ovCGG = 1725 ' O CompVolume OLE: CGG 	kg/s OK
        ovCGHT = 1750 ' O CompVolume OLE: CGHT 	kg/s OK
        ovCGLH = 1775 ' O CompVolume OLE: CGLH 	kg/s OK
        ovCGLW = 1800 ' O CompVolume OLE: CGLW 	kg/s OK
        ovCGPSI = 1825 ' O CompVolume OLE: CGPSI 	kg/m3s OK
        ovCGWT = 1850 ' O CompVolume OLE: CGWT 	kg/s OK
        ovCHECK = 1875 ' O CheckValve OLE: CHECK 	 OK
        ovCHPSI = 1900 ' O CompVolume OLE: CHPSI 	kg/m3s OK
        ovCMG = 1925 ' O CompVolume OLE: CMG 	kg/m3 OK
        ovCMHD = 1950 ' O CompVolume OLE: CMHD 	kg/m3 OK
        ovCMHL = 1975 ' O CompVolume OLE: CMHL 	kg/m3 OK
        ovCMTOT = 2000 ' O CompMegTracking OLE: CMTOT 	kg 	Verified
        ovCMWD = 2025 ' O CompVolume OLE: CMWD 	kg/m3 OK
        ovCMWL = 2050 ' O CompVolume OLE: CMWL 	kg/m3 OK
        ovCOBICARB = 2075 ' O Corrosion OLE: COBICARB 	Molar 	Verified
        ovCONTR = 2100 ' O Controller OLE: CONTR 	 	Verified
        ovCORR1 = 2125 ' O Corrosion OLE: CORR1 	mm/y 	Verified
        ovCORR2 = 2150 ' O Corrosion OLE: CORR2 	mm/y 	Verified
        ovCORR3 = 2175 ' O Corrosion OLE: CORR3 	mm/y 	Verified
        ovCORRW1 = 2200 ' O Corrosion OLE: CORRW1 	mm/y 	Verified
        ovCORRW2 = 2225 ' O Corrosion OLE: CORRW2 	mm/y 	Verified
        ovCORRW3 = 2250 ' O Corrosion OLE: CORRW3 	mm/y 	Verified
        ovCPG = 2275 ' O Volume OLE: CPG 	J/(kg K) OK
        ovCPHL = 2300 ' O Volume OLE: CPHL 	J/(kg K) OK
        ovCPWT = 2325 ' O Volume OLE: CPWT 	J/(kg K) OK
        ovCWPSI = 2350 ' O CompVolume OLE: CWPSI 	kg/m3s OK
        ovDGGDPB = 2375 ' O Node OLE: DGGDPB 	kg/(s Pa) 	Verified
        ovDGGSDP = 2400 ' O Source OLE: DGGSDP 	kg/(s Pa) 	Verified
        ovDGLTHLDPB = 2425 ' O Node OLE: DGLTHLDPB 	kg/(s Pa) 	Verified
        ovDGLTHLSDP = 2450 ' O Source OLE: DGLTHLSDP 	kg/(s Pa) 	Verified
        ovDGLTWTDPB = 2475 ' O Node OLE: DGLTWTDPB 	kg/(s Pa) 	Verified
        ovDGLTWTSDP = 2500 ' O Source OLE: DGLTWTSDP 	kg/(s Pa) 	Verified
        ovDHCOOL = 2525 ' O HeatExchanger OLE: DHCOOL 	W 	Verified
        ovDHRCOO = 2550 ' O Compressor OLE: DHRCOO 	W 	Verified
        ovDMG = 2575 ' O Volume OLE: DMG 	kg/m3s 	Verified
        ovDMGE = 2600 ' O CompMegTracking OLE: DMGE 	kg/m3 	Verified
        ovDMHE = 2625 ' O CompMegTracking OLE: DMHE 	kg/m3 	Verified
        ovDML = 2650 ' O Volume OLE: DML 	kg/m3s 	Verified
        ovDMWE = 2675 ' O CompMegTracking OLE: DMWE 	kg/m3 	Verified
        ovDPBDGG = 2700 ' O Node OLE: DPBDGG 	(Pa s)/kg 	Verified
        ovDPBDGLTHL = 2725 ' O Node OLE: DPBDGLTHL 	(Pa s)/kg 	Verified
        ovDPBDGLTWT = 2750 ' O Node OLE: DPBDGLTWT 	(Pa s)/kg 	Verified
        ''' <summary>
        ''' ovDPDGLTWTS sorts after ovDPDGGS by name but has the lower number, 2775 against 2800.
        ''' Here numeric order and name order part ways.
        ''' </summary>
        ovDPDGLTWTS = 2775 ' O Source OLE: DPDGLTWTS 	(Pa s)/kg 	Verified
        ovDPDGGS = 2800 ' O Source OLE: DPDGGS 	(Pa s)/kg 	Verified
        ovDPDGLTHLS = 2825 ' O Source OLE: DPDGLTHLS 	(Pa s)/kg 	Verified
        ovDPHYD = 2850 ' O Volume OLE: DPHYD 	Pa 	Verified
        ovDPSB = 2875 ' O Slug OLE: DPSB 	Pa/m 	Verified
        ovDPSBF = 2900 ' O Slug OLE: DPSBF 	Pa/m 	Verified
        ovDPSL = 2925 ' O Slug OLE: DPSL 	Pa/m 	Verified
        ovDPSLF = 2950 ' O Slug OLE: DPSLF 	Pa/m 	Verified
        ovDPSLG = 2975 ' O Slug OLE: DPSLG 	Pa/m 	Verified
        ovDPT = 3000 ' O Volume OLE: DPT 	Pa/s 	Verified
        ovDPTO = 3025 ' O Volume OLE: DPTO 	Pa/s 	Verified
        ovDPZ = 3050 ' O Volume OLE: DPZ 	Pa/m 	Verified
        ovDRDMD = 3075 ' O Drilling OLE: DRDMD 	m 	Verified
        ovDRGP = 3100 ' O Volume OLE: DRGP 	kg/mN 	Verified
        ovDRGT = 3125 ' O Volume OLE: DRGT 	kg/m3K 	Verified
        ovDRLP = 3150 ' O Volume OLE: DRLP 	kg/mN 	Verified
        ovDRLT = 3175 ' O Volume OLE: DRLT 	kg/m3K 	Verified
        ovDRNPTA = 3200 ' O Drilling OLE: DRNPTA 	Pa 	Verified
        ovDRNPTASEC = 3225 ' O Drilling OLE: DRNPTASEC 	Pa 	Verified
        ovDRNPTD = 3250 ' O Drilling OLE: DRNPTD 	Pa 	Verified
        ovDRNPTF = 3275 ' O Drilling OLE: DRNPTF 	Pa 	Verified
        ovDS = 3300 ' O Boundary OLE: DS  Verified Input B
        ovDTHYD = 3325 ' O Volume OLE: DTHYD 	oC 	Verified
        ovDTM = 3350 ' O Volume OLE: DTM 	K/s 	Verified
        ovDTMA = 3375 ' O Volume OLE: DTMA 	°C 	Verified
        ovDUG = 3400 ' O Boundary OLE: DUG 	m/s2 	Verified
        ovDUL = 3425 ' O Boundary OLE: DUL 	m/s2 	Verified
        ovDXWX = 3450 ' O Wax OLE: DXWX 	m 	Verified
        ovEVR = 3475 ' O Boundary OLE: EVR 	 	Verified
        ovGA = 3500 ' O Volume OLE: GA  Verified Input B
        ovGAEXP = 3525 ' O Slug OLE: GAEXP  Verified
        ovGAFSB = 3550 ' O Slug OLE: GAFSB  Verified
        ovGAHL = 3575 ' O Volume OLE: GAHL  Verified Input B
        ovGAHLEXP = 3600 ' O Slug OLE: GAHLEXP   Verified
        ovGAHLFSB = 3625 ' O Slug OLE: GAHLFSB  Verified Input B
        ovGAHLTSB = 3650 ' O Slug OLE: GAHLTSB  Verified Input B
        ovGASC = 3675 ' O Branch OLE: GASC 	m3 	Verified
        ovGASFRT = 3700 ' O Well OLE: GASFRT 	m 	Verified
        ovGASIN = 3725 ' O Branch OLE: GASIN 	kg 	Verified
        ovGASOUT = 3750 ' O Branch OLE: GASOUT 	kg 	Verified
        ovGATSB = 3775 ' O Slug OLE: GATSB  Verified Input B
        ovGAWT = 3800 ' O Volume OLE: GAWT  Verified Input B
        ovGAWTEXP = 3825 ' O Slug OLE: GAWTEXP  Verified Input B
        ovGAWTFSB = 3850 ' O Slug OLE: GAWTFSB  Verified Input B
        ovGAWTTSB = 3875 ' O Slug OLE: GAWTTSB  Verified
        ovGAWX = 3900 ' O Wax OLE: GAWX  Verified
        ovGCOMP = 3925 ' O Compressor OLE: GCOMP 	kg/s Verified
        ovGCRIT = 3950 ' O ChokeAndValve OLE: GCRIT 	kg/s Verified
        ovGD = 3975 ' O Boundary OLE: GD 	kg/s Verified
        ovGDHL = 4000 ' O Boundary OLE: GDHL 	kg/s Verified
        ovGDWT = 4025 ' O Boundary OLE: GDWT 	kg/s Verified
        ovGEODHL = 4050 ' O Separator OLE: GEODHL 	kg/s Verified
        ovGEODWT = 4075 ' O Separator OLE: GEODWT 	kg/s Verified
        ovGG = 4100 ' O Boundary OLE: GG 	kg/s Verified
        ovGGBOU = 4125 ' O Node OLE: GGBOU 	kg/s Verified
        ovGGLEAK = 4150 ' O Leak OLE: GGLEAK 	kg/s Verified
        ovGGLKEX = 4175 ' O Leak OLE: GGLKEX 	kg/s Verified
        ovGGSOUR = 4200 ' O Source OLE: GGSOUR 	kg/s Verified
        ovGGSVEX = 4225 ' O Source OLE: GGSVEX 	kg/s Verified
        ovGGSWST = 4250 ' O Well OLE: GGSWST 	kg/s Verified
        ovGGWELL = 4275 ' O Well OLE: GGWELL 	kg/s Verified
        ovGHLWST = 4300 ' O Well OLE: GHLWST 	kg/s Verified
        ovGL = 4325 ' O Boundary OLE: GL 	kg/s Verified
        ovGLHL = 4350 ' O Boundary OLE: GLHL 	kg/s Verified
        ovGLHLLK = 4375 ' O Leak OLE: GLHLLK 	kg/s Verified
        ovGLHLMA = 4400 ' O Source OLE: GLHLMA 	kg/s Verified
        ovGLHLWE = 4425 ' O Well OLE: GLHLWE 	kg/s Verified
        ovGLLEAK = 4450 ' O Leak OLE: GLLEAK 	kg/s Verified
        ovGLLKEX = 4475 ' O Leak OLE: GLLKEX 	kg/s Verified
        ovGLSOUR = 4500 ' O Source OLE: GLSOUR 	kg/s Verified
        ovGLSVEX = 4525 ' O Source OLE: GLSVEX 	kg/s Verified
        ovGLT = 4550 ' O Boundary OLE: GLT 	kg/s Verified
        ovGLTHL = 4575 ' O Boundary OLE: GLTHL 	kg/s Verified
        ovGLTHLBOU = 4600 ' O Node OLE: GLTHLBOU 	kg/s Verified
        ovGLTWST = 4625 ' O Well OLE: GLTWST 	kg/s Verified
        ovGLTWT = 4650 ' O Boundary OLE: GLTWT 	kg/s Verified
        ovGLTWTBOU = 4675 ' O Node OLE: GLTWTBOU 	kg/s Verified
        ovGLWELL = 4700 ' O Well OLE: GLWELL 	kg/s Verified
        ovGLWT = 4725 ' O Boundary OLE: GLWT 	kg/s Verified
        ovGLWTMA = 4750 ' O Source OLE: GLWTMA 	kg/s Verified
        ovGLWTWE = 4775 ' O Well OLE: GLWTWE 	kg/s Verified
        ovGLWV = 4800 ' O Boundary OLE: GLWV 	kg/s Verified
        ovGLWVT = 4825 ' O Boundary OLE: GLWVT 	kg/s Verified
        ovGLYCOL = 4850 ' O Corrosion OLE: GLYCOL 	% 	Verified
        ovGNGDGS = 4875 ' O Separator OLE: GNGDGS 	kg/s Verified
        ovGNGDHL = 4900 ' O Separator OLE: GNGDHL 	kg/s Verified
        ovGNGDWT = 4925 ' O Separator OLE: GNGDWT 	kg/s Verified
        ovGNODHL = 4950 ' O Separator OLE: GNODHL 	kg/s Verified
        ovGNODWT = 4975 ' O Separator OLE: GNODWT 	kg/s Verified
        ovGNWDHL = 5000 ' O Separator OLE: GNWDHL 	kg/s Verified
        ovGNWDWT = 5025 ' O Separator OLE: GNWDWT 	kg/s Verified
        ovGOLKEX = 5050 ' O Leak OLE: GOLKEX 	kg/s Verified
        ovGOSVEX = 5075 ' O Source OLE: GOSVEX 	kg/s Verified
        ovGREC = 5100 ' O Compressor OLE: GREC 	kg/s Verified
        ovGRINNER = 5125 ' O Boundary OLE: GRINNER  Verified Input B
        ovGROUTER = 5150 ' O Boundary OLE: GROUTER  Verified Input
        ovGT = 5175 ' O Boundary OLE: GT 	  Verified
        ovGTDGS = 5200 ' O Separator OLE: GTDGS 	kg/s Verified
        ovGTDHL = 5225 ' O Separator OLE: GTDHL 	kg/s Verified
        ovGTDWT = 5250 ' O Separator OLE: GTDWT 	kg/s Verified
        ovGTLEAK = 5275 ' O Leak OLE: GTLEAK 	kg/s Verified
        ovGTSOUR = 5300 ' O Source OLE: GTSOUR 	kg/s Verified
        ovGTWELL = 5325 ' O Well OLE: GTWELL 	kg/s Verified
        ovGVALVE = 5350 ' O ChokeAndValve OLE: GVALVE 	kg/s Verified
        ovGWLKEX = 5375 ' O Leak OLE: GWLKEX 	kg/s Verified
        ovGWSVEX = 5400 ' O Source OLE: GWSVEX 	kg/s Verified
        ovGWTWST = 5425 ' O Well OLE: GWTWST 	kg/s Verified
        ovGWXDIP = 5450 ' O Wax OLE: GWXDIP 	kg/s Verified
        ovGWXDIS = 5475 ' O Wax OLE: GWXDIS 	kg/s Verified
        ovHCOMP = 5500 ' O Compressor OLE: HCOMP  	 Verified
        ovHDIAM = 5525 ' O Volume OLE: HDIAM 	m 	Verified
        ovHDRAIN = 5550 ' O Separator OLE: HDRAIN 	w 	Verified
        ovHG = 5575 ' O Volume OLE: HG 	J/kg 	Verified
        ovHHIN = 5600 ' O Bundle OLE: HHIN 	W/m2K 	Verified
        ovHHOUT = 5625 ' O Bundle OLE: HHOUT 	W/m2K 	Verified
        ovHL = 5650 ' O Volume OLE: HL 	J/kg 	Verified  Input
        ovHLEAK = 5675 ' O Leak OLE: HLEAK 	W 	Verified
        ovHOL = 5700 ' O Volume OLE: HOL  Verified Input
        ovHOLEXP = 5725 ' O Slug OLE: HOLEXP  Verified
        ovHOLHL = 5750 ' O Volume OLE: HOLHL  Verified Input
        ovHOLHLEXP = 5775 ' O Slug OLE: HOLHLEXP  Verified
        ovHOLHLL = 5800 ' O PigPlug OLE: HOLHLL  Verified Input
        ovHOLHLNS = 5825 ' O Boundary OLE: HOLHLNS  Verified Input
        ovHOLHLR = 5850 ' O PigPlug OLE: HOLHLR  Verified Input
        ovHOLNS = 5875 ' O Boundary OLE: HOLNS  Verified Input
        ovHOLWT = 5900 ' O Volume OLE: HOLWT  Verified Input
        ovHOLWTEXP = 5925 ' O Slug OLE: HOLWTEXP   Verified
        ovHOLWTL = 5950 ' O PigPlug OLE: HOLWTL  Verified Input
        ovHOLWTNS = 5975 ' O Boundary OLE: HOLWTNS  Verified Input
        ovHOLWTR = 6000 ' O PigPlug OLE: HOLWTR  Verified Input
        ovHORBOU = 6025 ' O Boundary OLE: HORBOU 	m 	Verified
        ovHORVOL = 6050 ' O Volume OLE: HORVOL 	m 	Verified
        ovHREC = 6075 ' O Compressor OLE: HREC 	W 	Verified
        ovHSOURC = 6100 ' O Source OLE: HSOURC 	W 	Verified
        ovHT = 6125 ' O GlobalVariables OLE: HT 	s 	Verified
        ovHTK = 6150 ' O Volume OLE: HTK 	W/m2K 	Verified
        ovHTKO = 6175 ' O Volume OLE: HTKO 	W/m2K 	Verified
        ovHWELL = 6200 ' O Well OLE: HWELL 	W 	Verified
        ovID = 6225 ' O Boundary OLE: ID  	  Verified
        ovIDIAM = 6250 ' O Volume OLE: IDIAM 	m 	Verified
        ovINCL = 6275 ' O Volume OLE: INCL 	o 	Verified
        ovINHIB = 6300 ' O Corrosion OLE: INHIB 	% 	Verified
        ovIONIC = 6325 ' O Corrosion OLE: IONIC 	Molar 	Verified
        ovJSLF = 6350 ' O Slug OLE: JSLF 	 	Verified
        ovJSLT = 6375 ' O Slug OLE: JSLT 	 	Verified
        ovJUD = 6400 ' O Boundary OLE: JUD 	 	Verified
        ovJUG = 6425 ' O Boundary OLE: JUG 	 	Verified
        ovJUL = 6450 ' O Boundary OLE: JUL 	 	Verified
        ovLINEGT = 6475 ' O Bundle OLE: LINEGT 	kg/s Verified
        ovLIQBC = 6500 ' O Branch OLE: LIQBC 	m3 	Verified
        ovLIQC = 6525 ' O Branch OLE: LIQC 	m3 	Verified
        ovLIQCNS = 6550 ' O Branch OLE: LIQCNS 	m3 	Verified
        ovLIQDC = 6575 ' O Branch OLE: LIQDC 	m3 	Verified
        ovLIQIN = 6600 ' O Branch OLE: LIQIN 	kg 	Verified
        ovLIQLV = 6625 ' O Separator OLE: LIQLV 	m 	Verified
        ovLIQOUT = 6650 ' O Branch OLE: LIQOUT 	kg 	Verified
        ovLMLEAK = 6675 ' O Leak OLE: LMLEAK 	kg 	Verified
        ovLSB = 6700 ' O Slug OLE: LSB 	m 	Verified
        ovLSBEXP = 6725 ' O Slug OLE: LSBEXP 	m 	Verified
        ovLSL = 6750 ' O Slug OLE: LSL 	m 	Verified
        ovLSLEXP = 6775 ' O Slug OLE: LSLEXP 	m 	Verified
        ovMASOUT = 6800 ' O Branch OLE: MASOUT 	kg 	Verified
        ovMASSIN = 6825 ' O Branch OLE: MASSIN 	kg 	Verified
        ovMAXPTBR = 6850 ' O Branch OLE: MAXPTBR 	Pa 	Verified
        ovMAXPTPOS = 6875 ' O Branch OLE: MAXPTPOS 	m 	Verified
        ovMAXTMBR = 6900 ' O Branch OLE: MAXTMBR 	oC 	Verified
        ovMAXTMPOS = 6925 ' O Branch OLE: MAXTMPOS 	m 	Verified
        ''' <summary>
        ''' Several Volume entries from here on carry no unit in their comment. The Select returns
        ''' "kg/m3" for ovMD, ovMDHL, ovMDWT, ovMG, ovML, ovMLHL and ovMLWT.
        ''' </summary>
        ovMD = 6950 ' O Volume Sref: Input
        ovMDHL = 6975 ' O Volume Sref: Input
        ovMDPHYD = 7000 ' O Branch OLE: MDPHYD 	Pa 	Verified
        ovMDPPOS = 7025 ' O Branch OLE: MDPPOS 	m 	Verified
        ovMDTHYD = 7050 ' O Branch OLE: MDTHYD 	oC 	Verified
        ovMDTPOS = 7075 ' O Branch OLE: MDTPOS 	m 	Verified
        ovMDWT = 7100 ' O Volume  Input
        ovMG = 7125 ' O Volume Sref: Input
        ovMINPTBR = 7150 ' O Branch OLE: MINPTBR 	Pa 	Verified
        ovMINPTPOS = 7175 ' O Branch OLE: MINPTPOS 	m 	Verified
        ovMINTMBR = 7200 ' O Branch OLE: MINTMBR 	oC 	Verified
        ovMINTMPOS = 7225 ' O Branch OLE: MINTMPOS 	m 	Verified
        ovML = 7250 ' O Volume  Input
        ovMLHL = 7275 ' O Volume Sref: Input
        ovMLWT = 7300 ' O Volume Sref: Input
        ovMWGAS = 7325 ' O CompVolume OLE: MWGAS 	kg/kmol 	Verified
        ovMWOIL = 7350 ' O CompVolume OLE: MWOIL 	kg/kmol 	Verified
        ovMWWAT = 7375 ' O CompVolume OLE: MWWAT 	kg/kmol 	Verified
        ovMWXDIP = 7400 ' O Wax OLE: MWXDIP 	kg/m3 	Verified
        ovMWXDIS = 7425 ' O Wax OLE: MWXDIS 	kg/m3 	Verified
        ovNINTGR = 7450 ' O GlobalVariables OLE: NINTGR 	 	Verified
        ovNSLUG = 7475 ' O Slug OLE: NSLUG 	 	Verified
        ovOILBC = 7500 ' O Branch OLE: OILBC 	m3 	Verified
        ovOILBCNS = 7525 ' O Branch OLE: OILBCNS 	m3 	Verified
        ovOILC = 7550 ' O Branch OLE: OILC 	m3 	Verified
        ovOILCNS = 7575 ' O Branch OLE: OILCNS 	m3 	Verified
        ovOILDC = 7600 ' O Branch OLE: OILDC 	m3 	Verified
        ovOILDCNS = 7625 ' O Branch OLE: OILDCNS 	m3 	Verified
        ovOILFRT = 7650 ' O Well OLE: OILFRT 	m 	Verified
        ovOILIN = 7675 ' O Branch OLE: OILIN 	kg 	Verified
        ovOILLV = 7700 ' O Separator OLE: OILLV 	m 	Verified
        ovOILOUT = 7725 ' O Branch OLE: OILOUT 	kg 	Verified
        ovPCO2 = 7750 ' O Corrosion OLE: PCO2 	Pa 	Verified
        ovPH1 = 7775 ' O Corrosion OLE: PH1 	 	Verified
        ovPH2 = 7800 ' O Corrosion OLE: PH2 	 	Verified
        ovPH3 = 7825 ' O Corrosion OLE: PH3 	 	Verified
        ovPMCAS = 7850 ' O Controller OLE: PMCAS 	 	Verified
        ovPOWFRC = 7875 ' O Volume OLE: POWFRC 	 	Verified
        ovPRAMBIENT = 7900 ' O Boundary OLE: PRAMBIENT  Verified Input B
        ovPRINNER = 7925 ' O Boundary OLE: PRINNER  Verified Input
        ovPROUTER = 7950 ' O Boundary OLE: PROUTER  Verified Input B
        ovPSI = 7975 ' O Volume OLE: PSI Sref Verified
        ovPSID = 8000 ' O Boundary OLE: PSID 	kg/m3s Verified
        ovPSIE = 8025 ' O Boundary OLE: PSIE 	kg/m3s Verified
        ovPT = 8050 ' O Volume OLE: PT 	Pa 	Verified
        ovPTBOU = 8075 ' O Node OLE: PTBOU Sref Verified
        ''' <summary>
        ''' 8090 sits between ovPTBOU (8075) and ovPTJF (8100) instead of on a step of 25, so no
        ''' existing number moved. Free numbers remain from 8076 to 8089 and from 8091 to 8099.
        ''' </summary>
        ovPTG = 8090 ' O CompVolume OLE: PTG 	Pa Verified
        ovPTJF = 8100 ' O Slug OLE: PTJF 	N/m² Verified
        ovPTJT = 8125 ' O Slug OLE: PTJT 	N/m² Verified
        ovPTLEAK = 8150 ' O Leak OLE: PTLEAK 	Pa Verified
        ovPTMAX = 8175 ' O Volume OLE: PTMAX 	Pa Verified
        ovPTMIN = 8200 ' O Volume OLE: PTMIN 	Pa Verified
        ovPTSOUR = 8225 ' O Source OLE: PTSOUR 	Pa Verified
        ovPUBYGG = 8250 ' O Pump OLE: PUBYGG 	kg/s Verified
        ovPUBYGL = 8275 ' O Pump OLE: PUBYGL 	kg/s Verified
        ovPUBYGT = 8300 ' O Pump OLE: PUBYGT 	kg/s Verified
        ovPUMPDP = 8325 ' O Pump OLE: PUMPDP 	Pa Verified
        ovPUMPGG = 8350 ' O Pump OLE: PUMPGG 	kg/s Verified
        ovPUMPGL = 8375 ' O Pump OLE: PUMPGL 	kg/s Verified
        ovPUMPGT = 8400 ' O Pump OLE: PUMPGT 	kg/s Verified
        ovPUMPHEAT = 8425 ' O Pump OLE: PUMPHEAT 	w Verified
        ovPUMPHP = 8450 ' O Pump OLE: PUMPHP 	w Verified
        ovPUMPQB = 8475 ' O Pump OLE: PUMPQB 	m3/s Verified
        ovPUMPQG = 8500 ' O Pump OLE: PUMPQG 	m3/s Verified
        ovPUMPQL = 8525 ' O Pump OLE: PUMPQL 	m3/s Verified
        ovPUMPQT = 8550 ' O Pump OLE: PUMPQT 	m3/s Verified
        ovPUMPSPEED = 8575 ' O Pump OLE: PUMPSPEED 	l/min Verified
        ovPUREGG = 8600 ' O Pump OLE: PUREGG 	kg/s Verified
        ovPUREGL = 8625 ' O Pump OLE: PUREGL 	kg/s Verified
        ovPUREGT = 8650 ' O Pump OLE: PUREGT 	kg/s Verified
        ovPUREGW = 8675 ' O Pump OLE: PUREGW 	kg/s Verified
        ovPVALVE = 8700 ' O ChokeAndValve OLE: PVALVE 	Pa Verified
        ovQ2 = 8725 ' O Volume OLE: Q2 	W/m2K Verified
        ovQBUN = 8750 ' O Bundle OLE: QBUN 	W/m Verified
        ovQD = 8775 ' O Boundary OLE: QD 	m3/s Verified
        ovQDHL = 8800 ' O Boundary OLE: QDHL 	m3/s Verified
        ovQDWT = 8825 ' O Boundary OLE: QDWT 	m3/s Verified
        ovQFEXP = 8850 ' O Slug OLE: QFEXP 	m/s Verified
        ovQG = 8875 ' O Boundary OLE: QG 	m3/s Verified
        ovQIN = 8900 ' O Soil OLE: QIN 	W/m Verified
        ovQL = 8925 ' O Boundary OLE: QL 	m3/s Verified
        ovQLHL = 8950 ' O Boundary OLE: QLHL 	m3/s Verified
        ovQLT = 8975 ' O Boundary OLE: QLT 	m3/s Verified
        ovQLTHL = 9000 ' O Boundary OLE: QLTHL 	m3/s Verified
        ovQLTWT = 9025 ' O Boundary OLE: QLTWT 	m3/s Verified
        ovQLWT = 9050 ' O Boundary OLE: QLWT 	m3/s Verified
        ovQM = 9075 ' O Volume OLE: QM 	W/m Verified   
        ovQSOIL = 9100 ' O Soil OLE: QSOIL 	W/m Verified
        ovQT = 9125 ' O Boundary OLE: QT 	m3/s Verified
        ovQTDGS = 9150 ' O Separator OLE: QTDGS 	m3/s Verified
        ovQTDHL = 9175 ' O Separator OLE: QTDHL 	m3/s Verified
        ovQTDWT = 9200 ' O Separator OLE: QTDWT 	m3/s Verified
        ovQTEXP = 9225 ' O Slug OLE: QTEXP 	m/s Verified
        ovREDEL = 9250 ' O GlobalVariables OLE: REDEL  Verified Input B
        ovREERR = 9275 ' O GlobalVariables OLE: REERR  Verified Input B
        ovRELGT = 9300 ' O GlobalVariables OLE: RELGT 	J Verified
        ovRETOT = 9325 ' O GlobalVariables OLE: RETOT 	J Verified
        ovRETOT0 = 9350 ' O GlobalVariables OLE: RETOT0 	J Verified
        ovRGASIN = 9375 ' O Branch OLE: RGASIN 	kg Verified
        ovRGASUT = 9400 ' O Branch OLE: RGASUT 	kg Verified
        ovRLIQIN = 9425 ' O Branch OLE: RLIQIN 	kg Verified
        ovRLIQUT = 9450 ' O Branch OLE: RLIQUT 	kg Verified
        ovRMASIN = 9475 ' O Branch OLE: RMASIN 	kg Verified
        ovRMASUT = 9500 ' O Branch OLE: RMASUT 	kg Verified
        ovRMDEL = 9525 ' O GlobalVariables OLE: RMDEL Init  Verified Input B
        ovRMERR = 9550 ' O GlobalVariables OLE: RMERR  Verified Input B
        ovRMLGT = 9575 ' O GlobalVariables OLE: RMLGT 	kg Verified
        ovRMOUT = 9600 ' O GlobalVariables OLE: RMOUT 	kg Verified
        ovRMTOT = 9625 ' O GlobalVariables OLE: RMTOT 	kg Verified
        ovRMTOT0 = 9650 ' O GlobalVariables OLE: RMTOT0 	kg Verified
        ovROG = 9675 ' O Volume OLE: ROG  Verified
        ovROHL = 9700 ' O Volume OLE: ROHL  Verified
        ovROILIN = 9725 ' O Branch OLE: ROILIN 	kg Verified
        ovROILUT = 9750 ' O Branch OLE: ROILUT 	kg Verified
        ovROL = 9775 ' O Volume OLE: ROL  Verified
        ovROP = 9800 ' O Drilling OLE: ROP 	m/s Verified
        ovROUGH = 9825 ' O Volume OLE: ROUGH 	m Verified
        ovROWT = 9850 ' O Volume  Input
        ovRPM = 9875 ' O Compressor OLE: RPM 	r/min Verified
        ovRS = 9900 ' O Volume OLE: RS 	 	Verified
        ovRSW = 9925 ' O Volume  Input
        ovRWATIN = 9950 ' O Branch OLE: RWATIN 	kg Verified
        ovRWATUT = 9975 ' O Branch OLE: RWATUT 	kg Verified
        ovSEG = 10000 ' O Volume OLE: SEG 	J/kgK Verified
        ovSEL = 10025 ' O Volume OLE: SEL 	J/kgK Verifined
        ovSETPOINT = 10050 ' O Controller OLE: SETPOINT 	 	Verified
        ovSIDEXP = 10075 ' O Slug OLE: SIDEXP 	 	Verified
        ovSIG = 10100 ' O Volume OLE: SIG Sref  Verified
        ovSLAG = 10125 ' O Boundary OLE: SLAG Sref 	kg/m3s Verified
        ovSLAI = 10150 ' O Boundary OLE: SLAI Sref 	kg/m3s Verified
        ovSLAL = 10175 ' O Boundary OLE: SLAL Sref 	kg/m3s Verified
        ovSLTYPF = 10200 ' O Slug OLE: SLTYPF 	 	Verified
        ovSLTYPT = 10225 ' O Slug OLE: SLTYPT 	 	Verified
        ovSLUPRO = 10250 ' O Slug OLE: SLUPRO 	 	Verified
        ovSLUQF = 10275 ' O Slug OLE: SLUQF 	m/s Verified
        ovSLUQT = 10300 ' O Slug OLE: SLUQT 	m/s Verified
        ovTAUWG = 10325 ' O Boundary OLE: TAUWG 	Pa Verified
        ovTAUWHL = 10350 ' O Boundary OLE: TAUWHL 	Pa Verified
        ovTAUWL = 10375 ' O Boundary OLE: TAUWL 	Pa Verified
        ovTAUWWT = 10400 ' O Boundary OLE: TAUWWT 	Pa Verified
        ovTBUN = 10425 ' O Bundle OLE: TBUN 	°C Verified
        ovTCONG = 10450 ' O Volume OLE: TCONG 	W/(mK) Verified
        ovTCONHL = 10475 ' O Volume OLE: TCONHL 	W/(mK) Verified
        ovTCONWT = 10500 ' O Volume OLE: TCONWT 	W/(mK) Verified
        ovTLEAEX = 10525 ' O Leak OLE: TLEAEX 	°C Verified
        ovTM = 10550 ' O Volume OLE: TM  Verified Input B
        ovTMA = 10575 ' O Volume OLE: TMA  Verified Input
        ovTMBOU = 10600 ' O Node OLE: TMBOU  Verified Input
        ovTMMAX = 10625 ' O Volume OLE: TMMAX  Verified
        ovTMMIN = 10650 ' O Volume OLE: TMMIN  Verified 
        ovTMSOUR = 10675 ' O Source OLE: TMSOUR  Verified Input
        ovTSOIL = 10700 ' O Soil OLE: TSOIL  Verified Input
        ovTTHRC = 10725 ' O ChokeAndValve OLE: TTHRC  Verified
        ovTU = 10750 ' O Volume OLE: TU  Verified Input B
        ovTVALVE = 10775 ' O ChokeAndValve OLE: TVALVE 	°C Verified
        ovTW = 10800 ' O Volume OLE: TW 	°C Verified
        ovTWS = 10825 ' O Volume OLE: TWS 	°C Verified
        ovTWSO = 10850 ' O Volume OLE: TWSO 	°C Verified
        ovUCRIT = 10875 ' O ChokeAndValve OLE: UCRIT 	m/s Verified
        ovUD = 10900 ' O Boundary OLE: UD 	m/s Verified
        ovUDEXP = 10925 ' O Slug OLE: UDEXP  Verified
        ovUDHL = 10950 ' O Boundary OLE: UDHL 	 	Verified
        ovUDHLEXP = 10975 ' O Slug OLE: UDHLEXP 	m/s Verified
        ovUDO = 11000 ' O Boundary OLE: UDO 	m/s Verified
        ovUDWT = 11025 ' O Boundary OLE: UDWT 	m/s Verified
        ovUDWTEXP = 11050 ' O Slug OLE: UDWTEXP 	m/s Verified
        ovUG = 11075 ' O Boundary OLE: UG 	m/s Verified
        ovUGEXP = 11100 ' O Slug OLE: UGEXP 	 	Verified
        ovUGFSB = 11125 ' O Slug OLE: UGFSB 	m/s Verified
        ovUGFSL = 11150 ' O Slug OLE: UGFSL 	m/s Verified
        ovUGTSB = 11175 ' O Slug OLE: UGTSB 	m/s Verified
        ovUGTSL = 11200 ' O Slug OLE: UGTSL 	m/s Verified
        ovUL = 11225 ' O Boundary OLE: UL 	m/s Verified
        ovULEXP = 11250 ' O Slug OLE: ULEXP 	 	Verified
        ovULFSB = 11275 ' O Slug OLE: ULFSB 	m/s Verified
        ovULFSL = 11300 ' O Slug OLE: ULFSL 	m/s Verified
        ovULHL = 11325 ' O Boundary OLE: ULHL 	m/s Verified
        ovULHLEXP = 11350 ' O Slug OLE: ULHLEXP 	m/s Verified
        ovULHLFSB = 11375 ' O Slug OLE: ULHLFSB 	m/s Verified
        ovULHLFSL = 11400 ' O Slug OLE: ULHLFSL 	m/s Verified
        ovULHLTSB = 11425 ' O Slug OLE: ULHLTSB 	m/s Verified
        ovULHLTSL = 11450 ' O Slug OLE: ULHLTSL 	m/s Verified
        ovULINE = 11475 ' O Bundle OLE: ULINE 	m/s Verified
        ovULTSB = 11500 ' O Slug OLE: ULTSB 	m/s Verified
        ovULTSL = 11525 ' O Slug OLE: ULTSL 	m/s Verified
        ovULWT = 11550 ' O Boundary OLE: ULWT 	m/s Verified
        ovULWTEXP = 11575 ' O Slug OLE: ULWTEXP 	m/s Verified
        ovULWTFSB = 11600 ' O Slug OLE: ULWTFSB 	m/s Verified
        ovULWTFSL = 11625 ' O Slug OLE: ULWTFSL 	m/s Verified
        ovULWTTSB = 11650 ' O Slug OLE: ULWTTSB 	m/s Verified
        ovULWTTSL = 11675 ' O Slug OLE: ULWTTSL 	m/s Verified
        ovUO = 11700 ' O Boundary OLE: UO 	m/s Verified
        ovUPIG = 11725 ' O PigPlug OLE: UPIG 	m/s Verified
        ovUSD = 11750 ' O Boundary OLE: USD 	m/s Verified
        ovUSDHL = 11775 ' O Boundary OLE: USDHL 	m/s Verified
        ovUSDWT = 11800 ' O Boundary OLE: USDWT 	m/s Verified
        ovUSF = 11825 ' O Slug OLE: USF 	m/s Verified
        ovUSFEXP = 11850 ' O Slug OLE: USFEXP 	m/s Verified
        ovUSG = 11875 ' O Boundary OLE: USG 	m/s Verified
        ovUSGSOU = 11900 ' O Source OLE: USGSOU 	m/s Verified
        ovUSL = 11925 ' O Boundary OLE: USL 	m/s Verified
        ovUSLHL = 11950 ' O Boundary OLE: USLHL 	m/s Verified
        ovUSLWT = 11975 ' O Boundary OLE: USLWT 	m/s Verified
        ovUST = 12000 ' O Slug OLE: UST 	m/s Verified
        ovUSTEXP = 12025 ' O Slug OLE: USTEXP 	m/s Verified
        ovUVALUE = 12050 ' O Bundle OLE: UVALUE 	W/m2K Verified
        ovUVALVE = 12075 ' O ChokeAndValve OLE: UVALVE 	m/s Verified
        ovVALVAR = 12100 ' O ChokeAndValve OLE: VALVAR 	m2 Verified
        ovVALVOP = 12125 ' O ChokeAndValve OLE: VALVOP 	 	Verified
        ovVISG = 12150 ' O Volume OLE: VISG 	Ns/m2 	Verified
        ovVISHL = 12175 ' O Volume OLE: VISHL 	Ns/m2 	Verified
        ovVISHLEFF = 12200 ' O Volume OLE: VISHLEFF 	Ns/m2 	Verified
        ovVISHLTAB = 12225 ' O Volume OLE: VISHLTAB 	Ns/m2 	Verified
        ovVISL = 12250 ' O Volume OLE: VISL 	Ns/m2 	Verified
        ovVISWT = 12275 ' O Volume OLE: VISWT 	Ns/m2 	Verified
        ovVISWTEFF = 12300 ' O Volume OLE: VISWTEFF 	Ns/m2 	Verified
        ovVISWTTAB = 12325 ' O Volume OLE: VISWTTAB 	Ns/m2 	Verified
        ovVOL = 12350 ' O Volume OLE: VOL 	  Verified 
        ovVOLGBL = 12375 ' O GlobalVariables OLE: VOLGBL 	  Verified
        ovVOLMAX = 12400 ' O Volume OLE: VOLMAX 	  Verified
        ovWACBEWA = 12425 ' O Volume OLE: WACBEWA Verified Input
        ovWACWA = 12450 ' O Volume OLE: WACWA 	  Verified Input
        ovWALPOW = 12475 ' O Volume OLE: WALPOW 	W/m Verified
        ovWATBC = 12500 ' O Branch OLE: WATBC 	m3 	Verified
        ovWATBCNS = 12525 ' O Branch OLE: WATBCNS 	m3 	Verified
        ovWATC = 12550 ' O Branch OLE: WATC 	m3 	Verified
        ovWATCNS = 12575 ' O Branch OLE: WATCNS 	m3 	Verified
        ovWATDC = 12600 ' O Branch OLE: WATDC 	m3 	Verified
        ovWATDCNS = 12625 ' O Branch OLE: WATDCNS 	m3 	Verified
        ovWATFRT = 12650 ' O Well OLE: WATFRT 	m 	Verified
        ovWATIN = 12675 ' O Branch OLE: WATIN 	kg 	Verified
        ovWATLV = 12700 ' O Separator OLE: WATLV 	m 	Verified
        ovWATOUT = 12725 ' O Branch OLE: WATOUT 	kg 	Verified
        ovWAX_TCOND = 12750 ' O Wax OLE: WAX_TCOND 	W/(mK) Verified
        ovWAXAP = 12775 ' O Wax OLE: WAXAP 	°C Verified
        ovWAXPOROSITY = 12800 ' O Wax OLE: WAXPOROSITY  Verified
        ovWCRIT = 12825 ' O ChokeAndValve OLE: WCRIT 	kg/sm2 Verified
        ovWCWALL = 12850 ' O Volume OLE: WCWALL 	 	Verified
        ovWD = 12875 ' O Boundary OLE: WD 	kg/m2s Verified
        ovWDHL = 12900 ' O Boundary OLE: WDHL 	kg/m2s Verified
        ovWDWT = 12925 ' O Boundary OLE: WDWT 	kg/m2s Verified
        ovWG = 12950 ' O Boundary OLE: WG 	kg/m2s Verified
        ovWL = 12975 ' O Boundary OLE: WL 	kg/m2s Verified
        ovWLHL = 13000 ' O Boundary OLE: WLHL 	kg/m2s Verified
        ovWLWT = 13025 ' O Boundary OLE: WLWT 	kg/m2s Verified
        ovWXAVDC = 13050 ' O Wax OLE: WXAVDC 	cm2/s Verified
        ovWXDIFFC = 13075 ' O Wax OLE: WXDIFFC 	cm2/s Verified
        ovXG = 13100 ' O CompVolume OLE: XG 	  Verified Input B
        ovXGE = 13125 ' O CompVolume OLE: XGE 	  Verified
        ''' <summary>
        ''' ovXGM (13130) and ovXGME (13140) are placed between ovXGE (13125) and ovXH (13150), off
        ''' the 25 step. After them only 13126 to 13129, 13131 to 13139 and 13141 to 13149 are left.
        ''' </summary>
        ovXGM = 13130 ' O CompVolume OLE: XGM 	  Verified
        ovXGME = 13140 ' O CompVolume OLE: XGME 	  Verified
        ovXH = 13150 ' O CompVolume OLE: XH 	  Verified Input B
        ovXHE = 13175 ' O CompVolume OLE: XHE 	  Verified
        ''' <summary>
        ''' ovXHM (13190) and ovXHME (13195) leave only 13176 to 13189, 13191 to 13194 and 13196 to
        ''' 13199 before ovXW (13200). A further X*H tag must fit into one of those gaps or take a
        ''' number elsewhere.
        ''' </summary>
        ovXHM = 13190 ' O CompVolume OLE: XHM 	  Verified
        ovXHME = 13195 ' O CompVolume OLE: XHME 	  Verified
        ovXW = 13200 ' O CompVolume OLE: XW 	  Verified Input B
        ovXWE = 13225 ' O CompVolume OLE: XWE 	  Verified
        ''' <summary>
        ''' ovXWM (13230) and ovXWME (13240) follow the same pattern between ovXWE (13225) and
        ''' ovYVOL's neighbour ovYBOU (13250).
        ''' </summary>
        ovXWM = 13230 ' O CompVolume OLE: XWM 	  Verified
        ovXWME = 13240 ' O CompVolume OLE: XWME 	  Verified
        ovYBOU = 13250 ' O Boundary OLE: YBOU 	m 	Verified   
        ovYVOL = 13275 ' O Volume OLE: YVOL 	m 	Verified
        ovZ = 13300 ' O CompVolume OLE: Z 	  Verified Input B
        ovZFSL = 13325 ' O Slug OLE: ZFSL 	m 	Verified
        ovZHYDR = 13350 ' O PigPlug OLE: ZHYDR 	m 	Verified
        ''' <summary>
        ''' 13360 places ovZM between ovZHYDR (13350) and ovZSFEXP (13375), which keeps both name
        ''' order and numeric order.
        ''' </summary>
        ovZM = 13360 ' O CompVolume OLE: ZM 	  Verified
        ovZSFEXP = 13375 ' O Slug OLE: ZSFEXP 	m 	Verified
        ovZSTEXP = 13400 ' O Slug OLE: ZSTEXP 	m 	Verified
        ovZTSL = 13425 ' O Slug OLE: ZTSL 	m 	Verified
        ovZZBOU = 13450 ' O Boundary OLE: ZZBOU 	m 	Verified
        ovZZPIG = 13475 ' O PigPlug OLE: ZZPIG 	m 	Verified
        ovZZVOL = 13500 ' O Volume OLE: ZZVOL 	m 	Verified

        'FMU variable range
        ovGTOMUD = 13525 ' O Drilling OLE: GTOMUD 	kg/s 	Verified
        ''' <summary>
        ''' This range, starting with ovGTOMUD at 13525, continues the 25 step after ovZZVOL
        ''' (13500). It is not merged into the sorted run above, so its names are out of name order
        ''' with it. A further member of this range would take 13650.
        ''' </summary>
        ovMFOMUD = 13550 ' O Drilling OLE: MFOMUD 	 	Verified
        ovMFAMUD = 13575 ' O Drilling OLE: MFAMUD 	 	Verified
        ovGTWMUD = 13600 ' O Drilling OLE: GTWMUD 	kg/s 	Verified
        ovMFWMUD = 13625 ' O Drilling OLE: MFWMUD 	 	Verified

        'Old-version names, read by FixUpTheEnums: each stands for the variable its old code named
        ssStepSize = ovNINTGR
        ssPRESSURES = ovPTSOUR
        ssFLOWS = ovGTSOUR
        ssTemperatureS = ovTMSOUR
        ssWaterFractionS = ovWATC
        bsQtotal = ovQT
        bsQvolG = ovQG
        bsQmassG = ovGG
        bsQvolL = ovQL
        bsQmassL = ovGL
        bsQvolLc = ovQLT
        bsQmassLc = ovGLT
        bsQvolWc = ovQLWT
        bsQmassWc = ovGLWT
        bsQvolO = ovQLHL
        bsQmassO = ovGLHL
        bsSteptoEquil = ovNINTGR
        bsStepSize = ovNINTGR
        teTIn = ovTM
        teTracerRateIn = ovGD
        teQtracer = ovQD
        teSumQTracer = ovRMTOT
        PDropTubeMain = ovDPZ
        PDropTotal = ovDPTO
        VelocitiesTubeMain = ovUL
        PDropPressureReg = ovPVALVE
        FlowsTotalMass = ovGT
        FlowsTotalVol = ovQM
        satLevel = ovLIQLV
        satPDrop = ovDPSL
        satQG = ovGASOUT
        satQO = ovOILOUT
        satQW = ovWATOUT
        satQOVER = ovLIQOUT
        satPrim = ovOILLV
        satTime2Equil = ovNINTGR
        satStepSize = ovNINTGR
        satVelocities = ovUG
        pimF1IN = ovALGL
        pimF2IN = ovALGR
        pimF3IN = ovAPLUG
        pimPosition = ovZZPIG
        pimNominalVelocity = ovUPIG
        pimV2 = ovUSL
        pimP1 = ovPTJF
        pimP2 = ovPTJT
        pimLevel1 = ovHOL
        pimRemainingDistance = ovZHYDR
        pimAccumDistance = ovZTSL
        pimTotalPipeLeft = ovZSFEXP
        pimTotalToPigMain = ovZSTEXP
        giuserval = ovUVALUE
        gsutstate = ovCHECK
        gioValue = ovVALVAR
        CtrlVar = ovCONTR
        CtrlSendVar = ovPMCAS
        CtrlSend2Var = ovVALVOP
        CtrlSetpVar = ovSETPOINT
    End Enum

#Disable Warning ' Reason: This structure need to be kept intact

    ''' <summary>
    ''' Separate code list whose numbers have no relation to olgaVarEnum. The members are grouped in
    ''' hundreds by leading letters: 0 to 10, 100 to 112, 200 to 209, 300 to 312, 400 to 413 and 500
    ''' to 503.
    ''' </summary>
    Public Enum OLDolgaVarEnum
        ''' <summary>
        ''' A value from this enum cannot be passed to GetOLGAVariableInfo by casting. ovOLDAL (0)
        ''' would come back as ovACCGAG, and ovOLDBE (1) is no olgaVarEnum member, so the lookup
        ''' would raise.
        ''' </summary>
        ovOLDAL = 0
        ovOLDBE = 1
        ovOLDBEHL = 2
        ovOLDBEWT = 3
        ovOLDDPT = 4
        ovOLDDGGDP = 5
        ovOLDDGLTHLDP = 6
        ovOLDDGLTWTDP = 7
        ovOLDDPDGG = 8
        ovOLDDPDGLTHL = 9
        ovOLDDPDGLTWT = 10
        ''' <summary>
        ''' Each group starts on a new hundred. A name added to a group takes the next free number
        ''' inside that group, such as 113 here, not the start of the next hundred.
        ''' </summary>
        ovOLDGA = 100
        ovOLDGAHL = 101
        ovOLDGAWT = 102
        ovOLDGG = 103
        ovOLDGGWELL = 104
        ovOLDGL = 105
        ovOLDGLHLWE = 106
        ovOLDGLT = 107
        ovOLDGLTHL = 108
        ovOLDGLTWT = 109
        ovOLDGLWTWE = 110
        ovOLDGT = 111
        ovOLDGTWELL = 112
        ovOLDHOL = 200
        ovOLDHOLHL = 201
        ovOLDHOLWT = 202
        ovOLDHT = 203
        ovOLDID = 204
        ovOLDLIQC = 205
        ovOLDLIQLV = 206
        ovOLDOILC = 207
        ovOLDPT = 208
        ovOLDPTBOU = 209
        ovOLDQD = 300
        ovOLDQG = 301
        ovOLDQL = 302
        ovOLDQLT = 303
        ovOLDQLTHL = 304
        ovOLDQLTWT = 305
        ovOLDROG = 306
        ovOLDROL = 307
        ovOLDROHL = 308
        ovOLDROWT = 309
        ovOLDSRCGG = 310
        ovOLDSRCGLTHL = 311
        ovOLDSRCGLTWT = 312
        ovOLDTM = 400
        ovOLDTW = 401
        ovOLDTWMIN = 402
        ovOLDUD = 403
        ovOLDUG = 404
        ovOLDUL = 405
        ovOLDUPIG = 406
        ovOLDVISL = 407
        ovOLDWATC = 408
        ovOLDWD = 409
        ovOLDWG = 410
        ovOLDWL = 411
        ovOLDWLHL = 412
        ovOLDWLWT = 413
        ''' <summary>
        ''' Last group. Its members run 500 to 503.
        ''' </summary>
        ovOLDYL = 500
        ovOLDZZBOU = 501
        ovOLDZZVOL = 502
        ovOLDZZPIG = 503
    End Enum
#Enable Warning ' Reason: This structure need to be kept intact

    ''' <summary>
    ''' Fills varInfo with the tag, unit and equipment type of one pipeline variable code. Every
    ''' known code sets all three fields. For an unknown code, no field is touched and error number
    ''' vbObjectError + 1001 reaches the caller. An enum parameter accepts any Integer, so a value
    ''' such as CType(12, olgaVarEnum) compiles and reaches Case Else.
    ''' </summary>
    Public Sub GetOLGAVariableInfo(ByVal varEnum As olgaVarEnum, ByRef varInfo As typOlgaVarInfo)

        ' Any error raised inside this procedure, including the one from Case Else, is routed to
        ' L_ERROR. That handler raises again, so the caller always sees vbObjectError + 1001,
        ' whatever the original error was.
        On Error GoTo L_ERROR
        ' Cases are matched on the numeric value, so the order of the Case blocks does not matter
        ' as long as no two members share a value. New codes need a Case here as well as an enum
        ' member; otherwise they fall into Case Else and raise.
        Select Case varEnum

            ' The only entry with type otSelection. It stands for no variable chosen, and callers
            ' can recognise it by the unit text "Empty".
            Case olgaVarEnum.ovIntialSelection
                ' An empty string rather than Nothing, so string operations on the tag need no
                ' Nothing check for this entry.
                varInfo.varTag = ""
                varInfo.type = olgaTypeEnum.otSelection
                ' "Empty" is a marker distinct from the "" returned for real tags that have no
                ' unit. Checking unit = "" does not detect the initial selection.
                varInfo.unit = "Empty"

            ' In this Boundary block, tags ending in G return "kg" and tags ending in Q return
            ' "m3".
            Case olgaVarEnum.ovACCGAG
                varInfo.varTag = "ACCGAG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACCGAQ
                varInfo.varTag = "ACCGAQ"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACCLIG
                varInfo.varTag = "ACCLIG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACCLIQ
                varInfo.varTag = "ACCLIQ"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACCOIG
                varInfo.varTag = "ACCOIG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACCOIQ
                varInfo.varTag = "ACCOIQ"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACCWAG
                varInfo.varTag = "ACCWAG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACCWAQ
                varInfo.varTag = "ACCWAQ"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3"

            ' Leak entries in the AC* range all return mass in "kg".
            Case olgaVarEnum.ovACGLK
                varInfo.varTag = "ACGLK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACGLKEX
                varInfo.varTag = "ACGLKEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACHLLK
                varInfo.varTag = "ACHLLK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACHLLKEX
                varInfo.varTag = "ACHLLKEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            ' Separator entries starting ACM return "kg". The ACV entries from ovACVDGS on return
            ' "m3".
            Case olgaVarEnum.ovACMDGS
                varInfo.varTag = "ACMDGS"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMDHL
                varInfo.varTag = "ACMDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMDWT
                varInfo.varTag = "ACMDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMEDHL
                varInfo.varTag = "ACMEDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMEDWT
                varInfo.varTag = "ACMEDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMLK
                varInfo.varTag = "ACMLK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMODHL
                varInfo.varTag = "ACMODHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMODWT
                varInfo.varTag = "ACMODWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMWDHL
                varInfo.varTag = "ACMWDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACMWDWT
                varInfo.varTag = "ACMWDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACVDGS
                varInfo.varTag = "ACVDGS"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVDHL
                varInfo.varTag = "ACVDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVDWT
                varInfo.varTag = "ACVDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVEDHL
                varInfo.varTag = "ACVEDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVEDWT
                varInfo.varTag = "ACVEDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVODHL
                varInfo.varTag = "ACVODHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVODWT
                varInfo.varTag = "ACVODWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVWDHL
                varInfo.varTag = "ACVWDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACVWDWT
                varInfo.varTag = "ACVWDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3"

            Case olgaVarEnum.ovACWTLK
                varInfo.varTag = "ACWTLK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            Case olgaVarEnum.ovACWTLKEX
                varInfo.varTag = "ACWTLKEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            ' From here the fraction-like Volume, Slug and PigPlug entries return "" for the unit.
            ' Callers that label values need to handle an empty unit.
            Case olgaVarEnum.ovAL
                varInfo.varTag = "AL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovALEXP
                varInfo.varTag = "ALEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovALFSB
                varInfo.varTag = "ALFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovALFSL
                varInfo.varTag = "ALFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovALGL
                varInfo.varTag = "ALGL"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = ""

            Case olgaVarEnum.ovALGR
                varInfo.varTag = "ALGR"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = ""

            Case olgaVarEnum.ovALTSB
                varInfo.varTag = "ALTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovALTSL
                varInfo.varTag = "ALTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovAPLUG
                varInfo.varTag = "APLUG"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = "m2"

            Case olgaVarEnum.ovBE
                varInfo.varTag = "BE"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovBEEXP
                varInfo.varTag = "BEEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEFSB
                varInfo.varTag = "BEFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEFSL
                varInfo.varTag = "BEFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEHL
                varInfo.varTag = "BEHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovBEHLEXP
                varInfo.varTag = "BEHLEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEHLFSB
                varInfo.varTag = "BEHLFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEHLFSL
                varInfo.varTag = "BEHLFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEHLTSB
                varInfo.varTag = "BEHLTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEHLTSL
                varInfo.varTag = "BEHLTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBETSB
                varInfo.varTag = "BETSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBETSL
                varInfo.varTag = "BETSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEWT
                varInfo.varTag = "BEWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovBEWTEXP
                varInfo.varTag = "BEWTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEWTFSB
                varInfo.varTag = "BEWTFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEWTFSL
                varInfo.varTag = "BEWTFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEWTTSB
                varInfo.varTag = "BEWTTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEWTTSL
                varInfo.varTag = "BEWTTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovBEWX
                varInfo.varTag = "BEWX"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = ""

            Case olgaVarEnum.ovBITBRAN
                varInfo.varTag = "BITBRAN"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = ""

            Case olgaVarEnum.ovBITMD
                varInfo.varTag = "BITMD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "m"

            Case olgaVarEnum.ovBITNDP
                varInfo.varTag = "BITNDP"
                varInfo.type = olgaTypeEnum.otBitNozzle
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovBITPIPE
                varInfo.varTag = "BITPIPE"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = ""

            Case olgaVarEnum.ovBITSEC
                varInfo.varTag = "BITSEC"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = ""

            Case olgaVarEnum.ovBOU
                varInfo.varTag = "BOU"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = ""

            ' Every CG* CompVolume entry returns "kg/s" except ovCGPSI, which returns "kg/m3s".
            Case olgaVarEnum.ovCGDH
                varInfo.varTag = "CGDH"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovCGDW
                varInfo.varTag = "CGDW"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovCGG
                varInfo.varTag = "CGG"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovCGHT
                varInfo.varTag = "CGHT"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovCGLH
                varInfo.varTag = "CGLH"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovCGLW
                varInfo.varTag = "CGLW"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovCGPSI
                varInfo.varTag = "CGPSI"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovCGWT
                varInfo.varTag = "CGWT"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovCHECK
                varInfo.varTag = "CHECK"
                varInfo.type = olgaTypeEnum.otCheckValve
                varInfo.unit = ""

            Case olgaVarEnum.ovCHPSI
                varInfo.varTag = "CHPSI"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovCMG
                varInfo.varTag = "CMG"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovCMHD
                varInfo.varTag = "CMHD"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovCMHL
                varInfo.varTag = "CMHL"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovCMTOT
                varInfo.varTag = "CMTOT"
                varInfo.type = olgaTypeEnum.otCompMegTracking
                varInfo.unit = "kg"

            Case olgaVarEnum.ovCMWD
                varInfo.varTag = "CMWD"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovCMWL
                varInfo.varTag = "CMWL"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovCOBICARB
                varInfo.varTag = "COBICARB"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "Molar"

            Case olgaVarEnum.ovCONTR
                varInfo.varTag = "CONTR"
                varInfo.type = olgaTypeEnum.otController
                varInfo.unit = ""

            Case olgaVarEnum.ovCORR1
                varInfo.varTag = "CORR1"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "mm/y"

            Case olgaVarEnum.ovCORR2
                varInfo.varTag = "CORR2"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "mm/y"

            Case olgaVarEnum.ovCORR3
                varInfo.varTag = "CORR3"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "mm/y"

            Case olgaVarEnum.ovCORRW1
                varInfo.varTag = "CORRW1"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "mm/y"

            Case olgaVarEnum.ovCORRW2
                varInfo.varTag = "CORRW2"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "mm/y"

            Case olgaVarEnum.ovCORRW3
                varInfo.varTag = "CORRW3"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "mm/y"

            Case olgaVarEnum.ovCPG
                varInfo.varTag = "CPG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "J/(kg K)"

            Case olgaVarEnum.ovCPHL
                varInfo.varTag = "CPHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "J/(kg K)"

            Case olgaVarEnum.ovCPWT
                varInfo.varTag = "CPWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "J/(kg K)"

            Case olgaVarEnum.ovCWPSI
                varInfo.varTag = "CWPSI"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/m3s"

            ' The DG*DP* entries return "kg/(s Pa)". The matching DP*DG* entries further down
            ' return the reciprocal unit "(Pa s)/kg".
            Case olgaVarEnum.ovDGGDPB
                varInfo.varTag = "DGGDPB"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "kg/(s Pa)"

            Case olgaVarEnum.ovDGGSDP
                varInfo.varTag = "DGGSDP"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/(s Pa)"

            Case olgaVarEnum.ovDGLTHLDPB
                varInfo.varTag = "DGLTHLDPB"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "kg/(s Pa)"

            Case olgaVarEnum.ovDGLTHLSDP
                varInfo.varTag = "DGLTHLSDP"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/(s Pa)"

            Case olgaVarEnum.ovDGLTWTDPB
                varInfo.varTag = "DGLTWTDPB"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "kg/(s Pa)"

            Case olgaVarEnum.ovDGLTWTSDP
                varInfo.varTag = "DGLTWTSDP"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/(s Pa)"

            Case olgaVarEnum.ovDHCOOL
                varInfo.varTag = "DHCOOL"
                varInfo.type = olgaTypeEnum.otHeatExchanger
                varInfo.unit = "W"

            Case olgaVarEnum.ovDHRCOO
                varInfo.varTag = "DHRCOO"
                varInfo.type = olgaTypeEnum.otCompressor
                varInfo.unit = "W"

            Case olgaVarEnum.ovDMG
                varInfo.varTag = "DMG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovDMGE
                varInfo.varTag = "DMGE"
                varInfo.type = olgaTypeEnum.otCompMegTracking
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovDMHE
                varInfo.varTag = "DMHE"
                varInfo.type = olgaTypeEnum.otCompMegTracking
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovDML
                varInfo.varTag = "DML"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovDMWE
                varInfo.varTag = "DMWE"
                varInfo.type = olgaTypeEnum.otCompMegTracking
                varInfo.unit = "kg/m3"

            ' These Node and Source entries return "(Pa s)/kg", the reciprocal of the "kg/(s Pa)"
            ' unit of the DG*DP* entries above.
            Case olgaVarEnum.ovDPBDGG
                varInfo.varTag = "DPBDGG"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "(Pa s)/kg"

            Case olgaVarEnum.ovDPBDGLTHL
                varInfo.varTag = "DPBDGLTHL"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "(Pa s)/kg"

            Case olgaVarEnum.ovDPBDGLTWT
                varInfo.varTag = "DPBDGLTWT"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "(Pa s)/kg"

            Case olgaVarEnum.ovDPDGLTWTS
                varInfo.varTag = "DPDGLTWTS"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "(Pa s)/kg"

            Case olgaVarEnum.ovDPDGGS
                varInfo.varTag = "DPDGGS"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "(Pa s)/kg"

            Case olgaVarEnum.ovDPDGLTHLS
                varInfo.varTag = "DPDGLTHLS"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "(Pa s)/kg"

            Case olgaVarEnum.ovDPHYD
                varInfo.varTag = "DPHYD"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovDPSB
                varInfo.varTag = "DPSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "Pa/m"

            Case olgaVarEnum.ovDPSBF
                varInfo.varTag = "DPSBF"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "Pa/m"

            Case olgaVarEnum.ovDPSL
                varInfo.varTag = "DPSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "Pa/m"

            Case olgaVarEnum.ovDPSLF
                varInfo.varTag = "DPSLF"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "Pa/m"

            Case olgaVarEnum.ovDPSLG
                varInfo.varTag = "DPSLG"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "Pa/m"

            Case olgaVarEnum.ovDPT
                varInfo.varTag = "DPT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Pa/s"

            Case olgaVarEnum.ovDPTO
                varInfo.varTag = "DPTO"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Pa/s"

            Case olgaVarEnum.ovDPZ
                varInfo.varTag = "DPZ"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Pa/m"

            Case olgaVarEnum.ovDRDMD
                varInfo.varTag = "DRDMD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "m"

            Case olgaVarEnum.ovDRGP
                varInfo.varTag = "DRGP"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/mN"

            Case olgaVarEnum.ovDRGT
                varInfo.varTag = "DRGT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3K"

            Case olgaVarEnum.ovDRLP
                varInfo.varTag = "DRLP"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/mN"

            Case olgaVarEnum.ovDRLT
                varInfo.varTag = "DRLT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3K"

            Case olgaVarEnum.ovDRNPTA
                varInfo.varTag = "DRNPTA"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovDRNPTASEC
                varInfo.varTag = "DRNPTASEC"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovDRNPTD
                varInfo.varTag = "DRNPTD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovDRNPTF
                varInfo.varTag = "DRNPTF"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovDS
                varInfo.varTag = "DS"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            ' ovDTHYD returns the text "oC", while ovDTMA below returns "°C". Both spellings occur
            ' in this table.
            Case olgaVarEnum.ovDTHYD
                varInfo.varTag = "DTHYD"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "oC"

            Case olgaVarEnum.ovDTM
                varInfo.varTag = "DTM"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "K/s"

            ' "°C" uses a non-ASCII degree sign. Its bytes depend on the file and output encoding
            ' wherever this unit text is written out.
            Case olgaVarEnum.ovDTMA
                varInfo.varTag = "DTMA"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovDUG
                varInfo.varTag = "DUG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s2"

            Case olgaVarEnum.ovDUL
                varInfo.varTag = "DUL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s2"

            Case olgaVarEnum.ovDXWX
                varInfo.varTag = "DXWX"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "m"

            Case olgaVarEnum.ovEVR
                varInfo.varTag = "EVR"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovGA
                varInfo.varTag = "GA"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovGAEXP
                varInfo.varTag = "GAEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAFSB
                varInfo.varTag = "GAFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAHL
                varInfo.varTag = "GAHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovGAHLEXP
                varInfo.varTag = "GAHLEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAHLFSB
                varInfo.varTag = "GAHLFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAHLTSB
                varInfo.varTag = "GAHLTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGASC
                varInfo.varTag = "GASC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovGASFRT
                varInfo.varTag = "GASFRT"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "m"

            Case olgaVarEnum.ovGASIN
                varInfo.varTag = "GASIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovGASOUT
                varInfo.varTag = "GASOUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovGATSB
                varInfo.varTag = "GATSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAWT
                varInfo.varTag = "GAWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovGAWTEXP
                varInfo.varTag = "GAWTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAWTFSB
                varInfo.varTag = "GAWTFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAWTTSB
                varInfo.varTag = "GAWTTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovGAWX
                varInfo.varTag = "GAWX"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = ""

            Case olgaVarEnum.ovGCOMP
                varInfo.varTag = "GCOMP"
                varInfo.type = olgaTypeEnum.otCompressor
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGCRIT
                varInfo.varTag = "GCRIT"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGD
                varInfo.varTag = "GD"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGDHL
                varInfo.varTag = "GDHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGDWT
                varInfo.varTag = "GDWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGEODHL
                varInfo.varTag = "GEODHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGEODWT
                varInfo.varTag = "GEODWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGG
                varInfo.varTag = "GG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGGBOU
                varInfo.varTag = "GGBOU"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGGLEAK
                varInfo.varTag = "GGLEAK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGGLKEX
                varInfo.varTag = "GGLKEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGGSOUR
                varInfo.varTag = "GGSOUR"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGGSVEX
                varInfo.varTag = "GGSVEX"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGGSWST
                varInfo.varTag = "GGSWST"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGGWELL
                varInfo.varTag = "GGWELL"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGHLWST
                varInfo.varTag = "GHLWST"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGL
                varInfo.varTag = "GL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLHL
                varInfo.varTag = "GLHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLHLLK
                varInfo.varTag = "GLHLLK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLHLMA
                varInfo.varTag = "GLHLMA"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLHLWE
                varInfo.varTag = "GLHLWE"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLLEAK
                varInfo.varTag = "GLLEAK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLLKEX
                varInfo.varTag = "GLLKEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLSOUR
                varInfo.varTag = "GLSOUR"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLSVEX
                varInfo.varTag = "GLSVEX"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLT
                varInfo.varTag = "GLT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLTHL
                varInfo.varTag = "GLTHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLTHLBOU
                varInfo.varTag = "GLTHLBOU"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLTWST
                varInfo.varTag = "GLTWST"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLTWT
                varInfo.varTag = "GLTWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLTWTBOU
                varInfo.varTag = "GLTWTBOU"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLWELL
                varInfo.varTag = "GLWELL"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLWT
                varInfo.varTag = "GLWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLWTMA
                varInfo.varTag = "GLWTMA"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLWTWE
                varInfo.varTag = "GLWTWE"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLWV
                varInfo.varTag = "GLWV"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLWVT
                varInfo.varTag = "GLWVT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGLYCOL
                varInfo.varTag = "GLYCOL"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "%"

            Case olgaVarEnum.ovGNGDGS
                varInfo.varTag = "GNGDGS"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGNGDHL
                varInfo.varTag = "GNGDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGNGDWT
                varInfo.varTag = "GNGDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGNODHL
                varInfo.varTag = "GNODHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGNODWT
                varInfo.varTag = "GNODWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGNWDHL
                varInfo.varTag = "GNWDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGNWDWT
                varInfo.varTag = "GNWDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGOLKEX
                varInfo.varTag = "GOLKEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGOSVEX
                varInfo.varTag = "GOSVEX"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGREC
                varInfo.varTag = "GREC"
                varInfo.type = olgaTypeEnum.otCompressor
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGRINNER
                varInfo.varTag = "GRINNER"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovGROUTER
                varInfo.varTag = "GROUTER"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            ' Returns "kg/s" although the trailing comment on ovGT shows no unit.
            Case olgaVarEnum.ovGT
                varInfo.varTag = "GT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGTDGS
                varInfo.varTag = "GTDGS"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGTDHL
                varInfo.varTag = "GTDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGTDWT
                varInfo.varTag = "GTDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGTLEAK
                varInfo.varTag = "GTLEAK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGTSOUR
                varInfo.varTag = "GTSOUR"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGTWELL
                varInfo.varTag = "GTWELL"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGVALVE
                varInfo.varTag = "GVALVE"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGWLKEX
                varInfo.varTag = "GWLKEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGWSVEX
                varInfo.varTag = "GWSVEX"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGWTWST
                varInfo.varTag = "GWTWST"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGWXDIP
                varInfo.varTag = "GWXDIP"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovGWXDIS
                varInfo.varTag = "GWXDIS"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "kg/s"

            ' Returns "W" although the trailing comment on ovHCOMP shows no unit.
            Case olgaVarEnum.ovHCOMP
                varInfo.varTag = "HCOMP"
                varInfo.type = olgaTypeEnum.otCompressor
                varInfo.unit = "W"

            Case olgaVarEnum.ovHDIAM
                varInfo.varTag = "HDIAM"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "m"

            ' Lowercase "w", as returned, differs from the "W" used by other power entries.
            Case olgaVarEnum.ovHDRAIN
                varInfo.varTag = "HDRAIN"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "w"

            Case olgaVarEnum.ovHG
                varInfo.varTag = "HG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "J/kg"

            Case olgaVarEnum.ovHHIN
                varInfo.varTag = "HHIN"
                varInfo.type = olgaTypeEnum.otBundle
                varInfo.unit = "W/m2K"

            Case olgaVarEnum.ovHHOUT
                varInfo.varTag = "HHOUT"
                varInfo.type = olgaTypeEnum.otBundle
                varInfo.unit = "W/m2K"

            Case olgaVarEnum.ovHL
                varInfo.varTag = "HL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "J/kg"

            Case olgaVarEnum.ovHLEAK
                varInfo.varTag = "HLEAK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "W"

            Case olgaVarEnum.ovHOL
                varInfo.varTag = "HOL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLEXP
                varInfo.varTag = "HOLEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLHL
                varInfo.varTag = "HOLHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLHLEXP
                varInfo.varTag = "HOLHLEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLHLL
                varInfo.varTag = "HOLHLL"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLHLNS
                varInfo.varTag = "HOLHLNS"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLHLR
                varInfo.varTag = "HOLHLR"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLNS
                varInfo.varTag = "HOLNS"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLWT
                varInfo.varTag = "HOLWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLWTEXP
                varInfo.varTag = "HOLWTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLWTL
                varInfo.varTag = "HOLWTL"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLWTNS
                varInfo.varTag = "HOLWTNS"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovHOLWTR
                varInfo.varTag = "HOLWTR"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = ""

            Case olgaVarEnum.ovHORBOU
                varInfo.varTag = "HORBOU"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m"

            Case olgaVarEnum.ovHORVOL
                varInfo.varTag = "HORVOL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "m"

            Case olgaVarEnum.ovHREC
                varInfo.varTag = "HREC"
                varInfo.type = olgaTypeEnum.otCompressor
                varInfo.unit = "W"

            Case olgaVarEnum.ovHSOURC
                varInfo.varTag = "HSOURC"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "W"

            Case olgaVarEnum.ovHT
                varInfo.varTag = "HT"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "s"

            Case olgaVarEnum.ovHTK
                varInfo.varTag = "HTK"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/m2K"

            Case olgaVarEnum.ovHTKO
                varInfo.varTag = "HTKO"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/m2K"

            Case olgaVarEnum.ovHWELL
                varInfo.varTag = "HWELL"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "W"

            Case olgaVarEnum.ovID
                varInfo.varTag = "ID"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovIDIAM
                varInfo.varTag = "IDIAM"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "m"

            ' The unit text here is the letter "o".
            Case olgaVarEnum.ovINCL
                varInfo.varTag = "INCL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "o"

            Case olgaVarEnum.ovINHIB
                varInfo.varTag = "INHIB"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "%"

            Case olgaVarEnum.ovIONIC
                varInfo.varTag = "IONIC"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "Molar"

            Case olgaVarEnum.ovJSLF
                varInfo.varTag = "JSLF"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovJSLT
                varInfo.varTag = "JSLT"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovJUD
                varInfo.varTag = "JUD"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovJUG
                varInfo.varTag = "JUG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovJUL
                varInfo.varTag = "JUL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovLINEGT
                varInfo.varTag = "LINEGT"
                varInfo.type = olgaTypeEnum.otBundle
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovLIQBC
                varInfo.varTag = "LIQBC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovLIQC
                varInfo.varTag = "LIQC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovLIQCNS
                varInfo.varTag = "LIQCNS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovLIQDC
                varInfo.varTag = "LIQDC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovLIQIN
                varInfo.varTag = "LIQIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovLIQLV
                varInfo.varTag = "LIQLV"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m"

            Case olgaVarEnum.ovLIQOUT
                varInfo.varTag = "LIQOUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovLMLEAK
                varInfo.varTag = "LMLEAK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "kg"

            Case olgaVarEnum.ovLSB
                varInfo.varTag = "LSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovLSBEXP
                varInfo.varTag = "LSBEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovLSL
                varInfo.varTag = "LSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovLSLEXP
                varInfo.varTag = "LSLEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovMASOUT
                varInfo.varTag = "MASOUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovMASSIN
                varInfo.varTag = "MASSIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovMAXPTBR
                varInfo.varTag = "MAXPTBR"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovMAXPTPOS
                varInfo.varTag = "MAXPTPOS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m"

            Case olgaVarEnum.ovMAXTMBR
                varInfo.varTag = "MAXTMBR"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "oC"

            Case olgaVarEnum.ovMAXTMPOS
                varInfo.varTag = "MAXTMPOS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m"

            ' The Volume density entries ovMD, ovMDHL, ovMDWT, ovMG, ovML, ovMLHL and ovMLWT
            ' return "kg/m3", although their trailing comments show none.
            Case olgaVarEnum.ovMD
                varInfo.varTag = "MD"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMDHL
                varInfo.varTag = "MDHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMDPHYD
                varInfo.varTag = "MDPHYD"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovMDPPOS
                varInfo.varTag = "MDPPOS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m"

            Case olgaVarEnum.ovMDTHYD
                varInfo.varTag = "MDTHYD"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "oC"

            Case olgaVarEnum.ovMDTPOS
                varInfo.varTag = "MDTPOS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m"

            Case olgaVarEnum.ovMDWT
                varInfo.varTag = "MDWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMG
                varInfo.varTag = "MG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMINPTBR
                varInfo.varTag = "MINPTBR"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovMINPTPOS
                varInfo.varTag = "MINPTPOS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m"

            Case olgaVarEnum.ovMINTMBR
                varInfo.varTag = "MINTMBR"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "oC"

            Case olgaVarEnum.ovMINTMPOS
                varInfo.varTag = "MINTMPOS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m"

            Case olgaVarEnum.ovML
                varInfo.varTag = "ML"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMLHL
                varInfo.varTag = "MLHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMLWT
                varInfo.varTag = "MLWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMWGAS
                varInfo.varTag = "MWGAS"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/kmol"

            Case olgaVarEnum.ovMWOIL
                varInfo.varTag = "MWOIL"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/kmol"

            Case olgaVarEnum.ovMWWAT
                varInfo.varTag = "MWWAT"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "kg/kmol"

            Case olgaVarEnum.ovMWXDIP
                varInfo.varTag = "MWXDIP"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovMWXDIS
                varInfo.varTag = "MWXDIS"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovNINTGR
                varInfo.varTag = "NINTGR"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = ""

            Case olgaVarEnum.ovNSLUG
                varInfo.varTag = "NSLUG"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovOILBC
                varInfo.varTag = "OILBC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovOILBCNS
                varInfo.varTag = "OILBCNS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovOILC
                varInfo.varTag = "OILC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovOILCNS
                varInfo.varTag = "OILCNS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovOILDC
                varInfo.varTag = "OILDC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovOILDCNS
                varInfo.varTag = "OILDCNS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovOILFRT
                varInfo.varTag = "OILFRT"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "m"

            Case olgaVarEnum.ovOILIN
                varInfo.varTag = "OILIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovOILLV
                varInfo.varTag = "OILLV"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m"

            Case olgaVarEnum.ovOILOUT
                varInfo.varTag = "OILOUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovPCO2
                varInfo.varTag = "PCO2"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovPH1
                varInfo.varTag = "PH1"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = ""

            Case olgaVarEnum.ovPH2
                varInfo.varTag = "PH2"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = ""

            Case olgaVarEnum.ovPH3
                varInfo.varTag = "PH3"
                varInfo.type = olgaTypeEnum.otCorrosion
                varInfo.unit = ""

            Case olgaVarEnum.ovPMCAS
                varInfo.varTag = "PMCAS"
                varInfo.type = olgaTypeEnum.otController
                varInfo.unit = ""

            Case olgaVarEnum.ovPOWFRC
                varInfo.varTag = "POWFRC"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovPRAMBIENT
                varInfo.varTag = "PRAMBIENT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovPRINNER
                varInfo.varTag = "PRINNER"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            Case olgaVarEnum.ovPROUTER
                varInfo.varTag = "PROUTER"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = ""

            ' Returns "kg/m3s", although the comment on ovPSI shows no unit.
            Case olgaVarEnum.ovPSI
                varInfo.varTag = "PSI"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovPSID
                varInfo.varTag = "PSID"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovPSIE
                varInfo.varTag = "PSIE"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovPT
                varInfo.varTag = "PT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Pa"

            ' Returns "Pa", although the comment on ovPTBOU shows no unit.
            Case olgaVarEnum.ovPTBOU
                varInfo.varTag = "PTBOU"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "Pa"

            ' Value 8090, squeezed between ovPTBOU and ovPTJF. Its position here matches the
            ' numeric order, but the Select would work in any position.
            Case olgaVarEnum.ovPTG
                varInfo.varTag = "PTG"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovPTJF
                varInfo.varTag = "PTJF"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "N/m²"

            Case olgaVarEnum.ovPTJT
                varInfo.varTag = "PTJT"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "N/m²"

            Case olgaVarEnum.ovPTLEAK
                varInfo.varTag = "PTLEAK"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovPTMAX
                varInfo.varTag = "PTMAX"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovPTMIN
                varInfo.varTag = "PTMIN"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovPTSOUR
                varInfo.varTag = "PTSOUR"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovPUBYGG
                varInfo.varTag = "PUBYGG"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUBYGL
                varInfo.varTag = "PUBYGL"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUBYGT
                varInfo.varTag = "PUBYGT"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUMPDP
                varInfo.varTag = "PUMPDP"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovPUMPGG
                varInfo.varTag = "PUMPGG"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUMPGL
                varInfo.varTag = "PUMPGL"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUMPGT
                varInfo.varTag = "PUMPGT"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            ' Lowercase "w", as with ovHDRAIN and ovPUMPHP.
            Case olgaVarEnum.ovPUMPHEAT
                varInfo.varTag = "PUMPHEAT"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "w"

            Case olgaVarEnum.ovPUMPHP
                varInfo.varTag = "PUMPHP"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "w"

            Case olgaVarEnum.ovPUMPQB
                varInfo.varTag = "PUMPQB"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovPUMPQG
                varInfo.varTag = "PUMPQG"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovPUMPQL
                varInfo.varTag = "PUMPQL"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovPUMPQT
                varInfo.varTag = "PUMPQT"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovPUMPSPEED
                varInfo.varTag = "PUMPSPEED"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "l/min"

            Case olgaVarEnum.ovPUREGG
                varInfo.varTag = "PUREGG"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUREGL
                varInfo.varTag = "PUREGL"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUREGT
                varInfo.varTag = "PUREGT"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPUREGW
                varInfo.varTag = "PUREGW"
                varInfo.type = olgaTypeEnum.otPump
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovPVALVE
                varInfo.varTag = "PVALVE"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovQ2
                varInfo.varTag = "Q2"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/m2K"

            Case olgaVarEnum.ovQBUN
                varInfo.varTag = "QBUN"
                varInfo.type = olgaTypeEnum.otBundle
                varInfo.unit = "W/m"

            Case olgaVarEnum.ovQD
                varInfo.varTag = "QD"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQDHL
                varInfo.varTag = "QDHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQDWT
                varInfo.varTag = "QDWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQFEXP
                varInfo.varTag = "QFEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovQG
                varInfo.varTag = "QG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQIN
                varInfo.varTag = "QIN"
                varInfo.type = olgaTypeEnum.otSoil
                varInfo.unit = "W/m"

            Case olgaVarEnum.ovQL
                varInfo.varTag = "QL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQLHL
                varInfo.varTag = "QLHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQLT
                varInfo.varTag = "QLT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQLTHL
                varInfo.varTag = "QLTHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQLTWT
                varInfo.varTag = "QLTWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQLWT
                varInfo.varTag = "QLWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQM
                varInfo.varTag = "QM"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/m"

            Case olgaVarEnum.ovQSOIL
                varInfo.varTag = "QSOIL"
                varInfo.type = olgaTypeEnum.otSoil
                varInfo.unit = "W/m"

            Case olgaVarEnum.ovQT
                varInfo.varTag = "QT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQTDGS
                varInfo.varTag = "QTDGS"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQTDHL
                varInfo.varTag = "QTDHL"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQTDWT
                varInfo.varTag = "QTDWT"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m3/s"

            Case olgaVarEnum.ovQTEXP
                varInfo.varTag = "QTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovREDEL
                varInfo.varTag = "REDEL"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = ""

            Case olgaVarEnum.ovREERR
                varInfo.varTag = "REERR"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = ""

            Case olgaVarEnum.ovRELGT
                varInfo.varTag = "RELGT"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "J"

            Case olgaVarEnum.ovRETOT
                varInfo.varTag = "RETOT"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "J"

            Case olgaVarEnum.ovRETOT0
                varInfo.varTag = "RETOT0"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "J"

            Case olgaVarEnum.ovRGASIN
                varInfo.varTag = "RGASIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRGASUT
                varInfo.varTag = "RGASUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRLIQIN
                varInfo.varTag = "RLIQIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRLIQUT
                varInfo.varTag = "RLIQUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRMASIN
                varInfo.varTag = "RMASIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRMASUT
                varInfo.varTag = "RMASUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRMDEL
                varInfo.varTag = "RMDEL"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = ""

            Case olgaVarEnum.ovRMERR
                varInfo.varTag = "RMERR"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = ""

            Case olgaVarEnum.ovRMLGT
                varInfo.varTag = "RMLGT"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRMOUT
                varInfo.varTag = "RMOUT"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRMTOT
                varInfo.varTag = "RMTOT"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRMTOT0
                varInfo.varTag = "RMTOT0"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = "kg"

            ' Returns "kg/m3" for ovROG, ovROHL, ovROL and ovROWT, although their trailing
            ' comments show none.
            Case olgaVarEnum.ovROG
                varInfo.varTag = "ROG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovROHL
                varInfo.varTag = "ROHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovROILIN
                varInfo.varTag = "ROILIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovROILUT
                varInfo.varTag = "ROILUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovROL
                varInfo.varTag = "ROL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovROP
                varInfo.varTag = "ROP"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovROUGH
                varInfo.varTag = "ROUGH"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "m"

            Case olgaVarEnum.ovROWT
                varInfo.varTag = "ROWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "kg/m3"

            Case olgaVarEnum.ovRPM
                varInfo.varTag = "RPM"
                varInfo.type = olgaTypeEnum.otCompressor
                varInfo.unit = "r/min"

            Case olgaVarEnum.ovRS
                varInfo.varTag = "RS"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            ' Returns "" like ovRS above.
            Case olgaVarEnum.ovRSW
                varInfo.varTag = "RSW"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovRWATIN
                varInfo.varTag = "RWATIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovRWATUT
                varInfo.varTag = "RWATUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovSEG
                varInfo.varTag = "SEG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "J/kgK"

            Case olgaVarEnum.ovSEL
                varInfo.varTag = "SEL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "J/kgK"

            Case olgaVarEnum.ovSETPOINT
                varInfo.varTag = "SETPOINT"
                varInfo.type = olgaTypeEnum.otController
                varInfo.unit = ""

            Case olgaVarEnum.ovSIDEXP
                varInfo.varTag = "SIDEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            ' Returns "N/m", although the comment on ovSIG shows no unit.
            Case olgaVarEnum.ovSIG
                varInfo.varTag = "SIG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "N/m"

            Case olgaVarEnum.ovSLAG
                varInfo.varTag = "SLAG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovSLAI
                varInfo.varTag = "SLAI"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovSLAL
                varInfo.varTag = "SLAL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m3s"

            Case olgaVarEnum.ovSLTYPF
                varInfo.varTag = "SLTYPF"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovSLTYPT
                varInfo.varTag = "SLTYPT"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovSLUPRO
                varInfo.varTag = "SLUPRO"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = ""

            Case olgaVarEnum.ovSLUQF
                varInfo.varTag = "SLUQF"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovSLUQT
                varInfo.varTag = "SLUQT"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovTAUWG
                varInfo.varTag = "TAUWG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovTAUWHL
                varInfo.varTag = "TAUWHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovTAUWL
                varInfo.varTag = "TAUWL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovTAUWWT
                varInfo.varTag = "TAUWWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "Pa"

            Case olgaVarEnum.ovTBUN
                varInfo.varTag = "TBUN"
                varInfo.type = olgaTypeEnum.otBundle
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTCONG
                varInfo.varTag = "TCONG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/(mK)"

            Case olgaVarEnum.ovTCONHL
                varInfo.varTag = "TCONHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/(mK)"

            Case olgaVarEnum.ovTCONWT
                varInfo.varTag = "TCONWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/(mK)"

            Case olgaVarEnum.ovTLEAEX
                varInfo.varTag = "TLEAEX"
                varInfo.type = olgaTypeEnum.otLeak
                varInfo.unit = "°C"

            ' The temperature entries from ovTM to ovTTHRC, and ovTU, return "°C", although their
            ' trailing comments show no unit.
            Case olgaVarEnum.ovTM
                varInfo.varTag = "TM"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTMA
                varInfo.varTag = "TMA"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTMBOU
                varInfo.varTag = "TMBOU"
                varInfo.type = olgaTypeEnum.otNode
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTMMAX
                varInfo.varTag = "TMMAX"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTMMIN
                varInfo.varTag = "TMMIN"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTMSOUR
                varInfo.varTag = "TMSOUR"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTSOIL
                varInfo.varTag = "TSOIL"
                varInfo.type = olgaTypeEnum.otSoil
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTTHRC
                varInfo.varTag = "TTHRC"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTU
                varInfo.varTag = "TU"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTVALVE
                varInfo.varTag = "TVALVE"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTW
                varInfo.varTag = "TW"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTWS
                varInfo.varTag = "TWS"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovTWSO
                varInfo.varTag = "TWSO"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "°C"

            Case olgaVarEnum.ovUCRIT
                varInfo.varTag = "UCRIT"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUD
                varInfo.varTag = "UD"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            ' Returns "m/s", although the comment on ovUDEXP shows no unit. The same holds for
            ' ovUDHL, ovUGEXP and ovULEXP below.
            Case olgaVarEnum.ovUDEXP
                varInfo.varTag = "UDEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            ' Returns "m/s", although the trailing comment on ovUDHL leaves the unit column blank.
            Case olgaVarEnum.ovUDHL
                varInfo.varTag = "UDHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUDHLEXP
                varInfo.varTag = "UDHLEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUDO
                varInfo.varTag = "UDO"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUDWT
                varInfo.varTag = "UDWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUDWTEXP
                varInfo.varTag = "UDWTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUG
                varInfo.varTag = "UG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUGEXP
                varInfo.varTag = "UGEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUGFSB
                varInfo.varTag = "UGFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUGFSL
                varInfo.varTag = "UGFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUGTSB
                varInfo.varTag = "UGTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUGTSL
                varInfo.varTag = "UGTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUL
                varInfo.varTag = "UL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULEXP
                varInfo.varTag = "ULEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULFSB
                varInfo.varTag = "ULFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULFSL
                varInfo.varTag = "ULFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULHL
                varInfo.varTag = "ULHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULHLEXP
                varInfo.varTag = "ULHLEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULHLFSB
                varInfo.varTag = "ULHLFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULHLFSL
                varInfo.varTag = "ULHLFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULHLTSB
                varInfo.varTag = "ULHLTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULHLTSL
                varInfo.varTag = "ULHLTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULINE
                varInfo.varTag = "ULINE"
                varInfo.type = olgaTypeEnum.otBundle
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULTSB
                varInfo.varTag = "ULTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULTSL
                varInfo.varTag = "ULTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULWT
                varInfo.varTag = "ULWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULWTEXP
                varInfo.varTag = "ULWTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULWTFSB
                varInfo.varTag = "ULWTFSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULWTFSL
                varInfo.varTag = "ULWTFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULWTTSB
                varInfo.varTag = "ULWTTSB"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovULWTTSL
                varInfo.varTag = "ULWTTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUO
                varInfo.varTag = "UO"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUPIG
                varInfo.varTag = "UPIG"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSD
                varInfo.varTag = "USD"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSDHL
                varInfo.varTag = "USDHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSDWT
                varInfo.varTag = "USDWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSF
                varInfo.varTag = "USF"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSFEXP
                varInfo.varTag = "USFEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSG
                varInfo.varTag = "USG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSGSOU
                varInfo.varTag = "USGSOU"
                varInfo.type = olgaTypeEnum.otSource
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSL
                varInfo.varTag = "USL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSLHL
                varInfo.varTag = "USLHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSLWT
                varInfo.varTag = "USLWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUST
                varInfo.varTag = "UST"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUSTEXP
                varInfo.varTag = "USTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovUVALUE
                varInfo.varTag = "UVALUE"
                varInfo.type = olgaTypeEnum.otBundle
                varInfo.unit = "W/m2K"

            Case olgaVarEnum.ovUVALVE
                varInfo.varTag = "UVALVE"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "m/s"

            Case olgaVarEnum.ovVALVAR
                varInfo.varTag = "VALVAR"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "m2"

            Case olgaVarEnum.ovVALVOP
                varInfo.varTag = "VALVOP"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = ""

            Case olgaVarEnum.ovVISG
                varInfo.varTag = "VISG"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVISHL
                varInfo.varTag = "VISHL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVISHLEFF
                varInfo.varTag = "VISHLEFF"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVISHLTAB
                varInfo.varTag = "VISHLTAB"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVISL
                varInfo.varTag = "VISL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVISWT
                varInfo.varTag = "VISWT"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVISWTEFF
                varInfo.varTag = "VISWTEFF"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVISWTTAB
                varInfo.varTag = "VISWTTAB"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "Ns/m2"

            Case olgaVarEnum.ovVOL
                varInfo.varTag = "VOL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovVOLGBL
                varInfo.varTag = "VOLGBL"
                varInfo.type = olgaTypeEnum.otGlobalVariables
                varInfo.unit = ""

            Case olgaVarEnum.ovVOLMAX
                varInfo.varTag = "VOLMAX"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovWACBEWA
                varInfo.varTag = "WACBEWA"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovWACWA
                varInfo.varTag = "WACWA"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovWALPOW
                varInfo.varTag = "WALPOW"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "W/m"

            Case olgaVarEnum.ovWATBC
                varInfo.varTag = "WATBC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovWATBCNS
                varInfo.varTag = "WATBCNS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovWATC
                varInfo.varTag = "WATC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovWATCNS
                varInfo.varTag = "WATCNS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovWATDC
                varInfo.varTag = "WATDC"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovWATDCNS
                varInfo.varTag = "WATDCNS"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "m3"

            Case olgaVarEnum.ovWATFRT
                varInfo.varTag = "WATFRT"
                varInfo.type = olgaTypeEnum.otWell
                varInfo.unit = "m"

            Case olgaVarEnum.ovWATIN
                varInfo.varTag = "WATIN"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovWATLV
                varInfo.varTag = "WATLV"
                varInfo.type = olgaTypeEnum.otSeparator
                varInfo.unit = "m"

            Case olgaVarEnum.ovWATOUT
                varInfo.varTag = "WATOUT"
                varInfo.type = olgaTypeEnum.otBranch
                varInfo.unit = "kg"

            Case olgaVarEnum.ovWAX_TCOND
                varInfo.varTag = "WAX_TCOND"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "W/(mK)"

            Case olgaVarEnum.ovWAXAP
                varInfo.varTag = "WAXAP"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "°C"

            ' Returns "", like other entries without a unit.
            Case olgaVarEnum.ovWAXPOROSITY
                varInfo.varTag = "WAXPOROSITY"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = ""

            Case olgaVarEnum.ovWCRIT
                varInfo.varTag = "WCRIT"
                varInfo.type = olgaTypeEnum.otChokeAndValve
                varInfo.unit = "kg/sm2"

            Case olgaVarEnum.ovWCWALL
                varInfo.varTag = "WCWALL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovWD
                varInfo.varTag = "WD"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m2s"

            Case olgaVarEnum.ovWDHL
                varInfo.varTag = "WDHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m2s"

            Case olgaVarEnum.ovWDWT
                varInfo.varTag = "WDWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m2s"

            Case olgaVarEnum.ovWG
                varInfo.varTag = "WG"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m2s"

            Case olgaVarEnum.ovWL
                varInfo.varTag = "WL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m2s"

            Case olgaVarEnum.ovWLHL
                varInfo.varTag = "WLHL"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m2s"

            Case olgaVarEnum.ovWLWT
                varInfo.varTag = "WLWT"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "kg/m2s"

            Case olgaVarEnum.ovWXAVDC
                varInfo.varTag = "WXAVDC"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "cm2/s"

            Case olgaVarEnum.ovWXDIFFC
                varInfo.varTag = "WXDIFFC"
                varInfo.type = olgaTypeEnum.otWax
                varInfo.unit = "cm2/s"

            Case olgaVarEnum.ovXG
                varInfo.varTag = "XG"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXGE
                varInfo.varTag = "XGE"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXGM
                varInfo.varTag = "XGM"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXGME
                varInfo.varTag = "XGME"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXH
                varInfo.varTag = "XH"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXHE
                varInfo.varTag = "XHE"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXHM
                varInfo.varTag = "XHM"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXHME
                varInfo.varTag = "XHME"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXW
                varInfo.varTag = "XW"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXWE
                varInfo.varTag = "XWE"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXWM
                varInfo.varTag = "XWM"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovXWME
                varInfo.varTag = "XWME"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovYBOU
                varInfo.varTag = "YBOU"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m"

            Case olgaVarEnum.ovYVOL
                varInfo.varTag = "YVOL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "m"

            ' ovZ (13300) and ovZM (13360) are adjacent here but not in the enum, where ovZFSL and
            ' ovZHYDR lie between them. Case order has no effect on the result.
            Case olgaVarEnum.ovZ
                varInfo.varTag = "Z"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            ' ovZM sits before ovZFSL in the Select even though its value, 13360, is higher. Only
            ' the values must be unique; the order of Case blocks is free.
            Case olgaVarEnum.ovZM
                varInfo.varTag = "ZM"
                varInfo.type = olgaTypeEnum.otCompVolume
                varInfo.unit = ""

            Case olgaVarEnum.ovZFSL
                varInfo.varTag = "ZFSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovZHYDR
                varInfo.varTag = "ZHYDR"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = "m"

            Case olgaVarEnum.ovZSFEXP
                varInfo.varTag = "ZSFEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovZSTEXP
                varInfo.varTag = "ZSTEXP"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovZTSL
                varInfo.varTag = "ZTSL"
                varInfo.type = olgaTypeEnum.otSlugs
                varInfo.unit = "m"

            Case olgaVarEnum.ovZZBOU
                varInfo.varTag = "ZZBOU"
                varInfo.type = olgaTypeEnum.otBoundary
                varInfo.unit = "m"

            Case olgaVarEnum.ovZZPIG
                varInfo.varTag = "ZZPIG"
                varInfo.type = olgaTypeEnum.otPigPlug
                varInfo.unit = "m"

            Case olgaVarEnum.ovZZVOL
                varInfo.varTag = "ZZVOL"
                varInfo.type = olgaTypeEnum.otVolume
                varInfo.unit = "m"

            ' Drilling entries from the range that starts at 13525. These return "kg/s" for the
            ' GT*MUD tags and "" for the MF*MUD tags.
            Case olgaVarEnum.ovGTOMUD
                varInfo.varTag = "GTOMUD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovMFOMUD
                varInfo.varTag = "MFOMUD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = ""

            Case olgaVarEnum.ovMFAMUD
                varInfo.varTag = "MFAMUD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = ""

            Case olgaVarEnum.ovGTWMUD
                varInfo.varTag = "GTWMUD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = "kg/s"

            Case olgaVarEnum.ovMFWMUD
                varInfo.varTag = "MFWMUD"
                varInfo.type = olgaTypeEnum.otDrilling
                varInfo.unit = ""

            ' Reached by any Integer that is not a member value, such as a cast from
            ' OLDolgaVarEnum or a new member without its own Case. varInfo keeps whatever the
            ' caller passed in.
            Case Else
                ' vbObjectError is -2147221504, so the number raised is -2147220503 (hex
                ' 800403E9). Because On Error GoTo L_ERROR is active, this raise goes to the
                ' handler below instead of straight to the caller.
                Err.Raise(vbObjectError + 1001, "HYSYS.OLGA", "GetOLGAVariableInfo: Unknown OLGA Variable")

        End Select

        ' Without this exit, every successful lookup would run on into L_ERROR and raise.
        Exit Sub

' Only entered through On Error GoTo. An error raised inside this handler leaves the procedure and
' goes to the caller, so no Resume is needed.
L_ERROR:
        ' Keeps the number vbObjectError + 1001 for every failure. For an unknown code,
        ' Err.Description here is the Case Else text, so the combined text is "GetOLGAVarInfo:
        ' GetOLGAVariableInfo: Unknown OLGA Variable".
        Err.Raise(vbObjectError + 1001, "HYSYS.OLGA", "GetOLGAVarInfo: " + Err.Description)

    End Sub

End Module
End Namespace
