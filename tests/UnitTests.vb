Imports Xunit

Public Class UnitTests
    <Fact>
    Public Sub AddingTheUnitSetsItsDefaults()
        Dim objRun As New Script("add PIPE-100")
        Assert.Contains("Initialize: 8433", objRun.Output)
        Assert.Contains("trace: It is recommended to always use UPPER case", objRun.Output)
        Assert.Equal("localhost", objRun.Show("olgaHost"))
        Assert.Equal("[Gas, Oil, Water]", objRun.Show("phaseLabels"))
        Assert.Equal("10 10 5 300 10 10", String.Join(" ", {"TrendFrequency", "ProfileFrequency", "TCPTimeOut", "InitTimeOut", "TimeStepTimeOut", "NumConnectionAttempts"}.Select(Function(s) objRun.Show(s))))
        Assert.Equal("7.3", objRun.Show("VersionNumber"))
        Assert.True(objRun.Session.Container.Plots.ContainsKey("ProfilePlot"))
    End Sub
End Class
