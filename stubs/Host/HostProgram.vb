' Process simulator stand-in, the start: reads a command script (a file argument or standard
' input), one user action a line, and does the host's part: it defines components, streams and
' operations, starts the pipeline server stand-in, creates the extension by its ProgId and calls it
' as the host does; on a display it answers the extension's boxes as its user. A refused or failed
' line is printed and the script goes on.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports HYSYS

Namespace HostStandIn

Public Class HostSession
    Public [Case] As New HostCase
    Public Container As HostContainer
    Public Unit As Object
    Public Streams As New Dictionary(Of String, HostStream)
    Public Output As TextWriter
    Public Answers As New Queue(Of DialogResult)
    Public Folder As String
    Public Definitions As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OLGA.variables")

    Public Sub New(ByVal objOutput As TextWriter, ByVal strFolder As String)
        Output = objOutput
        Folder = strFolder
        [Case].Path = strFolder
    End Sub

    Public Sub RunScript(ByVal strLines As IEnumerable(Of String))
        'the user answers the extension's boxes: a timer of this thread ticks inside a box's modal loop
        Dim objUser As New Timer With {.Interval = 100}
        AddHandler objUser.Tick, AddressOf AnswerBox
        If Environment.GetEnvironmentVariable("DISPLAY") <> "" Then objUser.Start()
        For Each strLine As String In strLines
            strLine = strLine.Trim()
            If strLine = "" OrElse strLine.StartsWith("#") Then Continue For
            Output.WriteLine("> " & strLine)
            Try
                Run(strLine.Replace("$DIR", Folder))
            Catch ex As Exception
                Output.WriteLine("failed: " & If(TypeOf ex Is TargetInvocationException, ex.InnerException.Message, ex.Message))
            End Try
        Next
        objUser.Dispose()
    End Sub

    'the next answer given by an answer line; else a message box takes its default button and a
    'file or folder dialog is cancelled
    Private Sub AnswerBox(ByVal sender As Object, ByVal e As EventArgs)
        For Each objForm As Form In New ArrayList(Windows.Forms.Application.OpenForms)
            If Not objForm.Modal OrElse objForm.DialogResult <> DialogResult.None Then Continue For
            Dim objText As FieldInfo = objForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            objForm.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), If(objText Is Nothing, DialogResult.Cancel, Answer(CType(objForm.AcceptButton, Button).Text)))
            Output.WriteLine("box: " & objForm.Text & If(objText Is Nothing, "", ": " & CStr(objText.GetValue(objForm))) & " -> " & objForm.DialogResult.ToString())
        Next
    End Sub

    Private Shared Function Answer(ByVal strWord As String) As DialogResult
        Return [Enum].Parse(GetType(DialogResult), strWord.Replace("&", ""), True)
    End Function

    Private Shared Function Num(ByVal strValue As String) As Double
        Return Double.Parse(strValue, CultureInfo.InvariantCulture)
    End Function

    Public Sub Run(ByVal strLine As String)
        Dim strWords() As String = strLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim strRest As String = If(strWords.Length > 2, strLine.Substring(strLine.IndexOf(strWords(2), strLine.IndexOf(strWords(1)) + strWords(1).Length)), "")
        Select Case strWords(0)
            Case "component"
                '   component NAME MW gas|oil|water
                [Case].Main.Package.Components.List.Add(New HostComponent With {.Name = strWords(1), .Formula = strWords(1), .MolecularWeight = Num(strWords(2)),
                    .Phase = CType(Array.IndexOf({"gas", "oil", "water"}, strWords(3)), PhaseType_enum)})
            Case "stream"
                '   stream NAME T P MASSFLOW [fractions...]
                Dim objStream As New HostStream(strWords(1), [Case].Main.Package)
                Dim intCount As Integer = [Case].Main.Package.Components.Count
                Dim dblX(intCount - 1) As Double
                For i As Integer = 0 To intCount - 1
                    dblX(i) = If(strWords.Length > 5 + i, Num(strWords(5 + i)), 1.0 / intCount)
                Next
                objStream.Fluid.Fractions.Values = dblX
                objStream.Fluid.T = Num(strWords(2))
                objStream.Fluid.P = Num(strWords(3))
                objStream.MassFlowValue = Num(strWords(4))
                Streams(strWords(1)) = objStream
            Case "controller", "valve"
                '   controller NAME OP / valve NAME POSITION
                Dim objOp As New HostOperation With {.name = strWords(1), .TypeName = If(strWords(0) = "controller", "fbcontrolop", "valveop"), .Output = Output}
                objOp.OP.Value = Num(strWords(2))
                objOp.ActuatorPosition.Value = Num(strWords(2))
                [Case].Main.OperationList.List.Add(objOp)
            Case "server"
                '   server NAME TAGFILE
                PipelineServer.Start(strWords(1), Path.Combine(Folder, strWords(2)))
            Case "serverset"
                '   serverset NAME TAG VALUE: the model's own change of an output
                Dim objServer As PipelineServer = PipelineServer.Find(strWords(1))
                objServer.Tags.Find(Function(t) t.Tag = strWords(2)).Value = Num(strWords(3))
            Case "stopserver"
                PipelineServer.Find(strWords(1)).Stop()
            Case "add"
                Container = New HostContainer(strWords(1), [Case], Definitions, Output)
                Unit = CreateUnit()
                Output.WriteLine("Initialize: " & Unit.Initialize(Container, False))
            Case "set"
                '   set VAR VALUE, set VAR[i] VALUE, set VAR[i,j] VALUE
                Change(strWords(1), strRest)
            Case "press"
                Change(strWords(1), "1")
            Case "attach"
                '   attach VAR STREAM: a stream variable, or the empty last row of a stream list
                Change(strWords(1), strWords(2))
            Case "detach"
                '   detach VAR [i]
                Detach(strWords(1), If(strWords.Length > 2, CInt(strWords(2)), 0))
            Case "dynamics"
                [Case].Solver.Mode = 1
                If strWords.Length > 1 Then [Case].Solver.Integrator.StepSizeValue = Num(strWords(1))
            Case "steady"
                [Case].Solver.Mode = 0
            Case "run"
                RunSteps(CInt(strWords(1)))
            Case "show"
                Output.WriteLine(strWords(1) & " = " & Show(Container.Variables(strWords(1))))
            Case "showstream"
                Output.WriteLine(Streams(strWords(1)).ToString())
            Case "table"
                For Each objRow As Object() In CType([Case].Tables(strLine.Substring(6)).VarDefinitions, HostVarDefinitions).Rows
                    Output.WriteLine("  " & objRow(2) & " = " & CDbl(objRow(0).Value).ToString(CultureInfo.InvariantCulture))
                Next
            Case "tables"
                Output.WriteLine(String.Join(", ", [Case].Tables.List.ConvertAll(Function(t) t.name)))
            Case "plot"
                For Each objSet As Object() In Container.Plots(strWords(1)).DataSets.Values
                    Output.WriteLine("  " & objSet(0) & " x = " & Show(objSet(1)) & " y = " & Show(objSet(2)))
                Next
            Case "status"
                Dim objStatus As New HostStatus
                Unit.StatusQuery(objStatus)
                Output.WriteLine("status: " & String.Join("; ", objStatus.Conditions))
            Case "help"
                Dim strPanel As String = ""
                Output.WriteLine("OnHelp: " & Unit.OnHelp(strPanel))
            Case "save"
                Unit.Save()
                SaveVariables(Path.Combine(Folder, strWords(1)))
            Case "recall"
                Container = New HostContainer(strWords(2), [Case], Definitions, Output)
                RecallVariables(Path.Combine(Folder, strWords(1)))
                Unit = CreateUnit()
                Output.WriteLine("Initialize: " & Unit.Initialize(Container, True))
            Case "answer"
                '   answer WORD ...: the user's answers to the next boxes, in order
                For i As Integer = 1 To strWords.Length - 1
                    Answers.Enqueue(Answer(strWords(i)))
                Next
            Case "remove"
                Unit.Terminate()
                Unit = Nothing
            Case Else
                Output.WriteLine("unknown command: " & strWords(0))
        End Select
    End Sub

    'the host creates the extension by its ProgId
    Private Shared Function CreateUnit() As Object
        ' The host creates the extension through the COM registration of its ProgId. This stub
        ' instead scans the types of its own assembly for one carrying that ProgId attribute, so a
        ' class in any other assembly is never found and the TypeLoadException below is thrown.
        For Each objType As Type In GetType(HostSession).Assembly.GetTypes()
            Dim objProgId As Runtime.InteropServices.ProgIdAttribute = objType.GetCustomAttribute(Of Runtime.InteropServices.ProgIdAttribute)()
            If objProgId IsNot Nothing AndAlso objProgId.Value = "OLGAPipeline.OLGA" Then Return Activator.CreateInstance(objType)
        Next
        Throw New TypeLoadException("No class with ProgId OLGAPipeline.OLGA")
    End Function

    'the user's edit: VariableChanging first, then, if accepted, the value and VariableChanged
    Public Sub Change(ByVal strTarget As String, ByVal strValue As String)
        Dim strName As String = strTarget
        Dim intAt() As Integer = Nothing
        If strTarget.Contains("[") Then
            strName = strTarget.Substring(0, strTarget.IndexOf("["c))
            intAt = Array.ConvertAll(strTarget.Substring(strName.Length + 1).TrimEnd("]"c).Split(","c), Function(s) CInt(s))
        End If
        Dim objWrapper As HostWrapper = Container.FindVariable(strName)
        Dim objVar As Object = objWrapper.Variable
        objWrapper.NewStringValue = strValue
        objWrapper.Index1 = If(intAt Is Nothing, 0, intAt(0))
        Dim objNew As Object = strValue
        If TypeOf objVar Is HostObjectFlexVariable OrElse TypeOf objVar Is HostObjectVariable Then
            If Not Streams.ContainsKey(strValue) Then Throw New ArgumentException("No stream " & strValue)
            objNew = Streams(strValue)
            objWrapper.NewObjectValue = objNew
            If TypeOf objVar Is HostObjectFlexVariable AndAlso intAt Is Nothing Then
                'the view's last row is the empty one that takes a new stream
                Dim objSlots() As Object = objVar.Objects
                intAt = {If(objSlots.Length > 0 AndAlso objSlots(UBound(objSlots)) Is Nothing, UBound(objSlots), objSlots.Length)}
                objWrapper.Index1 = intAt(0)
            End If
        ElseIf TypeOf objVar Is HostRealVariable OrElse TypeOf objVar Is HostRealFlexVariable Then
            objNew = Num(strValue)
            objWrapper.NewRealValue = CDbl(objNew)
        End If
        If Not Unit.VariableChanging(objWrapper) Then
            Output.WriteLine("refused: " & strTarget & " = " & strValue)
            Exit Sub
        End If
        If TypeOf objVar Is HostObjectVariable Then
            objVar.Object = objNew
        ElseIf TypeOf objVar Is HostFlexVariable Then
            Dim objFlex As HostFlexVariable = objVar
            If TypeOf objVar Is HostObjectFlexVariable AndAlso intAt(0) > UBound(objVar.Objects) Then objFlex.Resize(intAt(0) + 1)
            objFlex.SetItem(intAt, objNew)
        Else
            objVar.Value = objNew
        End If
        Unit.VariableChanged(objWrapper)
    End Sub

    'a stream taken off a list: the list closes up to its attached streams, and the extension is
    'told with no new object
    Private Sub Detach(ByVal strName As String, ByVal intAt As Integer)
        Dim objWrapper As HostWrapper = Container.FindVariable(strName)
        Dim objVar As Object = objWrapper.Variable
        objWrapper.Index1 = intAt
        If Not Unit.VariableChanging(objWrapper) Then
            Output.WriteLine("refused: detach " & strName)
            Exit Sub
        End If
        If TypeOf objVar Is HostObjectVariable Then
            objVar.Object = Nothing
        Else
            Dim lstObjects As New List(Of Object)(CType(objVar.Objects, Object()))
            lstObjects.RemoveAt(intAt)
            lstObjects.RemoveAll(Function(o) o Is Nothing)
            objVar.Objects = lstObjects.ToArray()
        End If
        Unit.VariableChanged(objWrapper)
    End Sub

    'the integrator: initialise the system, then each step the extension's part and the balance equations
    Public Sub RunSteps(ByVal intSteps As Integer)
        Dim objIntegrator As HostIntegrator = [Case].Solver.Integrator
        Unit.DynInitialize(Container, False, 0, False)
        If Not Unit.InitializeSystem(True) Then
            Output.WriteLine("InitializeSystem refused")
            Exit Sub
        End If
        objIntegrator.IsRunning = True
        For intStep As Integer = 1 To intSteps
            Dim dblTime As Double = objIntegrator.CurrentTimeValue
            Unit.PreProcessStates(dblTime)
            ApplyEquations()
            Unit.StepEnergyExplicitly(dblTime)
            Unit.StepCompositionExplicitly(dblTime)
            Unit.PostProcessStates(dblTime)
            objIntegrator.CurrentTimeValue += objIntegrator.StepSizeValue
            Output.WriteLine("step " & intStep & " t=" & objIntegrator.CurrentTimeValue.ToString(CultureInfo.InvariantCulture))
        Next
        objIntegrator.IsRunning = False
    End Sub

    'each equation: c0 * v0 + c1 * v1 = c2, solved for v0
    Private Sub ApplyEquations()
        ' Each equation is solved on its own, one after another, using only its first two
        ' variables and the latest coefficients the extension pushed through the container. The
        ' host instead solves its pressure-flow equations together as one system, so results that
        ' depend on coupling between equations can differ here.
        For intKind As Integer = 0 To 1
            Dim intCount As Integer = If(intKind = 0, Unit.NumberOfPressBalEquations(), Unit.NumberOfFlowBalEquations())
            Dim colUpdated As Dictionary(Of String, Double) = If(intKind = 0, Container.PressureCoefficients, Container.FlowCoefficients)
            For i As Integer = 0 To intCount - 1
                Dim objVars As Object = If(intKind = 0, Unit.PressureBalanceEquationVars(i), Unit.FlowBalanceEquationVars(i))
                Dim dblCoef() As Double = If(intKind = 0, Unit.PressureBalanceEquationCoef(i), Unit.FlowBalanceEquationCoef(i))
                For k As Integer = 0 To 2
                    If colUpdated.ContainsKey(i & "," & k) Then dblCoef(k) = colUpdated(i & "," & k)
                Next
                If objVars(0) IsNot Nothing AndAlso dblCoef(0) <> 0 Then objVars(0).Value = (dblCoef(2) - dblCoef(1) * objVars(1).Value) / dblCoef(0)
            Next
        Next
    End Sub

    Public Shared Function Show(ByVal objVar As Object) As String
        If objVar Is Nothing Then Return "(none)"
        If TypeOf objVar Is String Then Return CStr(objVar)
        If TypeOf objVar Is HostRealVariable Then Return CDbl(objVar.Value).ToString(CultureInfo.InvariantCulture)
        If TypeOf objVar Is HostTextVariable Then Return CStr(objVar.Value)
        If TypeOf objVar Is HostObjectVariable Then Return Show(objVar.Object)
        If TypeOf objVar Is HostStream Then Return CType(objVar, HostStream).name
        If TypeOf objVar Is HostFlexVariable Then objVar = CType(objVar, HostFlexVariable).Data
        Dim lstItems As New List(Of String)
        For Each objItem As Object In CType(objVar, Array)
            lstItems.Add(If(TypeOf objItem Is Double, CDbl(objItem).ToString(CultureInfo.InvariantCulture), Show(objItem)))
        Next
        Return "[" & String.Join(", ", lstItems) & "]"
    End Function

    'the case file: one variable a line, name, then its value or values as text
    Private Sub SaveVariables(ByVal strFile As String)
        Dim lstLines As New List(Of String)
        For Each objPair In Container.Variables
            Dim objVar As Object = objPair.Value
            Dim strShape As String = "-"
            Dim lstValues As New List(Of String)
            If TypeOf objVar Is HostFlexVariable Then
                Dim objData As Array = CType(objVar, HostFlexVariable).Data
                strShape = If(objData.Rank = 2, objData.GetLength(0) & "x" & objData.GetLength(1), CStr(objData.Length))
                For Each objItem As Object In objData
                    lstValues.Add(Text(objItem))
                Next
            ElseIf TypeOf objVar Is HostObjectVariable Then
                lstValues.Add(Text(objVar.Object))
            Else
                lstValues.Add(Text(objVar.Value))
            End If
            lstLines.Add(objPair.Key & vbTab & strShape & vbTab & String.Join(vbTab, lstValues))
        Next
        File.WriteAllLines(strFile, lstLines)
    End Sub

    Private Function Text(ByVal objValue As Object) As String
        If objValue Is Nothing Then Return ""
        If TypeOf objValue Is HostStream Then Return CType(objValue, HostStream).name
        If TypeOf objValue Is Double Then Return CDbl(objValue).ToString("R", CultureInfo.InvariantCulture)
        Return CStr(objValue).Replace("\", "\\").Replace(vbTab, "\t").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Private Function Value(ByVal objVar As Object, ByVal strText As String) As Object
        If TypeOf objVar Is HostRealVariable OrElse TypeOf objVar Is HostRealFlexVariable Then Return Num(strText)
        If TypeOf objVar Is HostObjectVariable OrElse TypeOf objVar Is HostObjectFlexVariable Then Return If(Streams.ContainsKey(strText), Streams(strText), Nothing)
        Return Unescaped(strText)
    End Function

    Private Shared Function Unescaped(ByVal strText As String) As String
        Dim sb As New Text.StringBuilder
        Dim i As Integer = 0
        While i < strText.Length
            If strText(i) = "\"c AndAlso i + 1 < strText.Length Then
                i += 1
                sb.Append(If(strText(i) = "t"c, vbTab, If(strText(i) = "r"c, vbCr, If(strText(i) = "n"c, vbLf, strText(i).ToString()))))
            Else
                sb.Append(strText(i))
            End If
            i += 1
        End While
        Return sb.ToString()
    End Function

    Private Sub RecallVariables(ByVal strFile As String)
        For Each strLine As String In File.ReadAllLines(strFile)
            Dim strParts() As String = strLine.Split(vbTab(0))
            If Not Container.Variables.ContainsKey(strParts(0)) Then Continue For
            Dim objVar As Object = Container.Variables(strParts(0))
            If TypeOf objVar Is HostFlexVariable Then
                Dim objFlex As HostFlexVariable = objVar
                Dim intDims() As Integer = Array.ConvertAll(strParts(1).Split("x"c), Function(s) CInt(s))
                If intDims.Length = 2 Then objFlex.Resize(intDims(1), intDims(0)) Else objFlex.Resize(intDims(0))
                'the values stand in the order they were saved in, last index fastest
                Dim intItem As Integer = 2
                HostFlexVariable.ForEachIndex(objFlex.Data, Sub(intAt() As Integer)
                                                                objFlex.SetItem(intAt, Value(objVar, strParts(intItem)))
                                                                intItem += 1
                                                            End Sub)
            ElseIf TypeOf objVar Is HostObjectVariable Then
                objVar.Object = Value(objVar, strParts(2))
            Else
                objVar.Value = Value(objVar, strParts(2))
            End If
        Next
    End Sub
End Class

Module HostProgram
    Function Main(ByVal args() As String) As Integer
        Dim strFolder As String = If(args.Length > 0, Path.GetDirectoryName(Path.GetFullPath(args(0))), Directory.GetCurrentDirectory())
        Dim objSession As New HostSession(Console.Out, strFolder)
        If args.Length > 0 Then
            objSession.RunScript(File.ReadAllLines(args(0)))
        Else
            Dim lstLines As New List(Of String)
            Dim strLine As String = Console.ReadLine()
            While strLine IsNot Nothing
                lstLines.Add(strLine)
                strLine = Console.ReadLine()
            End While
            objSession.RunScript(lstLines)
        End If
        Return 0
    End Function
End Module

End Namespace
