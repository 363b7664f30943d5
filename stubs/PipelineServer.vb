' Pipeline simulator server stand-in: holds a model's tags from a plain tag file and answers
' reads and writes, moves its TIME with the external clock, reports its state, writes and reads
' snapshot files on the snapshot commands and stops on the stop command. No physics.
' Tag file: one tag a line, "tag;class type;unit;description;value"; a profile's value is a
' list of numbers separated by spaces; lines starting with # are skipped.
Imports System.Globalization
Imports System.IO
Imports AspenTech.AspenOPCSimClient

Public Class PipelineServer
    Private Shared mcolServers As New Dictionary(Of String, PipelineServer)(StringComparer.OrdinalIgnoreCase)
    Public Name As String
    Public Folder As String
    Public Tags As New List(Of TagInfo)
    Public IsRunning As Boolean

    Public Shared Function Start(ByVal strName As String, ByVal strTagFile As String) As PipelineServer
        Dim objServer As New PipelineServer
        objServer.Name = strName
        objServer.Folder = Path.GetDirectoryName(Path.GetFullPath(strTagFile))
        For Each strLine As String In File.ReadAllLines(strTagFile)
            If strLine.Trim() = "" OrElse strLine.StartsWith("#") Then Continue For
            Dim strParts() As String = strLine.Split(";"c)
            Dim objTag As New TagInfo With {.Tag = strParts(0).Trim(), .ClassType = strParts(1).Trim(), .EU_Unit = strParts(2).Trim(), .Description = strParts(3).Trim()}
            objTag.Value = Parse(objTag, strParts(4).Trim())
            objServer.Tags.Add(objTag)
        Next
        objServer.IsRunning = True
        mcolServers(strName) = objServer
        Return objServer
    End Function

    Public Shared Function Find(ByVal strName As String) As PipelineServer
        Dim objServer As PipelineServer = Nothing
        If strName IsNot Nothing AndAlso mcolServers.TryGetValue(strName, objServer) Then Return objServer
        Return Nothing
    End Function

    Public Shared Function Names() As List(Of String)
        Return New List(Of String)(mcolServers.Keys)
    End Function

    Public Sub [Stop]()
        IsRunning = False
        mcolServers.Remove(Name)
    End Sub

    Private Function Item(ByVal strTag As String) As TagInfo
        For Each objTag As TagInfo In Tags
            If objTag.Tag = strTag Then Return objTag
        Next
        Throw New ArgumentException("Unknown tag: " & strTag)
    End Function

    Public Function Read(ByVal strTag As String) As Object
        If Not IsRunning Then Throw New InvalidOperationException("Server is not running")
        Return Copy(Item(strTag).Value)
    End Function

    Public Sub Write(ByVal strTag As String, ByVal objValue As Object)
        If Not IsRunning Then Throw New InvalidOperationException("Server is not running")
        Dim objTag As TagInfo = Item(strTag)
        Dim intAt As Integer = Tags.IndexOf(objTag)
        If objTag.ClassType = "INTEGRATION" AndAlso strTag.Contains(".ExternalClock") Then
            Dim dblSeconds As Double = (CDate(objValue) - CDate(objTag.Value)).TotalSeconds
            objTag.Value = CDate(objValue)
            If dblSeconds > 0 Then Advance(dblSeconds)
        ElseIf objTag.ClassType = "CommandType" AndAlso CBool(objValue) Then
            Dim strFile As String = Path.Combine(Folder, CStr(Tags(intAt + 1).Value))
            If strTag.Contains("SaveSnap") Then SaveSnap(strFile)
            If strTag.Contains("LoadSnap") Then LoadSnap(strFile)
        ElseIf strTag.Contains(".Stop") AndAlso CBool(objValue) Then
            [Stop]()
        Else
            objTag.Value = Copy(objValue)
        End If
    End Sub

    'the external clock moved forward: the model's time follows and the step is done
    Private Sub Advance(ByVal dblSeconds As Double)
        For Each objTag As TagInfo In Tags
            If objTag.Tag.EndsWith(".TIME") Then objTag.Value = CDbl(objTag.Value) + dblSeconds
            If objTag.Tag.Contains("State") AndAlso TypeOf objTag.Value Is String Then objTag.Value = "STATE_RUNNING_READY"
        Next
    End Sub

    Private Sub SaveSnap(ByVal strFile As String)
        Dim lstLines As New List(Of String)
        For Each objTag As TagInfo In Tags
            If objTag.ClassType <> "CommandType" Then lstLines.Add(objTag.Tag & ";" & Format(objTag.Value))
        Next
        File.WriteAllLines(strFile, lstLines)
    End Sub

    Private Sub LoadSnap(ByVal strFile As String)
        For Each strLine As String In File.ReadAllLines(strFile)
            Dim intAt As Integer = strLine.IndexOf(";"c)
            Dim objTag As TagInfo = Item(strLine.Substring(0, intAt))
            objTag.Value = Parse(objTag, strLine.Substring(intAt + 1))
        Next
    End Sub

    Private Shared Function Parse(ByVal objTag As TagInfo, ByVal strValue As String) As Object
        Dim dblValue As Double
        If objTag.ClassType = "ProfileType" Then
            Dim strItems() As String = strValue.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Return Array.ConvertAll(strItems, Function(s) Double.Parse(s, CultureInfo.InvariantCulture))
        ElseIf objTag.ClassType = "INTEGRATION" AndAlso objTag.Tag.Contains(".ExternalClock") Then
            Return DateTime.Parse(strValue, CultureInfo.InvariantCulture)
        ElseIf Double.TryParse(strValue, NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then
            Return dblValue
        ElseIf strValue = "True" OrElse strValue = "False" Then
            Return strValue = "True"
        End If
        Return strValue
    End Function

    Private Shared Function Format(ByVal objValue As Object) As String
        If TypeOf objValue Is Double() Then Return String.Join(" ", Array.ConvertAll(CType(objValue, Double()), Function(d) d.ToString("R", CultureInfo.InvariantCulture)))
        If TypeOf objValue Is DateTime Then Return CDate(objValue).ToString("s", CultureInfo.InvariantCulture)
        If TypeOf objValue Is Double Then Return CDbl(objValue).ToString("R", CultureInfo.InvariantCulture)
        Return CStr(objValue)
    End Function

    Public Shared Function Copy(ByVal objValue As Object) As Object
        If TypeOf objValue Is Array Then Return CType(objValue, Array).Clone()
        Return objValue
    End Function
End Class
