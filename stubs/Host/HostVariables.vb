' Process simulator stand-in: the unit's variables (real, text, flex and object variables), as the
' host keeps them, and the wrapper it hands the extension when one of them changes.
Imports HYSYS

Namespace HostStandIn

'A real value; an element variable reads and writes one element of its flex variable
Public Class HostRealVariable
    Implements InternalRealVariable, RealVariable
    Private mdblValue As Double = EmptyValue_enum.HEmpty
    Private mfnGet As Func(Of Double)
    Private mfnSet As Action(Of Double)

    Public Sub New()
    End Sub

    Public Sub New(ByVal fnGet As Func(Of Double), ByVal fnSet As Action(Of Double))
        mfnGet = fnGet
        mfnSet = fnSet
    End Sub

    Public Property Value() As Double Implements InternalRealVariable.Value, RealVariable.Value
        Get
            If mfnGet IsNot Nothing Then Return mfnGet()
            Return mdblValue
        End Get
        Set(ByVal dblValue As Double)
            If mfnSet IsNot Nothing Then mfnSet(dblValue) Else mdblValue = dblValue
        End Set
    End Property

    ''' <summary>
    ''' The unit argument is ignored here, so the value is stored exactly as passed, whereas the
    ''' host's real variable takes the value as being in the given unit and converts it.
    ''' </summary>
    Public Sub SetValue(ByVal val As Double, Optional ByVal unit As Object = Nothing) Implements InternalRealVariable.SetValue, RealVariable.SetValue
        Value = val
    End Sub

    Public ReadOnly Property State() As VariableStatus_enum Implements RealVariable.State
        Get
            Return If(Value = EmptyValue_enum.HEmpty, VariableStatus_enum.vsDefaultedValue, VariableStatus_enum.vsSpecified)
        End Get
    End Property
End Class

Public Class HostTextVariable
    Implements InternalTextVariable
    Public Property Value() As String = "" Implements InternalTextVariable.Value
End Class

'Holds an attached object, such as a reference stream
Public Class HostObjectVariable
    Public Property [Object]() As Object
    Public Property Variable() As Object
End Class

'Flex variables: SetBounds(n) gives n elements, SetBounds(n, m) gives Values(m - 1, n - 1)
Public MustInherit Class HostFlexVariable
    Protected mobjValues As Array
    Protected ElementType As Type
    Protected EmptyElement As Object

    Public Sub New(ByVal objType As Type, ByVal objEmpty As Object)
        ElementType = objType
        EmptyElement = objEmpty
        mobjValues = Array.CreateInstance(ElementType, 0)
    End Sub

    Public Sub Resize(Optional ByVal objBound1 As Object = Nothing, Optional ByVal objBound2 As Object = Nothing, Optional ByVal objBound3 As Object = Nothing)
        Dim objNew As Array
        If IsNumeric(objBound2) Then
            objNew = Array.CreateInstance(ElementType, Math.Max(0, CInt(objBound2)), Math.Max(0, CInt(objBound1)))
        Else
            objNew = Array.CreateInstance(ElementType, Math.Max(0, CInt(objBound1)))
        End If
        ForEachIndex(objNew, Sub(intAt() As Integer)
                                 objNew.SetValue(EmptyElement, intAt)
                                 If objNew.Rank = mobjValues.Rank AndAlso Inside(mobjValues, intAt) Then objNew.SetValue(mobjValues.GetValue(intAt), intAt)
                             End Sub)
        mobjValues = objNew
    End Sub

    Protected Shared Function Inside(ByVal objArray As Array, ByVal intAt() As Integer) As Boolean
        For intDim As Integer = 0 To objArray.Rank - 1
            If intAt(intDim) > objArray.GetUpperBound(intDim) Then Return False
        Next
        Return True
    End Function

    Public Shared Sub ForEachIndex(ByVal objArray As Array, ByVal actDo As Action(Of Integer()))
        If objArray.Rank = 1 Then
            For i As Integer = 0 To objArray.GetUpperBound(0)
                actDo(New Integer() {i})
            Next
        Else
            For i As Integer = 0 To objArray.GetUpperBound(0)
                For j As Integer = 0 To objArray.GetUpperBound(1)
                    actDo(New Integer() {i, j})
                Next
            Next
        End If
    End Sub

    'A copy, converted to the element type, in the shape given
    Public Property Data() As Object
        Get
            Return mobjValues.Clone()
        End Get
        Set(ByVal objData As Object)
            Dim objFrom As Array = objData
            Dim objNew As Array
            If objFrom.Rank = 2 Then
                objNew = Array.CreateInstance(ElementType, objFrom.GetLength(0), objFrom.GetLength(1))
            Else
                objNew = Array.CreateInstance(ElementType, objFrom.Length)
            End If
            ForEachIndex(objNew, Sub(intAt() As Integer) objNew.SetValue(Convert(objFrom.GetValue(intAt)), intAt))
            mobjValues = objNew
        End Set
    End Property

    Protected Overridable Function Convert(ByVal objValue As Object) As Object
        Return objValue
    End Function

    Public ReadOnly Property Item(ByVal intAt() As Integer) As Object
        Get
            Return mobjValues.GetValue(intAt)
        End Get
    End Property

    Public Sub SetItem(ByVal intAt() As Integer, ByVal objValue As Object)
        mobjValues.SetValue(Convert(objValue), intAt)
    End Sub
End Class

Public Class HostRealFlexVariable
    Inherits HostFlexVariable
    Implements InternalRealFlexVariable, RealFlexVariable

    Public Sub New()
        MyBase.New(GetType(Double), CDbl(EmptyValue_enum.HEmpty))
    End Sub

    Protected Overrides Function Convert(ByVal objValue As Object) As Object
        Return CDbl(objValue)
    End Function

    Public Property Values() As Object Implements InternalRealFlexVariable.Values, RealFlexVariable.Values
        Get
            Return Data
        End Get
        Set(ByVal objValues As Object)
            Data = objValues
        End Set
    End Property

    ''' <summary>
    ''' The unit argument is ignored here, so the values are stored as passed, whereas the host's
    ''' real flex variable takes them as being in the given unit and converts them.
    ''' </summary>
    Public Sub SetValues(ByVal val As Object, Optional ByVal unit As Object = Nothing) Implements InternalRealFlexVariable.SetValues, RealFlexVariable.SetValues
        Data = val
    End Sub

    ''' <summary>
    ''' The unit argument is ignored here, so a copy of the stored values is returned unconverted,
    ''' whereas the host's real flex variable returns them converted to the given unit.
    ''' </summary>
    Public Function GetValues(ByVal unit As Object) As Object Implements InternalRealFlexVariable.GetValues
        Return Data
    End Function

    Public Sub [Erase]() Implements InternalRealFlexVariable.Erase
        ForEachIndex(mobjValues, Sub(intAt() As Integer) mobjValues.SetValue(EmptyElement, intAt))
    End Sub

    Public Sub SetModifyState(ByVal State As Object) Implements InternalRealFlexVariable.SetModifyState
    End Sub

    Public Sub SetBounds(Optional ByVal Bound1 As Object = Nothing, Optional ByVal Bound2 As Object = Nothing, Optional ByVal Bound3 As Object = Nothing) Implements InternalRealFlexVariable.SetBounds
        Resize(Bound1, Bound2, Bound3)
    End Sub

    Public ReadOnly Property State() As Object Implements InternalRealFlexVariable.State
        Get
            Dim objStates As Array = Array.CreateInstance(GetType(Integer), If(mobjValues.Rank = 2, New Integer() {mobjValues.GetLength(0), mobjValues.GetLength(1)}, New Integer() {mobjValues.Length}))
            ForEachIndex(mobjValues, Sub(intAt() As Integer) objStates.SetValue(If(CDbl(mobjValues.GetValue(intAt)) = EmptyValue_enum.HEmpty, VariableStatus_enum.vsDefaultedValue, VariableStatus_enum.vsSpecified), intAt))
            Return objStates
        End Get
    End Property

    'One variable for each element, bound to it
    Public ReadOnly Property Variables() As Object Implements InternalRealFlexVariable.Variables
        Get
            Dim objVars As Array = Array.CreateInstance(GetType(Object), If(mobjValues.Rank = 2, New Integer() {mobjValues.GetLength(0), mobjValues.GetLength(1)}, New Integer() {mobjValues.Length}))
            ForEachIndex(mobjValues, Sub(intAt() As Integer)
                                         Dim intCopy() As Integer = CType(intAt.Clone(), Integer())
                                         objVars.SetValue(New HostRealVariable(Function() CDbl(Item(intCopy)), Sub(d As Double) SetItem(intCopy, d)), intAt)
                                     End Sub)
            Return objVars
        End Get
    End Property
End Class

Public Class HostTextFlexVariable
    Inherits HostFlexVariable
    Implements InternalTextFlexVariable

    Public Sub New()
        MyBase.New(GetType(String), "")
    End Sub

    Protected Overrides Function Convert(ByVal objValue As Object) As Object
        Return CStr(objValue)
    End Function

    Public Property Values() As Object Implements InternalTextFlexVariable.Values
        Get
            Return Data
        End Get
        Set(ByVal objValues As Object)
            Data = objValues
        End Set
    End Property

    Public Sub SetBounds(Optional ByVal Bound1 As Object = Nothing, Optional ByVal Bound2 As Object = Nothing, Optional ByVal Bound3 As Object = Nothing) Implements InternalTextFlexVariable.SetBounds
        Resize(Bound1, Bound2, Bound3)
    End Sub
End Class

Public Class HostObjectFlexVariable
    Inherits HostFlexVariable
    Implements InternalObjectFlexVariable

    Public Sub New()
        MyBase.New(GetType(Object), Nothing)
    End Sub

    Public Property Objects() As Object Implements InternalObjectFlexVariable.Objects
        Get
            Return Data
        End Get
        Set(ByVal objValues As Object)
            Data = objValues
        End Set
    End Property

    Public Sub SetBounds(Optional ByVal Bound1 As Object = Nothing, Optional ByVal Bound2 As Object = Nothing, Optional ByVal Bound3 As Object = Nothing) Implements InternalObjectFlexVariable.SetBounds
        Resize(Bound1, Bound2, Bound3)
    End Sub
End Class

Public Class HostWrapper
    Implements InternalVariableWrapper
    Public Property Tag() As String Implements InternalVariableWrapper.Tag
    Public Property Variable() As Object Implements InternalVariableWrapper.Variable
    Public Property NewRealValue() As Double Implements InternalVariableWrapper.NewRealValue
    Public Property NewStringValue() As String Implements InternalVariableWrapper.NewStringValue
    Public Property NewObjectValue() As Object Implements InternalVariableWrapper.NewObjectValue
    Public Property Index1() As Integer Implements InternalVariableWrapper.Index1
End Class

End Namespace
