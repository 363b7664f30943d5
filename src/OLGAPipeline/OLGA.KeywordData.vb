Imports HYSYS
Imports UnitManager
Imports AspenHYSYSOPCSimClient
Imports AspenHYSYSUnitOP
Imports HYSCSimDispatch

Namespace OLGAPipeline
Partial Public Class OLGA

    'NextKeyData:  Ruturns the next Key Value after the Index that was input.  The keyword starting value must be sent into the 
    ' routine at Index.  The routine returns with Index pointing to the end of the Key Value. Value typically starts with an "=" sign.
    Private Function NextKeyData(ByVal Textline As String, ByRef index As Short) As typeOLGAKeyData
        Dim myKey As typeOLGAKeyData
        Dim ValueStart, ParsePos, Priorindex As Short
        Dim chrCheck, text As String
        Dim ParenthesisOpen As Boolean

        On Error GoTo ERRHANDLER

        'Find the next word after the current position
        NextKeyData = Nothing
        myKey = Nothing
        '--------------------------------------------------------------------------
        ParenthesisOpen = False
        'Start at the end of the keyword, and find the first space after the first word
        While ((InStr(Mid(Textline, index, 1), " ")) > 0 Or (InStr(Mid(Textline, index, 1), ",")) > 0) And index <= Len(Textline)
            index = index + 1
        End While

        '---------------------------------------------------------------------------

        'Get the first key value
        Priorindex = index
        text = ""
        ' Scans to the next comma or the end of the line, but a comma inside parentheses does not
        ' end the group, so list values stay in one key. The character at Priorindex is never
        ' tested for "(" because index moves before each read.
        While (InStr(text, ",") = 0 Or ParenthesisOpen) And index <= Len(Textline)
            index = index + 1
            text = Mid(Textline, index, 1)
            If InStr(text, "(") > 0 Then
                ParenthesisOpen = True
            End If
            If InStr(text, ")") > 0 Then
                ParenthesisOpen = False
            End If
        End While
        ' Index stops on the comma, which is left out of text. For example, "PRESSURE=10 bara,
        ' TEMP=5 C" with index on P gives "PRESSURE=10 bara". The next call's skip loop moves past
        ' the comma.
        text = Mid(Textline, Priorindex, index - Priorindex)

        'Set the Key value, Get the Units, and set the Key Value
        If InStr(text, "=") > 0 Then
            myKey.Key = Mid(text, 1, InStr(text, "=") - 1)
            'Strip out Extra Spaces in the Key string
            myKey.Key = Replace(myKey.Key, " ", "")
            ParsePos = 1
            text = Mid(text, InStr(text, "=") + 1, Len(text) - 1)

            'Advance past any spaces
            While InStr(Mid(text, 1, 1), " ") = 1
                text = Mid(text, 2)
            End While

            'Get the First Character
            chrCheck = Mid(text, ParsePos, 1)

            'Check for negative sign
            If InStr(chrCheck, "-") > 0 Then
                ' A leading "-" checks two characters, so "-5" counts as numeric.
                chrCheck = Mid(text, ParsePos, 2)
            End If

            'Check to see if a value is being entered in the Table after the Key  
            If IsNumeric(chrCheck) Then
                ' Only the text after the first colon is kept as the value and units.
                If InStr(text, ":") > 0 Then
                    ValueStart = InStr(text, ":")
                    text = Trim(Mid(text, ValueStart + 1))
                End If
                ' This takes everything up to and including the first space. With no space, InStr
                ' is 0 and the result is "".
                myKey.value = Mid(text, 1, InStr(text, " "))
                ' A value ending in a single "-" with no space, such as "5-", becomes value "5"
                ' with no units.
                If (myKey.value = "") And (InStr(text, "-") = Len(text)) Then
                    myKey.value = Mid(text, 1, InStr(text, "-") - 1)
                    myKey.Units = ""
                Else
                    If myKey.value = "" Then
                        myKey.value = text
                        myKey.Units = ""
                    Else
                        ' Units are everything after the first space.
                        myKey.Units = Mid(text, InStr(text, " ") + 1, Len(text) - 1)
                    End If
                End If

                ' The value is divided by BackToOLGAMultiplyby into the process-simulator unit,
                ' and ConstructDefinitionString multiplies it back. For example, 2 lb/s becomes 2
                ' / (1/3600) = 7200 lb/hr and is written back as 2 lb/s. 5000 Pa becomes 5 kPa.
                Select Case myKey.Units.ToLower
                    Case "lb/h"
                        myKey.HYSYSUnits = "lb/hr"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "lb/s"
                        myKey.HYSYSUnits = "lb/hr"
                        myKey.BackToOLGAMultiplyby = 1 / 3600
                        myKey.value = myKey.value / myKey.BackToOLGAMultiplyby
                    Case "pa"
                        myKey.HYSYSUnits = "kPa"
                        myKey.BackToOLGAMultiplyby = 1000
                        myKey.value = myKey.value / myKey.BackToOLGAMultiplyby
                    Case "bara"
                        myKey.HYSYSUnits = "bar"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "kp/cm3"   'This is Equivalent to KPa/m
                        myKey.HYSYSUnits = "kPa"
                        myKey.BackToOLGAMultiplyby = 0.010197162129779282
                        myKey.value = myKey.value / myKey.BackToOLGAMultiplyby
                    Case "ns/m2"
                        myKey.HYSYSUnits = "Pa-s"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "lb/ft-h"
                        myKey.HYSYSUnits = "lbm/h-ft"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "kg/m-h"
                        myKey.HYSYSUnits = "Pa-s"
                        myKey.BackToOLGAMultiplyby = 3600
                        myKey.value = myKey.value / myKey.BackToOLGAMultiplyby
                    Case "lb/in3"
                        myKey.HYSYSUnits = "lb/ft3"
                        myKey.BackToOLGAMultiplyby = 0.000578703703703704
                        myKey.value = myKey.value / myKey.BackToOLGAMultiplyby
                    Case "lb/gal"
                        ' Units is also rewritten here, so the rebuilt definition string writes
                        ' the converted value in lb/ft3, not lb/gal.
                        myKey.Units = "lb/ft3"
                        myKey.HYSYSUnits = "lb/ft3"
                        myKey.BackToOLGAMultiplyby = 1
                        myKey.value = myKey.value * 6.228833
                    Case "scf/stb"
                        myKey.HYSYSUnits = "SCF/bbl"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "sm3/sm3"
                        myKey.HYSYSUnits = "STD_m3/m3"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "m3/m3"
                        myKey.HYSYSUnits = "STD_m3/m3"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "scf/scf"
                        myKey.HYSYSUnits = "STD_m3/m3"
                        myKey.BackToOLGAMultiplyby = 1
                    Case "stb/d/psi"
                        myKey.HYSYSUnits = "sm3/s/Pa"
                        myKey.BackToOLGAMultiplyby = 2.6688787999541056E-10
                        myKey.value = myKey.value / myKey.BackToOLGAMultiplyby
                    Case "scf/d/psi"
                        myKey.HYSYSUnits = "sm3/s/Pa"
                        myKey.BackToOLGAMultiplyby = 4.7534830736640175E-11
                        myKey.value = myKey.value / myKey.BackToOLGAMultiplyby
                    ' Unknown units pass through unchanged with a factor of 1.
                    Case Else
                        myKey.HYSYSUnits = myKey.Units
                        myKey.BackToOLGAMultiplyby = 1
                End Select
                ' Units starting with "-" mark a dimensionless value. Units becomes "-", which
                ' still counts as non-empty in ConstructDefinitionString, so the value is
                ' multiplied by 1 and written with "-".
                If (InStr(myKey.Units, "-") = 1) Or (InStr(myKey.HYSYSUnits, "-") = 1) Then
                    myKey.Units = "-"
                    myKey.HYSYSUnits = ""
                End If
                NextKeyData = myKey
                Exit Function

            Else 'The key value is not defined, sometimes the case with optional command string
                ' A non-numeric value keeps the whole text with empty units, so it is later
                ' written back unchanged.
                myKey.value = text
                myKey.Units = ""
            End If
        End If

        ' With no "=", the group comes back with all fields at their defaults.
        NextKeyData = myKey
        Exit Function
        '--------------------------------------------------------------------------------------------------
ERRHANDLER:
        ' Resume Next carries on after the failing statement, so the caller may still get a partly
        ' filled key.
        ReportError("METHOD -- NextKeyData: " + Err.Description)
        Resume Next
    End Function 'NextKeyData

    'FindKeywordDataIndex: A function which searches through the Keyword data stores in the mKeywordData array
    ' Parameters:
    '   Keyword - The Keyword to be found
    '   Key     - The Key under that keyword to be found
    '   Value   - The value of the key
    ' Output
    '   Function returns the Keyword Index value
    Private Function FindKeywordDataIndex(ByRef Keyword As String, Key As String, value As String) As Short
        Dim kndx, knkinnerdx As Short
        On Error GoTo ERRHANDLER
        ' Set before the loop, so an error such as an unallocated mKeywordData still leaves -1.
        FindKeywordDataIndex = -1

        'Loop through the keyword to find the correct location in the array
        For kndx = 0 To UBound(mKeywordData)
            ' InStr is non-zero on any substring match, not only equality. An empty Keyword, Key
            ' or value matches any non-empty stored text, and the first match in array order wins.
            If InStr(mKeywordData(kndx).Keyword, Keyword) Then
                For knkinnerdx = 0 To UBound(mKeywordData(kndx).KeyInputs)
                    If InStr(mKeywordData(kndx).KeyInputs(knkinnerdx).Key, Key) Then
                        'Try to enhance the search by insuring that the value matches somewhat
                        If InStr(mKeywordData(kndx).KeyInputs(knkinnerdx).value, value) Then
                            FindKeywordDataIndex = kndx
                            Exit Function
                        End If
                    End If
                Next
            End If
        Next


        Exit Function

        '--------------------------------------------------------------------------------------------------
ERRHANDLER:

        ReportError("METHOD -- FindKeywordDataIndex: " + Err.Description)
    End Function 'FindKeywordDataIndex

    'GetKeywordDataBySearch: Takes in the Keyword, Key and the Value and searches the mKeywordData array for the 
    '   first keyword in the list (I.E. on some data, the final name of a keyword is changed)
    Private Function GetKeywordDataBySearch(ByRef Keyword As String, Key As String, value As String) As typeKeywordData
        On Error GoTo ERRHANDLER

        Dim myKeywordData As typeKeywordData
        Dim intcount As Short

        'Try to find the index to use
        intcount = FindKeywordDataIndex(Keyword, Key, value)
        If intcount >= 0 Then
            GetKeywordDataBySearch = mKeywordData(intcount)
            Exit Function
        End If

        'return empty keyword data structure in the event the requested key was not found
        ReDim myKeywordData.KeyInputs(0)
        myKeywordData.Keyword = ""
        myKeywordData.KeyInputs(0).Key = ""
        myKeywordData.KeyInputs(0).value = ""
        myKeywordData.KeyInputs(0).Units = ""

        GetKeywordDataBySearch = myKeywordData

        Exit Function
        '--------------------------------------------------------------------------------------------------
ERRHANDLER:
        ReportError("METHOD -- GetKeywordDataBySearch: " + Err.Description)
    End Function 'GetKeywordDataBySearch

    'FindKeyIndex: Finds the key in the keyworddata structure searching for the string passed.
    Private Function FindKeyIndex(ByRef KeywordData As typeKeywordData, Key As String) As Short
        Dim KeyIndex As Short
        On Error GoTo ERRHANDLER
        'Set to Nothing initially
        FindKeyIndex = -1


        For KeyIndex = 0 To UBound(KeywordData.KeyInputs)
            'Check if the current Key's string is contained in the key passed
            If (InStr(KeywordData.KeyInputs(KeyIndex).Key, Key)) = 1 Then
                FindKeyIndex = KeyIndex
                Exit Function
            End If
        Next 'KeyIndex
        Exit Function
        '--------------------------------------------------------------------------------------------------
ERRHANDLER:

        ReportError("METHOD -- FindKeyIndex: " + Err.Description)
    End Function


    'GetKeyBySearch: Searches through the typeKeywordData to find the Key entered.
    Private Function GetKeyBySearch(ByRef KeywordData As typeKeywordData, Key As String) As typeOLGAKeyData
        On Error GoTo ERRHANDLER
        Dim index As Short, myKey As New typeOLGAKeyData
        myKey.Key = ""
        myKey.Units = ""
        myKey.value = ""
        index = FindKeyIndex(KeywordData, Key)
        ' A miss returns a blank key, not Nothing.
        If index < 0 Then
            Return myKey
        End If
        Return KeywordData.KeyInputs(index)
        '--------------------------------------------------------------------------------------------------
ERRHANDLER:

        ReportError("METHOD -- GetKeyBySearch: " + Err.Description)
    End Function

    'ConstructDefinitionString:  constructs the Keyword Definition String to be written to the Tag Table
    Private Function ConstructDefinitionString(ByRef KeywordData As typeKeywordData) As String
        On Error GoTo ERRHANDLER

        Dim kindx As Short
        Dim dblValue As Double

        ' The result looks like "SOURCE MASSFLOW=2 lb/s, PRESSURE=10 bara ", with ", " between
        ' keys and a trailing space.
        ConstructDefinitionString = KeywordData.Keyword + " "
        For kindx = 0 To UBound(KeywordData.KeyInputs)
            ' Only keys with units are converted back. Keys without units are copied as raw text.
            If KeywordData.KeyInputs(kindx).Units <> "" Then
                dblValue = KeywordData.KeyInputs(kindx).value
                dblValue = dblValue * KeywordData.KeyInputs(kindx).BackToOLGAMultiplyby
                ConstructDefinitionString = ConstructDefinitionString + KeywordData.KeyInputs(kindx).Key + "=" + CStr(dblValue) + " " + KeywordData.KeyInputs(kindx).Units
            Else
                ConstructDefinitionString = ConstructDefinitionString + KeywordData.KeyInputs(kindx).Key + "=" + KeywordData.KeyInputs(kindx).value
            End If
            If kindx < UBound(KeywordData.KeyInputs) Then
                ConstructDefinitionString = ConstructDefinitionString + ", "
            Else
                ConstructDefinitionString = ConstructDefinitionString + " "
            End If
        Next 'kindx

        Exit Function
        '--------------------------------------------------------------------------------------------------
ERRHANDLER:
        ReportError("METHOD -- ConstructDefinitionString: " + Err.Description)
    End Function 'ConstructDefinitionString

    'UpdateAllLabelsFromOLGA:  Updates all of the driving labels and builds the position vector from OLGA
    Private Sub UpdateAllLabelsFromOLGA()
        Dim strs() As String, InputData() As Double, TrendCheck() As Double
        Dim strunit() As String
        Dim intCount As Integer
        On Error GoTo ERRHANDLER

        ' Trend variable
        Dim trendLabels As List(Of String) = New List(Of String)
        ' Nothing is requested from the OLGA client before simulation init.
        If menumOlgaStatus < OlgaStatus_enum.omsSimulationInit Then Exit Sub

        strs = mitfvTrendVariableName.Values
        strunit = mitfvTRUnits.Values
        Dim strOldNames() As String = strs
        ' After this call, strs and strunit are used as the variable names and units from OLGA.
        mobjOlgaClient.GetPositionTrend(strs, strunit)

        ' first get a list of the currently selected variables
        For intCount = 0 To UBound(mirfvTrendVariableCheck.Values)
            If mirfvTrendVariableCheck.Values(intCount) = 1.0 Then
                trendLabels.Add(mitfvTrendVariableName.Values(intCount))
            End If
        Next

        ' reset the trend variable list and selections to the list provided by OLGA
        mitfvTrendVariableName.SetBounds(UBound(strs) + 1)
        mitfvTrendVariableName.Values = strs
        mitfvTRUnits.SetBounds(UBound(strunit) + 1)
        mitfvTRUnits.Values = strunit
        ReDim InputData(strs.Length - 1)
        mirfvTrendVariableCheck.SetBounds(UBound(strs) + 1)
        ReDim TrendCheck(strs.Length - 1)
        ' Now, for every variable listed in the object that OLGA knows about, if it was selected by the user
        ' Set the position trend value so that it goes back to the OLGA object
        For intCount = 0 To strs.Length - 1
            ' if the current OLGA position variable was selected by the user
            If trendLabels.Contains(strs(intCount)) Then
                ' set the check value so that it is selected
                TrendCheck(intCount) = 1
                InputData(intCount) = mirfvTRValues.Values(Array.IndexOf(strOldNames, strs(intCount)))
                ' Removing the name means a name listed twice by OLGA is checked only at its first
                ' position.
                trendLabels.Remove(strs(intCount))
            Else ' if not selected
                ' Unselected entries are set to -32767 and do not keep their previous value.
                InputData(intCount) = EmptyValue_enum.HEmpty
            End If
        Next
        mirfvTrendVariableCheck.Values = TrendCheck
        mirfvTRValues.SetBounds(UBound(strs) + 1)
        mirfvTRValues.Values = InputData

        ' branch names
        strs = mitfvBranchNames.Values
        mobjOlgaClient.GetPositionData("ProfileType", strs)
        mitfvBranchNames.SetBounds(UBound(strs) + 1)
        mitfvBranchNames.Values = strs

        ' position names of the model's POSITION lines
        mitfvTRPositionNames.SetBounds(position_list.Count)
        mitfvTRPositionNames.Values = position_list.ToArray

        Exit Sub
        '--------------------------------------------------------------------------------------------------
ERRHANDLER:
        ReportError("METHOD -- UpdateAllLabelsFromOLGA: " + Err.Description)
    End Sub 'UpdateAllLabelsFromOLGA

    'UpdateSourceBoundaryCount: updates the source and boundary counts from the actual HYSYS models
    Private Sub UpdateSourceBoundaryCount()
        Dim intCount As Object
        On Error GoTo ERRHANDLER
        'On a HYSYS Inlet, A setting of "1" signifies a Boundary Condition
        mintBoundaryCount = 0
        mintSourceCount = 0
        For intCount = 0 To UBound(miofvHYSYSInlets.Objects)
            If Not (miofvHYSYSInlets.Objects(intCount) Is Nothing) Then
                ' On inlets, a checkbox value of 1 means boundary and anything else means source.
                If mirfvInletBoundaryCB.Values(intCount) = 1 Then
                    mintBoundaryCount = mintBoundaryCount + 1
                Else
                    mintSourceCount = mintSourceCount + 1
                End If
            End If
        Next

        'On a HYSYS Outlet Stream, A setting of "1" signifies an Mass Source
        For intCount = 0 To UBound(miofvHYSYSOutlets.Objects)
            If Not (miofvHYSYSOutlets.Objects(intCount) Is Nothing) Then
                ' Outlets use the opposite meaning: 1 means source and anything else means
                ' boundary.
                If mirfvOutletSourceCB.Values(intCount) = 1 Then
                    mintSourceCount = mintSourceCount + 1
                Else
                    mintBoundaryCount = mintBoundaryCount + 1
                End If
            End If
        Next


        Exit Sub
        '--------------------------------------------------------------------------------------------------
ERRHANDLER:
        ReportError("METHOD -- UpdateSourceBoundaryCount: " + Err.Description)
    End Sub 'UpdateSourceBoundaryCount
End Class
End Namespace
