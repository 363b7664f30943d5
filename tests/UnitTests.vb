Imports System.IO
Imports Xunit

'The unit, its case, its streams, files, server, connection, model and controllers
Public Class UnitTests
    ''' <summary>
    ''' Adding a unit with no other commands shows the defaults it starts from, so a change to any
    ''' default value shows up here first.
    ''' </summary>
    <Fact>
    Public Sub AddingTheUnitSetsItsDefaults()
        Dim objRun As New Script("add PIPE-100")
        Assert.Contains("Initialize: 8433", objRun.Output)
        Assert.Contains("trace: It is recommended to always use UPPER case", objRun.Output)
        Assert.Equal("localhost", objRun.Show("olgaHost"))
        Assert.Equal("[Gas, Oil, Water]", objRun.Show("phaseLabels"))
        ' The six settings are read in this order and joined with spaces, so each number in the
        ' expected string lines up with one name in the array.
        Assert.Equal("10 10 5 300 10 10", String.Join(" ", {"TrendFrequency", "ProfileFrequency", "TCPTimeOut", "InitTimeOut", "TimeStepTimeOut", "NumConnectionAttempts"}.Select(Function(s) objRun.Show(s))))
        Assert.Equal("7.3", objRun.Show("VersionNumber"))
        Assert.True(objRun.Session.Container.Plots.ContainsKey("ProfilePlot"))
    End Sub

    <Fact>
    Public Sub ACaseComesBackAsSavedAndConnectsAgain()
        ' Script.Connected sets the unit up with a connected server, and these commands then
        ' change three settings, save the case and recall it onto PIPE-100.
        Dim objRun As New Script(Script.Connected & "
attach Inlets Feed-1
set SourceTags[0] SRC-1
set TrendFrequency 20
save case.txt
recall case.txt PIPE-100")
        Assert.Contains("box: : Please select all necessary input required to start the Server!!! -> OK", objRun.Output)
        ' Carriage returns are stripped first, so the check that recall ends by initialising again
        ' works whether lines end in CrLf or Lf.
        Assert.EndsWith("Initialize: 8433" & vbLf, objRun.Output.Replace(vbCr, ""))
        ' Feed-1, SRC-1 and a trend frequency of 20 come back from the saved case, and isConnected
        ' shows 1 after the recall.
        Assert.Equal("20 [Feed-1, (none)] [SRC-1] model.genkey 1", String.Join(" ", {"TrendFrequency", "Inlets", "SourceTags", "InputFile", "isConnected"}.Select(Function(s) objRun.Show(s))))
        Assert.True(File.Exists(Path.Combine(objRun.Folder, objRun.Show("SnapshotFile"))))
    End Sub

    <Fact>
    Public Sub ACaseBeforeVersionOneHasItsTrendCodesConverted()
        Dim objRun As New Script("add PIPE-100
set useAutoConnect 0
save case.txt")
        Dim strCase As String = Path.Combine(objRun.Folder, "case.txt")
        ' Each saved line is a tab-separated key and values, so only the VersionNumber line and
        ' the enumTrendVars line are rewritten, to mimic a version 0.5 case with old trend codes.
        File.WriteAllLines(strCase, File.ReadAllLines(strCase).Select(Function(l) If(l.StartsWith("VersionNumber" & vbTab), "VersionNumber" & vbTab & "-" & vbTab & "0.5", If(l.StartsWith("enumTrendVars" & vbTab), "enumTrendVars" & vbTab & "3" & vbTab & "1" & vbTab & "100" & vbTab & "5", l))))
        objRun.Run("recall case.txt PIPE-100")
        ' On recall, the old codes are replaced by the list shown, and a notice about the old
        ' codes is written to the output.
        Assert.Equal("[8225, 9125, 0]", objRun.Show("enumTrendVars"))
        Assert.Contains("no longer relavent", objRun.Output)
    End Sub

    <Fact>
    Public Sub StreamsAttachAsRowsOnlyOnceAModelIsLoaded()
        Dim objRun As New Script("component Methane 16.04 gas
stream Feed-1 40 6000 5 1
stream Feed-2 40 6000 5 1
stream Product 30 5000 8 1
stream Product-2 30 5000 8 1
add PIPE-100
attach Inlets Feed-1")
        ' Before a model is loaded, attaching an inlet is refused and nothing is added.
        Assert.Contains("refused: Inlets = Feed-1", objRun.Output)
        objRun.Run("server $SERVER model.tags
set olgaModelPath $DIR
set InputFile model.genkey
set ServerName $SERVER
press OpenConnectionMessage
press LoadInputMsg
attach Inlets Feed-1
attach Inlets Feed-2
attach Outlets Product
attach ReferenceStream Product")
        ' Once the model is loaded, each attached inlet adds a row with "New Inlet" and 0. Inlets
        ' keeps a trailing "(none)" entry, which is not counted in the other lists.
        Assert.Equal("[Feed-1, Feed-2, (none)] [New Inlet, New Inlet] [0, 0] [New Outlet] Product", String.Join(" ", {"Inlets", "SourceTags", "InletBoundaryCB", "BoundaryTags", "ReferenceStream"}.Select(Function(s) objRun.Show(s))))
        objRun.Run("attach Outlets Product-2
set bFlowSwitch[1] 1
set OutletSourceCB[1] 1")
        ' The expected value is [0, 0] even after bFlowSwitch[1] was set to 1.
        Assert.Equal("[0, 0]", objRun.Show("bFlowSwitch"))
        objRun.Run("detach Inlets 0
set BoundaryTags[0] OUTLET
detach Outlets 1")
        ' Detaching by index removes the matching row from every parallel list, so Feed-2 and
        ' Product are left with the tags that belong to them.
        Assert.Equal("[Feed-2] [New Inlet] [Product] [OUTLET]", String.Join(" ", {"Inlets", "SourceTags", "Outlets", "BoundaryTags"}.Select(Function(s) objRun.Show(s))))
    End Sub

    <Fact>
    Public Sub FilesAreChosenByNameAndFolder()
        ' The variable is set before the Script runs, so pressing msgSelectOlgaExe can take the
        ' server path from it. It is cleared again before the asserts.
        Environment.SetEnvironmentVariable("OLGA_SERVERPATH", "C:\Pipe\Bin\Server.exe")
        Dim objRun As New Script("add PIPE-100
set olgaModelPath $DIR
set InputFile other/model2.genkey
set SnapshotFile snap1.snp
set olgaHost otherhost
press msgSelectOlgaExe")
        Environment.SetEnvironmentVariable("OLGA_SERVERPATH", Nothing)
        ' A path in InputFile is split so that only the file name stays and "other" goes into
        ' olgaModelPath. olgaExe comes back in lower case.
        Assert.Equal("model2.genkey other snap1.snp c:\pipe\bin\server.exe", String.Join(" ", {"InputFile", "olgaModelPath", "SnapshotFile", "olgaExe"}.Select(Function(s) objRun.Show(s))))
        Assert.Contains("box: Open -> Cancel", objRun.Output)
    End Sub

    <Fact>
    Public Sub StartingTheServerWritesItsBatchFile()
        Dim strBatch As String = Path.Combine(Path.GetTempPath(), "OlgaBatch.bat")
        File.Delete(strBatch)
        Dim objRun As New Script("add PIPE-100
press StartServer")
        ' If any input is missing, the batch file is never written and a message box asks for the
        ' input instead.
        Assert.False(File.Exists(strBatch))
        Assert.Contains("box: : Please select all necessary input required to start the Server!!! -> OK", objRun.Output)
        objRun.Run("set olgaExe D:\Pipe\bin\server.exe
set olgaModelPath E:\models
set InputFile well.genkey
press StartServer")
        ' The batch file switches to the drive, changes to the exe's folder, and runs the exe with
        ' the full model path in quotes: D:\Pipe\bin plus E:\models\well.genkey.
        Assert.Equal({"D:", "cd D:\Pipe\bin", "server.exe ""E:\models\well.genkey"""}, File.ReadAllLines(strBatch))
    End Sub

    <Fact>
    Public Sub TheServerIsFoundAndConnected()
        ' With one connection attempt, an empty ServerName gives a prompt, and a server that isn't
        ' there gives a count of 1 attempt.
        Dim objRun As New Script("add PIPE-100
set NumConnectionAttempts 1
press OpenConnectionMessage
set ServerName Not.Running
press OpenConnectionMessage")
        Assert.Contains("Please Select a Server First", objRun.Output)
        Assert.Contains("Attempted connecting to the server : 1 times", objRun.Output)
        objRun.Run("server $SERVER model.tags
press msgBrowseOpcServer
press OpenConnectionMessage")
        ' After the server is registered, browsing picks it up, and connecting sets isConnected to
        ' 1.
        Assert.Equal(objRun.ServerName & " 1", objRun.Show("ServerName") & " " & objRun.Show("isConnected"))
    End Sub

    <Fact>
    Public Sub LoadingTheInputFileFillsTheModelLists()
        Dim objRun As New Script(Script.Connected & "
attach Inlets Feed-1
set SourceTags[0] SRC-1
set SourceTags[0] SRC-MUD
set SourceTags[0] NOPE")
        ' SRC-MUD is listed as an available source but is refused as a source tag, while it does
        ' appear in the drilling-fluid lists. A name that is not in the file is also refused, so
        ' SRC-1 remains.
        Assert.Contains("refused: SourceTags[0] = SRC-MUD", objRun.Output)
        Assert.Contains("refused: SourceTags[0] = NOPE", objRun.Output)
        Assert.Equal("[SRC-1]", objRun.Show("SourceTags"))
        Assert.Equal("[""SRC-MUD""] [MUD-1] [30] [1200] [""WELL-1""] [200] [PIPE-A] [4] [PIPE-A]", String.Join(" ", {"SourceLABELs", "SourceDRILLINGFLUIDLABELs", "SourceDrillingFluidTEMPERATUREs", "SourceDrillingFluidDENSITYs", "WellResevoirLABELs", "WellResevoirPRESSUREs", "HeatTransferBRANCHLABELs", "HeatTransferTAMBIENTs", "BranchNames"}.Select(Function(s) objRun.Show(s))))
        Assert.Contains("OUTLET.PTBOU", objRun.Show("TrendVariables"))
        Assert.Contains("trace: Available sources:" & vbLf & vbTab & "SRC-1" & vbLf & vbTab & "SRC-MUD" & vbLf & vbTab & "SRC-2", objRun.Output.Replace(vbCr, ""))
        Assert.Equal("OFF", objRun.Show("CompTrackTxt"))
    End Sub

    <Fact>
    Public Sub KeysAreReadInAnyOrderUnitAndEnd()
        Dim objRun As New Script("")
        Dim strFile As String = Path.Combine(objRun.Folder, "model.genkey")
        ' The edits reorder keys, change units, split one source line into two and repeat a
        ' HEATTRANSFER branch. This checks that parsing does not depend on key order or line
        ' layout.
        File.WriteAllText(strFile, File.ReadAllText(strFile).Replace("TEMPERATURE=WALL", "TEMPERATURE=WALL, DEBUG=(ON").Replace("LABEL=""SRC-MUD"", PIPE=PIPE-1, SECTION=2, DRILLINGFLUID=MUD-1, DENSITY=1200 kg/m3", "DRILLINGFLUID=MUD-1, LABEL=""SRC-MUD"", PIPE=PIPE-1, SECTION=2, DENSITY=10 lb/gal").Replace(", MASSFLOW=1 kg/s", vbLf & " SOURCE LABEL=""SRC-MUD2"", DRILLINGFLUID=MUD-1, DENSITY=0.05 lb/in3, MASSFLOW=1 kg/s").Replace("BRANCH=PIPE-A, TAMBIENT=4 C", "BRANCH=PIPE-A, PIPE=PIPE-1, TAMBIENT=4 C" & vbLf & " HEATTRANSFER BRANCH=PIPE-A, PIPE=PIPE-2, TAMBIENT=5 C"))
        objRun.Run(Script.Mapped & "set SourceDrillingFluidTEMPERATUREs[0] 35
set HeatTransferTAMBIENTs[1] 7
run 1")
        ' 86.4 equals 0.05 × 1728, so densities are compared per cubic foot. The first source has
        ' no MASSFLOW and shows -32767. The repeated PIPE-A branch is listed once.
        Assert.Equal("[""SRC-MUD"", ""SRC-MUD2""] [62.28833, 86.4] [-32767, 1] [PIPE-A]", String.Join(" ", {"SourceLABELs", "SourceDrillingFluidDENSITYs", "SourceDrillingFluidMASSFLOWs", "BranchNames"}.Select(Function(s) objRun.Show(s))))
        ' After one run step, the values set on the unit are found on the server tags for the
        ' matching label and branch.
        Assert.Equal(35.0, CDbl(objRun.Tag("Sim.Model.SRC-MUD.TEMPERATURE")))
        Assert.Equal(7.0, CDbl(objRun.Tag("Sim.Model.PIPE-A.TAMBIENT")))
    End Sub

    <Fact>
    Public Sub AMissingInputFileIsReported()
        Dim objRun As New Script(Script.Connected.Replace("set InputFile model.genkey", "set InputFile none.genkey"))
        Assert.Contains("none.genkey) does not exist.", objRun.Output)
        ' When the input file is missing, the model lists stay empty and a message names the
        ' missing file.
        Assert.Equal("[]", objRun.Show("BranchNames"))
    End Sub

    <Fact>
    Public Sub MappedStreamsBuildTheTransferTables()
        Dim objRun As New Script(Script.Mapped & "run 1")
        ' Each mapped source and the outlet node add one input name with its size. That gives four
        ' entries whose sizes add up to 19.
        Assert.Equal("[$SRC-1 SOURCE, $SRC-2 SOURCE, $OUTLET NODE, $OUTLET NODE_DERIVATIVES] [5, 5, 5, 4]", objRun.Show("inputNames") & " " & objRun.Show("inputSizes"))
        Assert.Equal(17, objRun.Table("PIPE-100 OLGA Input").Count)
        Assert.Equal(24, objRun.Table("PIPE-100 OLGA Output").Count)
    End Sub

    <Fact>
    Public Sub AControllerOutputReachesTheServerAsAFraction()
        ' NOPE is refused on both sides. For the unit's controller the output says it does not
        ' exist, and for the server side the set is refused, so the later valid names take effect.
        Dim objRun As New Script(Script.Mapped & "controller FIC-100 40
press msgAddController
set HYSYSControllers[0] NOPE
set HYSYSControllers[0] FIC-100
set OLGAControllers[0] NOPE
set OLGAControllers[0] CHOKE-CTRL
set ControllersOn 1
run 1")
        Assert.Contains("NOPE doesn't currently exist in this simulation.", objRun.Output)
        Assert.Contains("refused: OLGAControllers[0] = NOPE", objRun.Output)
        Assert.Equal("[FIC-100] [CHOKE-CTRL]", objRun.Show("HYSYSControllers") & " " & objRun.Show("OLGAControllers"))
        ' The controller value of 40 reaches the server as 40 / 100 = 0.4, compared to six decimal
        ' places.
        Assert.Equal(0.4, CDbl(objRun.Tag("Sim.Model.CHOKE-CTRL.SETPOINT")), 6)
    End Sub
End Class
