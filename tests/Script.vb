Imports System.IO
Imports HostStandIn
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

'Runs a command script through the host stand-in in a fresh folder holding the example model
Public Class Script
    ''' <summary>
    ''' This folder holds model.genkey and model.tags and is found four levels up from the test
    ''' binaries' folder, under stubs/Host/example.
    ''' </summary>
    Public Shared ReadOnly Example As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "stubs", "Host", "example"))
    Public Session As HostSession
    Public Output As String
    ''' <summary>
    ''' A new GUID for each Script keeps each test's copied model and snapshot files apart.
    ''' </summary>
    Public Folder As String = Path.Combine(Path.GetTempPath(), "olgatest-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' A new GUID for each Script means Find cannot return a server that an earlier test left under
    ''' another name.
    ''' </summary>
    Public ServerName As String = "Test.Server." & Guid.NewGuid().ToString("N")

    Public Sub New(ByVal strScript As String)
        ' The server registry is shared by all tests, so every server still registered is stopped
        ' before the new test begins; Names returns a copy, which lets Stop remove entries while
        ' the loop runs.
        For Each strName As String In PipelineServer.Names()
            PipelineServer.Find(strName).Stop()
        Next
        Directory.CreateDirectory(Folder)
        For Each strFile As String In {"model.genkey", "model.tags"}
            File.Copy(Path.Combine(Example, strFile), Path.Combine(Folder, strFile))
        Next
        ' The session writes into a StringWriter, which Run reads back as Output, and works in
        ' Folder.
        Session = New HostSession(New StringWriter, Folder)
        Run(strScript)
    End Sub

    'more actions in the same session; Output holds all that was printed
    Public Sub Run(ByVal strScript As String)
        ' $SERVER becomes this Script's server name, and the script is split into one command per
        ' line at each line feed.
        Session.RunScript(strScript.Replace("$SERVER", ServerName).Split(ChrW(10)))
        ' Output is the writer's whole text, so it keeps what earlier Run calls printed.
        Output = Session.Output.ToString()
    End Sub

    'the rows of a data table: tag and value
    Public Function Table(ByVal strName As String) As Dictionary(Of String, Double)
        Dim colRows As New Dictionary(Of String, Double)
        For Each objRow As Object() In Session.Case.Tables.List.Find(Function(t) t.name = strName).Definitions.Rows
            ' Column 2 of a row is its tag name and column 0 is the variable that holds its value.
            colRows(CStr(objRow(2))) = CDbl(CType(objRow(0), HostRealVariable).Value)
        Next
        Return colRows
    End Function

    'what the server stand-in holds in one tag
    Public Function Tag(ByVal strTag As String) As Object
        Return PipelineServer.Find(ServerName).Tags.Find(Function(t) t.Tag = strTag).Value
    End Function

    Public Function Show(ByVal strName As String) As String
        Return HostSession.Show(Session.Container.Variables(strName))
    End Function

    ''' <summary>
    ''' Three components, three streams and a server on model.tags, then one unit is added, pointed
    ''' at the model and input file, connected and loaded.
    ''' </summary>
    Public Const Connected As String = "
component Methane 16.04 gas
component Decane 142.28 oil
component Water 18.02 water
stream Feed-1 40 6000 5 0.5 0.3 0.2
stream Feed-2 45 6000 3 0.6 0.3 0.1
stream Product 30 5000 8 0.5 0.3 0.2
server $SERVER model.tags
add PIPE-100
set olgaModelPath $DIR
set InputFile model.genkey
set ServerName $SERVER
press OpenConnectionMessage
press LoadInputMsg
"

    ''' <summary>
    ''' Builds on Connected: attaches both feeds and Product, maps the feeds to SRC-1 and SRC-2 and
    ''' the outlet to OUTLET, sets a 1 s step with an interval of 1, and turns the balance equations
    ''' off.
    ''' </summary>
    Public Const Mapped As String = Connected & "
attach Inlets Feed-1
attach Inlets Feed-2
attach Outlets Product
set SourceTags[0] SRC-1
set SourceTags[1] SRC-2
set BoundaryTags[0] OUTLET
dynamics 1
set OLGARunInterval 1
set boolWritePFEquations 0
"
End Class
