' OPC client library replacement: the client, tag, server state, server specification and URL
' members that the extension calls. It finds, connects to, reads and writes the tags of a running
' pipeline server stand-in (PipelineServer.vb).

Namespace Opc

Public Enum ServerState
    Unknown = 0
    Running = 1
    Failed = 2
    NoConfig = 3
    Suspended = 4
    Test = 5
    CommFault = 6
End Enum

Public Class URL
    Private mstrName As String

    Public Sub New(ByVal strName As String)
        mstrName = strName
    End Sub

    Public Overrides Function ToString() As String
        Return mstrName
    End Function
End Class

End Namespace

Namespace AspenTech.AspenOPCSimClient

Public Class ServerSpecification
    Public Enum Specification
        Olga = 0
    End Enum
End Class

Public Class TagInfo
    Public Tag As String
    Public ClassType As String
    Public Description As String
    Public EU_Unit As String
    Public Value As Object
End Class

Public Class AspenOPCClient
    Private mobjServer As PipelineServer

    Public Shared Function isServerRunning(ByVal strName As String) As Boolean
        Return PipelineServer.Find(strName) IsNot Nothing
    End Function

    'Offers the first running server; an empty URL when none runs
    Public Function SelectServer(ByVal enumSpec As ServerSpecification.Specification) As Opc.URL
        For Each strName As String In PipelineServer.Names()
            Return New Opc.URL(strName)
        Next
        Return New Opc.URL("")
    End Function

    Public Sub Connect(ByVal objServer As Object)
        mobjServer = PipelineServer.Find(objServer.ToString())
    End Sub

    Public Function getServerState() As Opc.ServerState
        If mobjServer Is Nothing OrElse Not mobjServer.IsRunning Then Return Opc.ServerState.CommFault
        Return Opc.ServerState.Running
    End Function

    Public Function GetAllTags() As List(Of TagInfo)
        Dim lstTags As New List(Of TagInfo)
        For Each objTag As TagInfo In mobjServer.Tags
            lstTags.Add(New TagInfo With {.Tag = objTag.Tag, .ClassType = objTag.ClassType, .Description = objTag.Description, .EU_Unit = objTag.EU_Unit, .Value = PipelineServer.Copy(objTag.Value)})
        Next
        Return lstTags
    End Function

    Public Sub GetTagValue(ByVal objTag As TagInfo)
        objTag.Value = mobjServer.Read(objTag.Tag)
    End Sub

    Public Sub GetTagValues(ByVal lstTags As List(Of TagInfo))
        For Each objTag As TagInfo In lstTags
            GetTagValue(objTag)
        Next
    End Sub

    Public Sub SetTagValue(ByVal objTag As TagInfo)
        mobjServer.Write(objTag.Tag, objTag.Value)
    End Sub
End Class

End Namespace
