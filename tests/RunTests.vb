Imports System.IO
Imports Xunit

'Dynamics, the client's events, the model run alone, trends, profiles and snapshots
Public Class RunTests
    <Fact>
    Public Sub EachStepSendsTheStreamsAndBringsTheServersValuesBack()
        Dim objRun As New Script(Script.Mapped & "run 1
serverset $SERVER Sim.Model.OUTLET.TMBOU 35
serverset $SERVER Sim.Model.OUTLET.GGBOU 3
run 1")
        Assert.Equal(2.0, CDbl(objRun.Tag("Sim.Model.GLOBAL.TIME")))
        ' SRC-1's temperature 40 and mass flow 5 match Feed-1 in Script.Connected; its pressure
        ' tag reads 61.2, while Feed-1 ends the steps at 100 times that figure.
        Assert.Equal(61.2, CDbl(objRun.Tag("Sim.Model.SRC-1.PRESSURE")), 6)
        Assert.Equal(40.0, CDbl(objRun.Tag("Sim.Model.SRC-1.TEMPERATURE")), 6)
        Assert.Equal(5.0, CDbl(objRun.Tag("Sim.Model.SRC-1.MASSFLOW")), 6)
        Dim objProduct = objRun.Session.Streams("Product")
        Assert.Equal(35.0, objProduct.TemperatureValue, 6)
        Assert.InRange(objProduct.MassFlowValue, 7.501, 8.0)
        Assert.Equal(61.2 * 100, objRun.Session.Streams("Feed-1").PressureValue, 6)
        ' 20_OUTLET_GGBOU is the data-table row, keyed by column 2 as Script.Table reads it, that
        ' carries the GGBOU set on the server.
        Assert.Equal(3.0, objRun.Table("PIPE-100 OLGA Output")("20_OUTLET_GGBOU"), 6)
    End Sub

    <Fact>
    Public Sub StreamsOfOneKindAndPhasesTheFlashLacksAreUpdated()
        ' The replacements leave Feed-1 as the only inlet, tick the outlet-as-source box in place
        ' of SRC-2 and point the boundary at SRC-2; the gas mass flow list then holds one entry.
        Dim objRun As New Script(Script.Mapped.Replace("attach Inlets Feed-2", "").Replace("set SourceTags[1] SRC-2", "set OutletSourceCB[0] 1").Replace("set BoundaryTags[0] OUTLET", "set BoundaryTags[0] SRC-2") & "run 1")
        Assert.Equal("[-2.16]", objRun.Show("OutletGasMassFlows"))
        ' Replace changes every match, so Feed-1 and Product (both 0.5 0.3 0.2) and Feed-2 all
        ' lose Methane, the gas component; with the two outlet tags zeroed too, the flash is
        ' expected to report a gas phase with no flow and Product to keep the given fractions.
        objRun = New Script(Script.Mapped.Replace(" 0.5 0.3 0.2", " 0 0.6 0.4").Replace(" 0.6 0.3 0.1", " 0 0.6 0.4") & "serverset $SERVER Sim.Model.OUTLET.GLTHLBOU 0
serverset $SERVER Sim.Model.OUTLET.GLTWTBOU 0
run 1")
        Assert.Contains("flash yields 0 flow for a GAS Phase", objRun.Output)
        Assert.Equal({0, 0.6, 0.4}, objRun.Session.Streams("Product").Fluid.X())
    End Sub

    <Fact>
    Public Sub BalanceEquationsCarryTheCoefficientsInstead()
        ' With the balance equations on, the step fills both coefficient lists, and Product's mass
        ' flow is expected to differ from the 8 that TheModelRunsAloneToAnEndTime gets with them
        ' off.
        Dim objRun As New Script(Script.Mapped & "set boolWritePFEquations 1
run 1")
        Assert.NotEmpty(objRun.Session.Container.PressureCoefficients)
        Assert.NotEmpty(objRun.Session.Container.FlowCoefficients)
        Assert.NotEqual(8.0, objRun.Session.Streams("Product").MassFlowValue, 3)
    End Sub

    <Fact>
    Public Sub ARunIntervalThatIsNoMultipleOfTheStepIsRefused()
        ' Script.Mapped sets a 1 s step and an interval of 1; 1.5 is refused against that step,
        ' and after dynamics 0.4 the kept interval of 1 is 2.5 steps, so the message and the
        ' refused initialization follow.
        Dim objRun As New Script(Script.Mapped & "set OLGARunInterval 1.5
dynamics 0.4
run 1")
        Assert.Contains("refused: OLGARunInterval = 1.5", objRun.Output)
        Assert.Contains("OLGA Time step must be a multiple of the HYSYS time step", objRun.Output)
        Assert.Contains("InitializeSystem refused", objRun.Output)
    End Sub

    <Fact>
    Public Sub TheModelRunsAloneToAnEndTime()
        ' After run 1 the model time is 1, so an end time of 1 is expected to be refused; the run
        ' to 30 must also pick up the GGBOU set in between.
        Dim objRun As New Script(Script.Mapped & "run 1
set olgaEndTime 1
serverset $SERVER Sim.Model.OUTLET.GGBOU 3
set olgaEndTime 30
press msgRunOLGA")
        Assert.Contains("refused: olgaEndTime = 1", objRun.Output)
        Assert.Equal("30", objRun.Show("OLGAsimTime"))
        Assert.Equal(30.0, CDbl(objRun.Tag("Sim.Model.GLOBAL.TIME")))
        Assert.Equal(3.0, objRun.Table("PIPE-100 OLGA Output")("20_OUTLET_GGBOU"), 6)
        Assert.Equal(8.0, objRun.Session.Streams("Product").MassFlowValue, 6)
        objRun.Run("set OLGAsimTime 20")
        Assert.Equal(30.0, CDbl(objRun.Tag("Sim.Model.GLOBAL.TIME")))
        objRun.Run("set OLGAsimTime 45")
        Assert.Equal(45.0, CDbl(objRun.Tag("Sim.Model.GLOBAL.TIME")))
    End Sub

    <Fact>
    Public Sub ALostServerResetsTheStatus()
        Dim objRun As New Script(Script.Mapped & "set olgaExe C:\x.exe
run 1")
        Assert.Equal("OK", objRun.Show("StatusBarMessage"))
        objRun.Run("stopserver $SERVER
run 1")
        Assert.Equal("OLGA Server is Not Connected 42 0", objRun.Show("StatusBarMessage") & " " & objRun.Show("StatusColor") & " " & objRun.Show("isConnected"))
    End Sub

    <Fact>
    Public Sub ClosingAsksAboutTheSnapshotFirst()
        ' answer queues the reply to the snapshot question that the close asks; with no, no .snp
        ' file appears in Folder.
        Dim objRun As New Script(Script.Connected & "answer no
press CloseConnectionMessage")
        Assert.Contains("Would you like to save an OLGA snapshot file?", objRun.Output)
        Assert.Equal("0", objRun.Show("isConnected"))
        Assert.Empty(Directory.GetFiles(objRun.Folder, "*.snp"))
        objRun.Run("server $SERVER model.tags
press OpenConnectionMessage
answer yes
press CloseConnectionMessage")
        Assert.Equal("0", objRun.Show("isConnected"))
        Assert.True(File.Exists(Path.Combine(objRun.Folder, objRun.Show("SnapshotFile"))))
    End Sub

    <Fact>
    Public Sub CheckedTrendVariablesTakeTheServersValues()
        Dim objRun As New Script(Script.Mapped)
        ' TrendVariables shows as a bracketed, comma-separated list, so the position of
        ' OUTLET.PTBOU in it indexes the parallel ActiveTrendVariables and TrendValues lists.
        Dim intAt As Integer = objRun.Show("TrendVariables").Trim("["c, "]"c).Split({", "}, StringSplitOptions.None).ToList().IndexOf("OUTLET.PTBOU")
        objRun.Run("set ActiveTrendVariables[" & intAt & "] 1")
        ' 50.5 is the PTBOU value the server holds right after connecting, the same value the
        ' snapshot test finds saved.
        Assert.Equal(50.5, CDbl(objRun.Show("TrendValues").Trim("["c, "]"c).Split({", "}, StringSplitOptions.None)(intAt)))
        ' With TrendFrequency 1, the three steps are expected to read the 52.5 written to the
        ' server.
        objRun.Run("set TrendFrequency 1
serverset $SERVER Sim.Model.OUTLET.PTBOU 52.5
run 3")
        Assert.Equal(52.5, CDbl(objRun.Show("TrendValues").Trim("["c, "]"c).Split({", "}, StringSplitOptions.None)(intAt)))
        objRun.Run("press AddTrend
set SelectedPosition 0
press msgPositionsViewClose")
        Assert.Contains("view opened: PositionsView", objRun.Output)
        Assert.Equal("[POS-1]", objRun.Show("TrendPositions"))
        'a server that lists the checked variable last keeps its value
        Dim strTags As List(Of String) = File.ReadAllLines(Path.Combine(objRun.Folder, "model.tags")).ToList()
        Dim strLine As String = strTags.Find(Function(l) l.StartsWith("Sim.Model.OUTLET.PTBOU;"))
        strTags.Remove(strLine)
        File.WriteAllLines(Path.Combine(objRun.Folder, "model2.tags"), strTags.Concat({"Sim.Model.OUTLET.EXTRA;TrendType;-;Extra;1", strLine}))
        ' answer no meets the snapshot question of the close before the server is started again
        ' from model2.tags.
        objRun.Run("answer no
press CloseConnectionMessage
server $SERVER model2.tags
press OpenConnectionMessage
press LoadInputMsg")
        Assert.Equal(52.5, CDbl(objRun.Show("TrendValues").Trim("["c, "]"c).Split({", "}, StringSplitOptions.None)(29)))
    End Sub

    <Fact>
    Public Sub AnEnabledProfilePlotsTheServersProfile()
        ' Profile values come from ProfileType tags, whose tag-file values are lists of numbers;
        ' plotting prints the x and y lists of the enabled profile on PIPE-A.
        Dim objRun As New Script(Script.Connected & "press msgAddProfile
set ProfileBranches[0] PIPE-A
set enumProfileVars[0] 10550
set ProfileEnable[0] 1
plot ProfilePlot")
        Assert.Contains("ProfileData x = [500, 1500, 2500, 3500, 4500] y = [40, 37, 35, 33, 31.5]", objRun.Output)
        objRun.Run("press msgAddProfile
set ProfileIndex 1
set ProfileBranches[1] PIPE-A
set enumProfileVars[1] 8050
set ProfileEnable[1] 1
plot ProfilePlot")
        ' Once the second profile is enabled at index 1, the first shows 0, so only one profile
        ' stays enabled.
        Assert.Equal("[0, 1]", objRun.Show("ProfileEnable"))
        Assert.Contains("y = [61, 58, 55, 52.5, 50.5]", objRun.Output)
        ' A variable whose profile the server does not expose gives a message that names the tag
        ' to expose.
        objRun.Run("set enumProfileVars[1] 12350")
        Assert.Contains("Please Expose the Profile: PIPE-A.VOL", objRun.Output)
    End Sub

    <Fact>
    Public Sub ASnapshotIsSavedWithTheCaseAndLoadedBack()
        Dim objRun As New Script(Script.Connected & "save case.txt")
        Dim strSnap As String = objRun.Show("SnapshotFile")
        Assert.Matches("^model\d{12}\.snp$", strSnap)
        Assert.Contains("Sim.Model.OUTLET.PTBOU;50.5", File.ReadAllLines(Path.Combine(objRun.Folder, strSnap)))
        objRun.Run("serverset $SERVER Sim.Model.OUTLET.PTBOU 52
press LoadSnapMsg")
        Assert.Equal(50.5, CDbl(objRun.Tag("Sim.Model.OUTLET.PTBOU")))
        ' A snapshot name with no file behind it gives a message instead of a load.
        objRun.Run("set SnapshotFile missing.snp
press LoadSnapMsg")
        Assert.Contains("missing.snp) does not exist", objRun.Output)
    End Sub
End Class
