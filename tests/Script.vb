Imports System.IO
Imports HostStandIn
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Runs a command script through the host stand-in in a fresh folder holding the example model
Public Class Script
    Public Shared ReadOnly Example As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "stubs", "Host", "example"))
    Public Session As HostSession
    Public Output As String

    Public Sub New(ByVal strScript As String)
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "olgatest-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        For Each strFile As String In {"model.genkey", "model.tags"}
            File.Copy(Path.Combine(Example, strFile), Path.Combine(strFolder, strFile))
        Next
        Dim objWriter As New StringWriter
        Session = New HostSession(objWriter, strFolder)
        Session.RunScript(strScript.Replace("$SERVER", "Test.Server." & Guid.NewGuid().ToString("N")).Split(ChrW(10)))
        Output = objWriter.ToString()
    End Sub

    Public Function Show(ByVal strName As String) As String
        Return HostSession.Show(Session.Container.Variables(strName))
    End Function

    Public Const Connected As String = "
component Methane 16.04 gas
component Decane 142.28 oil
component Water 18.02 water
stream Feed-1 40 6000 18000 0.5 0.3 0.2
stream Feed-2 45 6000 10800 0.6 0.3 0.1
stream Product 30 5000 28800 0.5 0.3 0.2
server $SERVER model.tags
add PIPE-100
set olgaModelPath $DIR
set InputFile model.genkey
set ServerName $SERVER
press OpenConnectionMessage
press LoadInputMsg
"
End Class
