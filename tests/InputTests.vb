Imports System.IO
Imports Xunit

'The model's inputs edited in the unit, messages and status, and the unit's end
Public Class InputTests
    <Fact>
    Public Sub EditedModelInputsReachTheServerAtTheNextStep()
        ' Script.Mapped connects the unit, maps the streams and sets a one-second step; the test
        ' reads the server's tags only after the step that follows the three edits.
        Dim objRun As New Script(Script.Mapped & "set SourceDrillingFluidTEMPERATUREs[0] 35
set WellResevoirPRESSUREs[0] 210
set HeatTransferTAMBIENTs[0] 6
run 1")
        Assert.Equal(35.0, CDbl(objRun.Tag("Sim.Model.SRC-MUD.TEMPERATURE")))
        Assert.Equal(210.0, CDbl(objRun.Tag("Sim.Model.WELL-1.RESPRESSURE")))
        Assert.Equal(6.0, CDbl(objRun.Tag("Sim.Model.PIPE-A.TAMBIENT")))
    End Sub

    <Fact>
    Public Sub ModelInputsAreRefusedBeforeAModelIsLoaded()
        ' Without Script.Connected no server is opened and no input file is loaded, so the unit
        ' has no model and each set is expected to print a refused line.
        Dim objRun As New Script("add PIPE-100
set SourceDrillingFluidTEMPERATUREs[0] 35
set WellResevoirPRESSUREs[0] 210")
        Assert.Contains("refused: SourceDrillingFluidTEMPERATUREs[0] = 35", objRun.Output)
        Assert.Contains("refused: WellResevoirPRESSUREs[0] = 210", objRun.Output)
    End Sub

    <Fact>
    Public Sub ATickedPigIsLaunchedAtTheNextStep()
        Dim objRun As New Script(Script.Mapped & "set PlugLABELs[0] PIG-9
set PlugLABELs[0] PIG-1
set PlugCheckBoxes[0] 1
run 1")
        ' The output records the rejection of PIG-9 as a box message answered OK; only PIG-1
        ' stays, in the first of two label slots, and ticking its box sets the pig's LAUNCH tag on
        ' the server at the step.
        Assert.Contains("box: : PIG-9 Does not Exists -> OK", objRun.Output)
        Assert.Equal("[PIG-1, ]", objRun.Show("PlugLABELs"))
        Assert.Equal(True, objRun.Tag("Sim.Model.PIG-1.LAUNCH"))
    End Sub

    <Fact>
    Public Sub ANewPositionIsReadyOnlyWhenComplete()
        Dim objRun As New Script(Script.Connected & "set PosLabel POS-2
set PosBranch PIPE-A
set PosPipe PIPE-1")
        ' With the label, branch and pipe given but no section, the flag is still 0; setting
        ' PosSection completes the position.
        Assert.Equal("0", objRun.Show("IsNewPositionReady"))
        objRun.Run("set PosSection 2")
        Assert.Equal("1", objRun.Show("IsNewPositionReady"))
    End Sub

    <Fact>
    Public Sub IgnoringTheModelMixesTheInletsIntoTheOutlet()
        Dim objRun As New Script(Script.Mapped & "set ignoreOLGA 1
run 1")
        ' ignoreOLGA leaves the server's clock untouched, so GLOBAL.TIME stays 0, and Product is
        ' mixed from the inlets: Feed-1 at 40 and Feed-2 at 45 in Script.Connected bound its
        ' temperature, their first fractions 0.5 and 0.6 bound X(0), and the fractions must still
        ' sum to 1 to six places.
        Dim objProduct = objRun.Session.Streams("Product")
        Assert.Equal(0, CDbl(objRun.Tag("Sim.Model.GLOBAL.TIME")))
        Assert.InRange(objProduct.TemperatureValue, 40.0, 45.0)
        Dim dblX() As Double = objProduct.Fluid.X()
        Assert.InRange(dblX(0), 0.5, 0.6)
        Assert.Equal(1.0, dblX.Sum(), 6)
    End Sub

    <Fact>
    Public Sub SettingsAndStatusAreChecked()
        ' Connected attaches no streams, so after the checks the status bar asks for an outlet;
        ' TCPTimeOut 0 gives the one-second message while TimeStepTimeOut 0 is only refused, and
        ' boolLogClient reaches the server's INPUTLOG tag.
        Dim objRun As New Script(Script.Connected & "set TCPTimeOut 0
set TimeStepTimeOut 0
set boolLogClient 1
set olgaExe C:\x.exe
dynamics
status
help
set MaxMsgHistLength 2
press ClearMessageHistory")
        Assert.Contains("Communication Time Out value must be greater than or equal to 1 second.", objRun.Output)
        Assert.Contains("refused: TimeStepTimeOut = 0", objRun.Output)
        Assert.Equal(1.0, CDbl(objRun.Tag("Sim.Model.Server.INPUTLOG")))
        Assert.Equal("Requires an Outlet Stream", objRun.Show("StatusBarMessage"))
        Assert.Contains("OnHelp: True", objRun.Output)
        Assert.Equal("", objRun.Show("MessageHistory"))
    End Sub

    <Fact>
    Public Sub ACompositionalModelChecksItsComponents()
        Dim objRun As New Script("add PIPE-100")
        ' The constructor's script already added the unit and copied model.genkey into Folder, so
        ' the copy is switched to compositional before any connection is made.
        File.WriteAllText(Path.Combine(objRun.Folder, "model.genkey"), File.ReadAllText(Path.Combine(objRun.Folder, "model.genkey")).Replace("COMPOSITIONAL=OFF", "COMPOSITIONAL=ON"))
        ' The connect script drops its own add PIPE-100 so that the session keeps a single unit.
        objRun.Run(Script.Connected.Replace("add PIPE-100", "set olgaExe C:\x.exe") & "dynamics
status
press MsgSelComponent")
        Assert.Equal("ON", objRun.Show("CompTrackTxt"))
        Assert.Equal("Error in component checking", objRun.Show("StatusBarMessage"))
        Assert.Contains("view opened: ComponentSelectView", objRun.Output)
    End Sub

    <Fact>
    Public Sub RemovingTheUnitStopsTheServer()
        Dim objRun As New Script(Script.Connected & "remove")
        Assert.Null(PipelineServer.Find(objRun.ServerName))
        Assert.DoesNotContain("METHOD -- Terminate", objRun.Output)
    End Sub
End Class
