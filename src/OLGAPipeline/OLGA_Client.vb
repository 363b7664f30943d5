' Wraps an OPC connection to a pipeline simulation server and exposes it to the `Parent` object as
' tag-level reads, writes and checks. `SearchOpcServer` and `ConnectOpcServer` must run first. The
' connect step loads every server tag into `list_tag` and records the indexes of the clock, state,
' snapshot and profile tags. It also builds the short tag-name lists that the exposure checks and
' flow-rate lookups search. Each time step follows the same order: `SendDataToServer` writes
' inputs, `OlgaSetEndTime` or `SetSimTime` advances the external clock, and `OlgaSimulateTime`
' polls the state tag until the server is ready, then refreshes outputs through `GetServerData`.
' Problems go to `Parent.ReportError`; a stopped server shows a message box and throws.
Imports AspenTech.AspenOPCSimClient
Imports Opc
Namespace OLGAPipeline
Friend Class OLGA_Client
    ''' <summary>
    ''' Raised when a step finds the server not running, by `SetupDerivatives` on the same check,
    ''' and by `CloseConnection` after it sends the stop command.
    ''' </summary>
    Public Event OLGAServerDisconnected()
    ''' <summary>
    ''' Owner that receives error text through `ReportError`; it must be set before any check that
    ''' reports a missing tag.
    ''' </summary>
    Public Parent As OLGA
    Public mdblTCPTimeOut As Double
    Private mySocket As Integer
    ''' <summary>
    ''' Seconds `OlgaSimulateTime` waits for the state tag to report readiness before it gives up on
    ''' a step.
    ''' </summary>
    Public mdblOlgaTimeStepTimeOut As Double
    Private isConnected As Boolean
    Private olgaFileIsLoaded As Boolean
    Private IsGlobalHeatTransfer As Boolean

    Private isWaiting As Boolean
    Private messageType As Integer
    Public responseCode As Boolean

    Private returnedSizes() As Integer
    Private returnedValues() As Single
    ''' <summary>
    ''' Raised by `OlgaSimulateTime` once the server reports a ready state and the output table has
    ''' been refreshed.
    ''' </summary>
    Public Event FinishRunOlga()
    Public completedStep As Boolean
    ''' <summary>
    ''' Copy of the output table's values made by `GetServerData`, in the dictionary's enumeration
    ''' order.
    ''' </summary>
    Public stepOutputs() As Double
    Public trendData As Object
    Public profileData As Object
    Private errorMessage As String
    Private returnedMessage As String
    ''' <summary>
    ''' Numeric command codes 1 to 49, with `ME_NULL` as 0; the `ME_OLGA_MESSAGE_n` strings that
    ''' follow describe the payload for code n.
    ''' </summary>
    Private Const ME_OLGA_START As Integer = 1
    Private Const ME_OLGA_SIM_STEP As Integer = 2
    Private Const ME_OLGA_GETTR_RESULT As Integer = 3
    Private Const ME_OLGA_GETPR_RESULT As Integer = 4
    Private Const ME_OLGA_STOP_SERVER As Integer = 5
    Private Const ME_OLGA_SAVE_SNAP As Integer = 6
    Private Const ME_OLGA_LOAD_SNAP As Integer = 7
    Private Const ME_OLGA_DELETE_SNAP As Integer = 8
    Private Const ME_OLGA_PRINT As Integer = 9
    Private Const ME_OLGA_TREND_PLOT As Integer = 10
    Private Const ME_OLGA_PROFILE_PLOT As Integer = 11
    Private Const ME_OLGA_INP_NAMES As Integer = 12
    Private Const ME_OLGA_INP_SIZES As Integer = 13
    Private Const ME_OLGA_INP_DATA As Integer = 14
    Private Const ME_OLGA_OUTTR_NAMES As Integer = 15
    Private Const ME_OLGA_OUTTR_SIZES As Integer = 16
    Private Const ME_OLGA_OUTTR_DATA As Integer = 17
    Private Const ME_OLGA_OUTPR_NAMES As Integer = 18
    Private Const ME_OLGA_OUTPR_SIZES As Integer = 19
    Private Const ME_OLGA_OUTPR_DATA As Integer = 20
    Private Const ME_OLGA_SENDTR_NAMES As Integer = 21
    Private Const ME_OLGA_SENDTR_SIZES As Integer = 22
    Private Const ME_OLGA_SENDTR_DATA As Integer = 23
    Private Const ME_OLGA_SENDPR_NAMES As Integer = 24
    Private Const ME_OLGA_SENDPR_SIZES As Integer = 25
    Private Const ME_OLGA_SENDPR_DATA As Integer = 26
    Private Const ME_OLGA_DEF_POSITION As Integer = 27
    Private Const ME_OLGA_SET_TIME As Integer = 28
    Private Const ME_OLGA_GET_TIME As Integer = 29
    Private Const ME_OLGA_SET_TEND As Integer = 30
    Private Const ME_OLGA_OUT_TIME As Integer = 31
    Private Const ME_OLGA_GET_STEP As Integer = 32
    Private Const ME_OLGA_OUT_STEP As Integer = 33
    Private Const ME_OLGA_TEST_STRUCT As Integer = 34
    Private Const ME_OLGA_TEST_ON As Integer = 35
    Private Const ME_OLGA_TEST_OFF As Integer = 36
    Private Const ME_OLGA_READ_INPUT As Integer = 37
    Private Const ME_OLGA_INITIALIZE As Integer = 38
    Private Const ME_OLGA_OK As Integer = 39
    Private Const ME_OLGA_ERROR As Integer = 40
    Private Const ME_OLGA_PIG_LAUNCH As Integer = 41
    Private Const ME_OLGA_PING As Integer = 42
    Private Const ME_OLGA_PONG As Integer = 43
    Private Const ME_OLGA_ENABLE_HALT As Integer = 44
    Private Const ME_OLGA_HALT As Integer = 45
    Private Const ME_OLGA_INPUT_LOG_ON As Integer = 46
    Private Const ME_OLGA_INPUT_LOG_OFF As Integer = 47
    Private Const ME_OLGA_KEYWORD_INPUT As Integer = 48
    Private Const ME_OLGA_GET_LABEL_LIST As Integer = 49
    Private Const ME_NULL As Integer = 0
    Private Const ME_OLGA_MESSAGE_1 As String = "case1 start-up information"
    Private Const ME_OLGA_MESSAGE_2 As String = "no additional data for sim_step command"
    Private Const ME_OLGA_MESSAGE_3 As String = "no additional data for gettr_result command"
    Private Const ME_OLGA_MESSAGE_4 As String = "no additional data for getpr_result command"
    Private Const ME_OLGA_MESSAGE_5 As String = "no additional data for stop_server command"
    Private Const ME_OLGA_MESSAGE_6 As String = "relative/path/name/for/save_snap/command"
    Private Const ME_OLGA_MESSAGE_7 As String = "relative/path/name/for/load_snap/command"
    Private Const ME_OLGA_MESSAGE_8 As String = "relative/path/name/for/delete_snap/command"
    Private Const ME_OLGA_MESSAGE_9 As String = "no additional data for print command"
    Private Const ME_OLGA_MESSAGE_10 As String = "no additional data for trend-plot command"
    Private Const ME_OLGA_MESSAGE_11 As String = "no additional data for profile-plot command"
    Private Const ME_OLGA_MESSAGE_12 As String = "inp_names name list"
    Private Const ME_OLGA_MESSAGE_13 As String = "inp_sizes size list"
    Private Const ME_OLGA_MESSAGE_14 As String = "inp_data float values"
    Private Const ME_OLGA_MESSAGE_15 As String = "outtr_names name list"
    Private Const ME_OLGA_MESSAGE_16 As String = "outtr_sizes size list"
    Private Const ME_OLGA_MESSAGE_17 As String = "outtr_data float values"
    Private Const ME_OLGA_MESSAGE_18 As String = "outpr_names name list"
    Private Const ME_OLGA_MESSAGE_19 As String = "outpr_sizes size list"
    Private Const ME_OLGA_MESSAGE_20 As String = "outpr_data float values"
    Private Const ME_OLGA_MESSAGE_21 As String = "sendtr_names name list"
    Private Const ME_OLGA_MESSAGE_22 As String = "sendtr_sizes size list"
    Private Const ME_OLGA_MESSAGE_23 As String = "sendtr_data float values"
    Private Const ME_OLGA_MESSAGE_24 As String = "sendpr_names name list"
    Private Const ME_OLGA_MESSAGE_25 As String = "sendpr_sizes size list"
    Private Const ME_OLGA_MESSAGE_26 As String = "sendpr_data float values"
    Private Const ME_OLGA_MESSAGE_27 As String = "def_position name list"
    Private Const ME_OLGA_MESSAGE_28 As String = "set_time float time value"
    Private Const ME_OLGA_MESSAGE_29 As String = "no additional data for get_time command"
    Private Const ME_OLGA_MESSAGE_30 As String = "set_tend float tend value"
    Private Const ME_OLGA_MESSAGE_31 As String = "out_time float simulation-time value"
    Private Const ME_OLGA_MESSAGE_32 As String = "no additional data for get-step command"
    Private Const ME_OLGA_MESSAGE_33 As String = "out-step float timestep value"
    Private Const ME_OLGA_MESSAGE_34 As String = "test data structure"
    Private Const ME_OLGA_MESSAGE_35 As String = "no additional data for test_on command"
    Private Const ME_OLGA_MESSAGE_36 As String = "no additional data for test_off command"
    Private Const ME_OLGA_MESSAGE_37 As String = "case1 start-up information"
    Private Const ME_OLGA_MESSAGE_38 As String = "no additional data for initialize command"
    Private Const ME_OLGA_MESSAGE_39 As String = "no data "
    Private Const ME_OLGA_MESSAGE_40 As String = "no data "
    Private Const ME_OLGA_MESSAGE_41 As String = "no data for OLGA_PIG_LAUNCH"
    Private Const ME_OLGA_MESSAGE_42 As String = "no data for OLGA_PING"
    Private Const ME_OLGA_MESSAGE_43 As String = "no data for OLGA_PONG "
    Private Const ME_OLGA_MESSAGE_44 As String = "number of steps between interrupt checks"
    Private Const ME_OLGA_MESSAGE_45 As String = "no data for OLGA_HALT"
    Private Const ME_OLGA_MESSAGE_46 As String = "file_from file_new_copy"
    Private Const ME_OLGA_MESSAGE_47 As String = "file_old_name file_new_name"
    Private Const ME_OLGA_MESSAGE_48 As String = "file_remove"
    ''' <summary>
    ''' Index into `list_tag` of the first tag whose name contains ".TIME". The value 0 means not
    ''' yet located, so `GetSimTime` scans for it again; `CloseConnection` resets it to 0.
    ''' </summary>
    Private GlobalTime As Integer
    ''' <summary>
    ''' This and the snapshot indexes below are positions in `list_tag` set by `ConnectOpcServer`.
    ''' They stay 0 until a connection has been made.
    ''' </summary>
    Private ExternalClockIndex As Integer
    ''' <summary>
    ''' Running total of the intervals passed to `OlgaSetEndTime`; only the timeout message in
    ''' `OlgaSimulateTime` reads it.
    ''' </summary>
    Private TIME As Double
    Private SaveSnapNumber As Integer
    Private SaveSnapFile As Integer
    Private LoadSnapNumber As Integer
    Private LoadSnapFile As Integer
    Private mboolTrace As Boolean
    Private mstrTraceFilePath As String
    Private mobjTextStream As Scripting.TextStream
    ''' <summary>
    ''' Derivative tag suffixes that `SetupDerivatives` expects for each NODE entry; the three below
    ''' are the ones it expects for each SOURCE entry.
    ''' </summary>
    Private Const NODE_DERIVATE_1 As String = "DPDGG"
    Private Const NODE_DERIVATE_2 As String = "DPDGLTHL"
    Private Const NODE_DERIVATE_3 As String = "DPDGLTWT"
    Private Const SOURCE_DERIVATE_1 As String = "DGGDP"
    Private Const SOURCE_DERIVATE_2 As String = "DGLTHLDP"
    Private Const SOURCE_DERIVATE_3 As String = "DGLTWTDP"
    ''' <summary>
    ''' Maps the server's unit text, after `GetUnitTable` has normalised the symbols, to the unit
    ''' text the host expects. Several units map to an empty string.
    ''' </summary>
    Private UnitDictionary As New Dictionary(Of String, String)


    ''' <summary>
    ''' Index of the first tag whose name contains "State"; `OlgaSimulateTime` polls this tag.
    ''' </summary>
    Private State As Integer = 0
    ''' <summary>
    ''' Stripped tag names that contain ".STDFLOWRATE", collected at connect time for
    ''' `CheckFlowRate`.
    ''' </summary>
    Private stdMassFlow As New List(Of String)
    Private ZZVOL_INDEX As Integer = 0
    Private ZZBOU_INDEX As Integer = 0
    ''' <summary>
    ''' Single OPC client instance; every read and write in this class goes through it and through
    ''' the `TagInfo` objects in `list_tag`.
    ''' </summary>
    Dim opc_object As New AspenOPCClient
    Dim opc_server As URL
    ''' <summary>
    ''' Every tag returned by the server at connect time. Reads store their results in these
    ''' objects' `Value`, and writes send the `Value` set here, so the list doubles as the local
    ''' value cache.
    ''' </summary>
    Private list_tag As New List(Of TagInfo)
    ''' <summary>
    ''' Names of NODE, SOURCE, TrendType and CONTROLLER tags with their first two dot-separated
    ''' segments removed; the exposure checks compare against these.
    ''' </summary>
    Private tag_name As New List(Of String)
    Public Function IsOLGAConnected() As Boolean
        Return isConnected
    End Function
    ''' <summary>
    ''' Matches exactly, not by substring: value "X" returns True only if "X.STDFLOWRATE" was
    ''' collected as a stripped name at connect time.
    ''' </summary>
    Public Function CheckFlowRate(value As String) As Boolean
        Dim checkValue As Boolean = False
        Dim stdFlowRateTag As String
        stdFlowRateTag = value & ".STDFLOWRATE"
        If stdMassFlow.Contains(stdFlowRateTag) Then
            checkValue = True
        End If

        Return checkValue
    End Function
    Public Sub New()
        UnitDictionary.Add("-", "")
        UnitDictionary.Add("bara", "bar")
        UnitDictionary.Add("barg", "bar_g")
        UnitDictionary.Add("KP/cm2", "")
        UnitDictionary.Add("d", "days")
        UnitDictionary.Add("h", "hours")
        UnitDictionary.Add("M", "minutes")
        UnitDictionary.Add("s", "seconds")
        UnitDictionary.Add("1/rpm", "minutes")
        UnitDictionary.Add("Pa-s/kg", "")
        UnitDictionary.Add("psi-s/lb", "")
        UnitDictionary.Add("kg/s-Pa", "")
        UnitDictionary.Add("kg/Pas", "")
        UnitDictionary.Add("lb/s-psi", "")
        UnitDictionary.Add("lb/h", "lb/hr")
        UnitDictionary.Add("STB/d", "")
        UnitDictionary.Add("STB/M", "")
        UnitDictionary.Add("Sm3/d", "STD_m3/d")
        UnitDictionary.Add("Sm3/h", "STD_m3/h")
        UnitDictionary.Add("Sm3/s", "STD_m3/s")
        UnitDictionary.Add("scf/s", "")
        UnitDictionary.Add("MSm3/d", "")
        UnitDictionary.Add("MMscf/d", "MMSCFD")
        UnitDictionary.Add("Mscf/d", "MSCFD")
        UnitDictionary.Add("scf/d", "scfd")
        UnitDictionary.Add("scf/h", "")

    End Sub

    ''' <summary>
    ''' Asks the OPC client to pick a server matching the `Olga` specification and keeps the result
    ''' in `opc_server`. Returns the server URL as text, or an empty string when the selection has
    ''' no text.
    ''' </summary>
    Public Function SearchOpcServer() As String

        opc_server = opc_object.SelectServer(ServerSpecification.Specification.Olga)
        If (String.IsNullOrEmpty(opc_server.ToString())) Then
            Return ""
        End If

        Return opc_server.ToString()

    End Function

    ''' <summary>
    ''' Connects, then makes single passes over all tags to record key indexes. In the first pass a
    ''' later match overwrites an earlier one. The state search stops at the first hit. The last
    ''' pass builds the stripped name lists. Returns False, with a message box, if the server is not
    ''' running after connecting.
    ''' </summary>
    Public Function ConnectOpcServer(ByVal ServerURL As Object) As Boolean
        Dim start_tag As Integer = 0
        opc_object.Connect(ServerURL)
        If (opc_object.getServerState() <> ServerState.Running) Then
            MessageBox.Show("Server is not Running!Try again")
            isConnected = False
            Return False
        End If
        isConnected = True
        list_tag = opc_object.GetAllTags()

        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = "INTEGRATION" And (list_tag(start_tag).Tag.Contains(".ExternalClock"))) Then
                ExternalClockIndex = start_tag
            End If
            ' The snapshot file tag is taken to sit directly after its command tag in the server's
            ' list, so the file index is the command index plus one.
            If (list_tag(start_tag).ClassType = "CommandType" And (list_tag(start_tag).Tag.Contains("SaveSnap"))) Then
                SaveSnapNumber = start_tag
                SaveSnapFile = start_tag + 1
            End If
            If (list_tag(start_tag).ClassType = "CommandType" And (list_tag(start_tag).Tag.Contains("LoadSnap"))) Then
                LoadSnapNumber = start_tag
                LoadSnapFile = start_tag + 1
            End If
            If (list_tag(start_tag).ClassType = "ProfileType" And (list_tag(start_tag).Tag.Contains(".ZZVOL"))) Then
                ZZVOL_INDEX = start_tag
            End If
            If (list_tag(start_tag).ClassType = "ProfileType" And (list_tag(start_tag).Tag.Contains(".ZZBOU"))) Then
                ZZBOU_INDEX = start_tag
            End If
        Next

        ' Any tag whose name contains "State" qualifies here, whatever its class, and the first
        ' one found is kept.
        For start_tag = 0 To list_tag.Count - 1
            If list_tag(start_tag).Tag.Contains("State") Then
                State = start_tag
                Exit For
            End If
        Next

        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = "NODE" OrElse list_tag(start_tag).ClassType = "SOURCE" OrElse list_tag(start_tag).ClassType = "TrendType" OrElse list_tag(start_tag).ClassType.ToString().Contains("CONTROLLER")) Then
                Dim tempTagName As String = list_tag(start_tag).Tag
                Dim firstPosition As Integer = 0
                ' Drops the first two dot-separated segments. For example, "A.B.PIPE.PT" becomes
                ' "PIPE.PT". A name with no dot is left whole, because IndexOf returns -1 and
                ' Substring(0) keeps everything.
                firstPosition = tempTagName.IndexOf(".")
                tempTagName = tempTagName.Substring(firstPosition + 1)
                firstPosition = tempTagName.IndexOf(".")
                tempTagName = tempTagName.Substring(firstPosition + 1)

                If tempTagName.Contains(".STDFLOWRATE") Then
                    stdMassFlow.Add(tempTagName)
                End If
                tag_name.Add(tempTagName)
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Takes the unit of the first tag whose name contains `name` as a substring, so a short name
    ''' can match an unrelated tag. The unit is normalised and then translated through
    ''' `UnitDictionary`; for example "Sm³/d" becomes "Sm3/d" and then "STD_m3/d", while "°C"
    ''' becomes "C", which is not in the table and is returned as is.
    ''' </summary>
    Public Function GetUnitTable(ByVal name As String) As String
        Dim temp As String
        temp = CStr((From unit In list_tag Where unit.Tag.Contains(name) Select unit.EU_Unit).FirstOrDefault())
        ' A name that no tag contains has no unit.
        If temp Is Nothing Then Return ""
        temp = temp.Replace("°", String.Empty)
        temp = temp.Replace("³", "3")
        temp = temp.Replace("²", "2")
        If UnitDictionary.ContainsKey(temp) Then
            Return UnitDictionary(temp)
        Else
            Return temp
        End If

    End Function
    ''' <summary>
    ''' Looks for the first tag described as launching a pig whose name contains `plugName`. It sets
    ''' that tag's value to True locally, checks the server is running, then writes the tag. Returns
    ''' the default False when no tag matches.
    ''' </summary>
    Public Function ActivatePlug(ByVal plugName As String) As Boolean
        Dim start_tag As Integer = 0
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).Description = "Launches a pig." AndAlso (list_tag(start_tag).Tag.Contains(plugName))) Then
                list_tag(start_tag).Value = True

                If (opc_object.getServerState() <> ServerState.Running) Then
                    ActivatePlug = False
                    MessageBox.Show("Server is Not running")
                    Throw New System.Exception("An exception has occurred.")
                End If
                opc_object.SetTagValue(list_tag(start_tag))
                Return True
            End If
        Next
    End Function
    ''' <summary>
    ''' True when any ProfileType tag name contains `profileNames`; reads nothing from the server.
    ''' </summary>
    Public Function ProfileExpose(ByVal profileNames As String) As Boolean
        Dim start_tag As Integer = 0
        Dim boolValue As Boolean = False
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = "ProfileType" AndAlso (list_tag(start_tag).Tag.Contains(profileNames))) Then
                boolValue = True
                Exit For
            End If
        Next
        ProfileExpose = boolValue
    End Function
    ''' <summary>
    ''' Fills two parallel arrays from the TrendType tags in server order: element i of `TrendUnits`
    ''' is the unit of trend name i. Names are stripped of their first two segments, the same way as
    ''' in `ConnectOpcServer`.
    ''' </summary>
    Public Sub GetPositionTrend(ByRef lvartemp As String(), ByRef TrendUnits As String())
        Dim TrendName As New List(Of String)
        Dim unitList As New List(Of String)
        Dim start_tag As Integer = 0
        For start_tag = 0 To list_tag.Count - 1
            If list_tag(start_tag).ClassType = "TrendType" Then
                Dim tempTagName As String = list_tag(start_tag).Tag
                Dim firstPosition As Integer = 0
                firstPosition = tempTagName.IndexOf(".")
                tempTagName = tempTagName.Substring(firstPosition + 1)
                firstPosition = tempTagName.IndexOf(".")
                tempTagName = tempTagName.Substring(firstPosition + 1)
                TrendName.Add(tempTagName)
                unitList.Add(list_tag(start_tag).EU_Unit.ToString)
            End If
        Next
        lvartemp = TrendName.ToArray
        TrendUnits = unitList.ToArray
    End Sub
    ''' <summary>
    ''' Substring match against TrendType tags; when `displayError` is True a miss also shows a
    ''' message box naming the trend.
    ''' </summary>
    Public Function CheckTrendType(ByVal TrendName As String, Optional ByVal displayError As Boolean = True) As Boolean
        Dim start_tag As Integer = 0
        Dim boolValue As Boolean = False
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = "TrendType" AndAlso (list_tag(start_tag).Tag.Contains(TrendName))) Then
                boolValue = True
                Exit For
            End If
        Next

        If displayError = True Then
            If boolValue = False Then
                MessageBox.Show(TrendName & " " & "Is Not Exposed")
            End If
        End If

        Return boolValue
    End Function
    ''' <summary>
    ''' For each requested name, reads every TrendType tag whose name contains it into the same
    ''' slot, so the last matching tag in server order wins. `TrendValue` must already have at least
    ''' `TrendName.Count` elements. Returns True if any tag matched, otherwise the default False.
    ''' </summary>
    Public Function GetTrendPlotData(ByRef TrendValue() As Double, ByVal TrendName As List(Of String)) As Boolean
        Dim start_tag As Integer = 0
        Dim containsTrend As Integer = 0
        For containsTrend = 0 To TrendName.Count - 1
            For start_tag = 0 To list_tag.Count - 1
                If (list_tag(start_tag).ClassType = "TrendType" AndAlso (list_tag(start_tag).Tag.Contains(TrendName(containsTrend)))) Then
                    If (opc_object.getServerState() <> ServerState.Running) Then
                        GetTrendPlotData = False
                        MessageBox.Show("Server Not Running")
                        Throw New System.Exception("An exception has occurred.")
                    End If
                    opc_object.GetTagValue(list_tag(start_tag))
                    TrendValue(containsTrend) = list_tag(start_tag).Value
                    GetTrendPlotData = True
                End If
            Next
        Next
    End Function
    ''' <summary>
    ''' Reads two profile arrays in one pass over the ProfileType tags. Because of the ElseIf, a tag
    ''' whose name contains both `profileName` and `xCordinate` is taken as the value profile only.
    ''' If both are missing, only the value profile is reported.
    ''' </summary>
    Public Function GetProfileData(ByRef values() As Double, ByVal profileName As String, ByVal xCordinate As String, ByRef x_values() As Double) As Boolean
        Dim start_tag As Integer = 0
        Dim Profile_1 As Boolean = False
        Dim Profile_2 As Boolean = False
        If (opc_object.getServerState() <> ServerState.Running) Then
            GetProfileData = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = "ProfileType") Then
                If (list_tag(start_tag).Tag.Contains(profileName)) Then
                    Profile_1 = True
                    opc_object.GetTagValue(list_tag(start_tag))
                    ' The tag value is assigned directly as the profile array; the caller's
                    ' earlier array is replaced, not filled.
                    values = list_tag(start_tag).Value
                ElseIf (list_tag(start_tag).Tag.Contains(xCordinate)) Then
                    Profile_2 = True
                    opc_object.GetTagValue(list_tag(start_tag))
                    x_values = list_tag(start_tag).Value
                End If
            End If
        Next
        If (Profile_1 = False) Then
            Dim error_string As String
            error_string = "Please Expose the Profile: " & profileName
            Parent.ReportError(error_string)
            MessageBox.Show("Please Expose the Profile: " & profileName)
            Return False
        ElseIf (Profile_2 = False) Then
            Dim error_string As String
            error_string = "Please Expose the Profile: " & xCordinate
            Parent.ReportError(error_string)
            MessageBox.Show("Please Expose the Profile: " & xCordinate)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Collects every name missing from `tag_name` into one message, one line per name, and reports
    ''' it once through `Parent`. An empty list passes.
    ''' </summary>
    Public Function CheckInputExposed(ByVal Input_list As List(Of String)) As Boolean
        Dim start_tag As Integer = 0
        Dim error_string As String = ""
        Dim boolValue As Boolean = True
        For start_tag = 0 To Input_list.Count - 1
            If Not (tag_name.Contains(Input_list.Item(start_tag))) Then
                error_string = error_string & "Olga Case Needs to Expose : " & Input_list.Item(start_tag) & vbNewLine
                boolValue = False
            End If
        Next
        If boolValue = False Then
            Parent.ReportError(error_string)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same check as `CheckInputExposed`, applied to output names, with the same exact-match rule
    ''' against the stripped names.
    ''' </summary>
    Public Function CheckOutputExposed(ByVal Output_List As List(Of String)) As Boolean
        Dim start_tag As Integer = 0
        Dim error_string As String = ""
        Dim boolValue As Boolean = True
        For start_tag = 0 To Output_List.Count - 1
            If Not (tag_name.Contains(Output_List.Item(start_tag))) Then
                error_string = error_string & "Olga Case Needs to Expose : " & Output_List.Item(start_tag) & vbNewLine
                boolValue = False
            End If
        Next
        If boolValue = False Then
            Parent.ReportError(error_string)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Refreshes all tags in one bulk read. For each dictionary key, it then copies in the value of
    ''' any TrendType tag whose name contains that key; keys with no match keep their previous
    ''' value. The loop walks a copy of the keys so that writing values into the dictionary does not
    ''' disturb it. Finally the values are copied to `stepOutputs`.
    ''' </summary>
    Public Function GetServerData(ByRef OutputTableData As Dictionary(Of String, Double)) As Boolean
        Dim start_tag As Integer = 0
        Dim stringTable As New List(Of String)(OutputTableData.Keys)
        If (opc_object.getServerState() <> ServerState.Running) Then
            GetServerData = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        opc_object.GetTagValues(list_tag)
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = "TrendType") Then
                For Each names In stringTable
                    If (list_tag(start_tag).Tag.Contains(names)) Then
                        OutputTableData(names) = list_tag(start_tag).Value
                    End If
                Next
            End If
        Next
        Dim data As New List(Of Double)(OutputTableData.Values)
        stepOutputs = data.ToArray
        Return True
    End Function
    ''' <summary>
    ''' Writes each dictionary value to every NODE, SOURCE, WELL or CONTROLLER tag whose name
    ''' contains its key. One key can therefore set several tags, and each write is a separate
    ''' server call.
    ''' </summary>
    Public Function SendDataToServer(ByRef InputDataTable As Dictionary(Of String, Double)) As Boolean
        Dim start_tag As Integer = 0
        If (opc_object.getServerState() <> ServerState.Running) Then
            SendDataToServer = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        Dim stringTable As New List(Of String)(InputDataTable.Keys)
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = "NODE" OrElse list_tag(start_tag).ClassType = "SOURCE" OrElse list_tag(start_tag).ClassType = "WELL" OrElse list_tag(start_tag).ClassType.ToString().Contains("CONTROLLER")) Then
                For Each names In stringTable
                    ' Values equal to the `HEmpty` sentinel are skipped, so the server keeps its
                    ' current value for that input.
                    If (list_tag(start_tag).Tag.Contains(names) And Not (InputDataTable(names) = HYSYS.EmptyValue_enum.HEmpty)) Then
                        list_tag(start_tag).Value = InputDataTable(names)
                        opc_object.SetTagValue(list_tag(start_tag))
                    End If
                Next
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Returns the distinct third segment of the names of tags whose class equals `keywordString`,
    ''' in first-seen order. For example, "A.B.PIPE-1.PT" and "A.B.PIPE-1.TM" both give "PIPE-1"
    ''' once.
    ''' </summary>
    Public Function GetPositionData(ByRef keywordString As String, ByRef returnedLabels As Object) As Boolean
        Dim start_tag As Integer = 0
        Dim firstPosition As Integer = 0
        Dim tempTagName As String = ""
        Dim listBucket As New List(Of String)
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).ClassType = keywordString) Then
                tempTagName = list_tag(start_tag).Tag
                firstPosition = tempTagName.IndexOf(".")
                tempTagName = tempTagName.Substring(firstPosition + 1)
                firstPosition = tempTagName.IndexOf(".")
                tempTagName = tempTagName.Substring(firstPosition + 1)
                firstPosition = tempTagName.IndexOf(".")
                tempTagName = tempTagName.Substring(0, firstPosition)
                If Not (listBucket.Contains(tempTagName)) Then
                    listBucket.Add(tempTagName)
                End If
            End If
        Next
        returnedLabels = listBucket.ToArray
        Return True
    End Function

    ''' <summary>
    ''' Advances the external clock by `Interval` seconds from its cached value. For example,
    ''' 10:00:00 with Interval 30 becomes 10:00:30. Before that it refreshes the time tag for the
    ''' timeout message and adds `Interval` to `TIME`.
    ''' </summary>
    Public Function OlgaSetEndTime(ByRef Interval As Double) As Boolean
        Dim clockTime As New DateTime
        If (opc_object.getServerState() <> ServerState.Running) Then
            OlgaSetEndTime = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        opc_object.GetTagValue(list_tag(GlobalTime))
        TIME = TIME + Interval
        clockTime = list_tag(ExternalClockIndex).Value
        clockTime = clockTime.AddSeconds(Interval)
        list_tag(ExternalClockIndex).Value = clockTime
        opc_object.SetTagValue(list_tag(ExternalClockIndex))
        Return True
    End Function

    ''' <summary>
    ''' Blocks in a tight polling loop until the state tag reads "STATE_RUNNING_READY" or
    ''' "STATE_INITIALIZED", or until the timeout passes. On success it refreshes `OutputTableData`
    ''' through `GetServerData`, returns True and raises `FinishRunOlga`; on timeout it reports the
    ''' last known time and returns False.
    ''' </summary>
    Public Function OlgaSimulateTime(ByRef OutputTableData As Dictionary(Of String, Double), ByRef boolWait As Boolean) As Boolean
        ' CInt rounds the timeout seconds, so 5.4 gives 5 and the limit becomes 5000 ms of
        ' `Environment.TickCount`.
        Dim timerperiod As Integer = CInt(mdblOlgaTimeStepTimeOut)
        isWaiting = boolWait
        ' Forcing True means the loop always polls at least once, whatever the caller passed in.
        isWaiting = True

        Dim PollTime As Integer = Environment.TickCount

        If (opc_object.getServerState() <> ServerState.Running) Then
            OlgaSimulateTime = False
            RaiseEvent OLGAServerDisconnected()
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        While isWaiting
            opc_object.GetTagValue(list_tag(State))
            If ((list_tag(State).Value.ToString = "STATE_RUNNING_READY") Or (list_tag(State).Value.ToString = "STATE_INITIALIZED")) Then

                isWaiting = False
                OlgaSimulateTime = True
                GetServerData(OutputTableData)
                RaiseEvent FinishRunOlga()
            ElseIf (Environment.TickCount - PollTime) > (timerperiod * 1000) Then
                isWaiting = False
                OlgaSimulateTime = False
                Dim error_string As String
                ' Uses the value last cached on the time tag, which may be from the read in
                ' `OlgaSetEndTime`, alongside the accumulated `TIME`.
                error_string = "TIMEOUT Occured Olga time is : " & list_tag(GlobalTime).Value & "TIME EXPECTED:: " & TIME

                Parent.ReportError(error_string)
            End If

        End While


    End Function
    ''' <summary>
    ''' Each entry is split at its last space: the text before it names the object, and the whole
    ''' entry decides the branch by containing "NODE". For example, "PIPE-1 NODE" looks for NODE
    ''' tags containing "PIPE-1.DP". The derivative tags found across all entries must add up to
    ''' `Size`; only then are all of them zeroed on the server.
    ''' </summary>
    Public Function SetupDerivatives(ByRef DerivativeName() As String, ByRef Size As Integer) As Boolean
        If (opc_object.getServerState() <> ServerState.Running) Then
            SetupDerivatives = False
            RaiseEvent OLGAServerDisconnected()
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        Dim start_tag As Integer = 0
        Dim DerivateType As String = ""
        Dim ERROR_STRING As String = ""
        Dim nodeDerivateCount As Integer = 0

        Dim sourceDerivateCount As Integer = 0
        Dim foundDerivative As New List(Of String)
        For i = 0 To DerivativeName.Length - 1
            Dim nameString As String = ""
            Dim index As Integer = 0
            index = DerivativeName(i).LastIndexOf(" ")
            nameString = DerivativeName(i).Substring(0, index)
            foundDerivative.Clear()
            If (DerivativeName(i).Contains("NODE")) Then
                DerivateType = "NODE"
                For start_tag = 0 To list_tag.Count - 1
                    If (list_tag(start_tag).ClassType.ToString() = DerivateType And (list_tag(start_tag).Tag.Contains(nameString & ".DP"))) Then
                        nodeDerivateCount = nodeDerivateCount + 1
                        Dim tempTagName As String = list_tag(start_tag).Tag
                        Dim lastIndex As Integer = tempTagName.LastIndexOf(".")
                        tempTagName = tempTagName.Substring(lastIndex + 1)
                        foundDerivative.Add(tempTagName)
                    End If
                Next
                ' Missing suffixes are collected here but reported only if the total count check
                ' below fails.
                If (Not (foundDerivative.Contains(NODE_DERIVATE_1))) Then
                    ERROR_STRING = ERROR_STRING & DerivativeName(i) & " needs to Expose: " & " " & "DPDGG" & vbNewLine
                End If
                If (Not (foundDerivative.Contains(NODE_DERIVATE_2))) Then
                    ERROR_STRING = ERROR_STRING & DerivativeName(i) & " needs to Expose: " & " " & "DPDGLTHL" & vbNewLine
                End If
                If (Not (foundDerivative.Contains(NODE_DERIVATE_3))) Then
                    ERROR_STRING = ERROR_STRING & DerivativeName(i) & " needs to Expose: " & " " & "DPDGLTWT" & vbNewLine
                End If

            Else
                DerivateType = "SOURCE"
                For start_tag = 0 To list_tag.Count - 1
                    If (list_tag(start_tag).ClassType.ToString() = DerivateType And (list_tag(start_tag).Tag.Contains(nameString & ".DG"))) Then
                        sourceDerivateCount = sourceDerivateCount + 1
                        Dim tempTagName As String = list_tag(start_tag).Tag
                        Dim lastIndex As Integer = tempTagName.LastIndexOf(".")
                        tempTagName = tempTagName.Substring(lastIndex + 1)
                        foundDerivative.Add(tempTagName)
                    End If
                Next
                If (Not (foundDerivative.Contains(SOURCE_DERIVATE_1))) Then
                    ERROR_STRING = ERROR_STRING & DerivativeName(i) & " needs to Expose: " & " " & "DGGDP" & vbNewLine
                End If
                If (Not (foundDerivative.Contains(SOURCE_DERIVATE_2))) Then
                    ERROR_STRING = ERROR_STRING & DerivativeName(i) & " needs to Expose: " & " " & "DGLTHLDP" & vbNewLine
                End If
                If (Not (foundDerivative.Contains(SOURCE_DERIVATE_3))) Then
                    ERROR_STRING = ERROR_STRING & DerivativeName(i) & " needs to Expose: " & " " & "DGLTWTDP" & vbNewLine
                End If
            End If
        Next
        ' For example, two NODE entries with three derivative tags each give 6, so `Size` must be
        ' 6. A mismatch reports the collected text and returns False.
        If (nodeDerivateCount + sourceDerivateCount) = Size Then
            For i = 0 To DerivativeName.Length - 1
                Dim nameString As String = ""
                Dim index As Integer = 0
                index = DerivativeName(i).LastIndexOf(" ")
                nameString = DerivativeName(i).Substring(0, index)
                If (DerivativeName(i).Contains("NODE")) Then
                    DerivateType = "NODE"
                    For start_tag = 0 To list_tag.Count - 1
                        ' This second pass matches tags by name only, not by class, so any tag
                        ' containing the same ".DP" or ".DG" pattern is also set to 0.
                        If (list_tag(start_tag).Tag.Contains(nameString & ".DP")) Then
                            list_tag(start_tag).Value = 0
                            opc_object.SetTagValue(list_tag(start_tag))
                        End If
                    Next
                Else
                    DerivateType = "SOURCE"
                    For start_tag = 0 To list_tag.Count - 1
                        If (list_tag(start_tag).Tag.Contains(nameString & ".DG")) Then
                            list_tag(start_tag).Value = 0
                            opc_object.SetTagValue(list_tag(start_tag))
                        End If
                    Next
                End If
            Next
            Return True
        End If
        Parent.ReportError(ERROR_STRING)
        Return False
    End Function
    ''' <summary>
    ''' Writes the file name tag before the command flag, so the name is already set on the server
    ''' when the load command is raised.
    ''' </summary>
    Public Function LoadSnap(ByRef fileName As String) As Boolean
        If (opc_object.getServerState() <> ServerState.Running) Then
            LoadSnap = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        list_tag(LoadSnapFile).Value = fileName
        list_tag(LoadSnapNumber).Value = True
        opc_object.SetTagValue(list_tag(LoadSnapFile))
        opc_object.SetTagValue(list_tag(LoadSnapNumber))
        Return True
    End Function
    ''' <summary>
    ''' Same order as `LoadSnap`: file name first, then the save command flag.
    ''' </summary>
    Public Function SaveSnap(ByRef fileName As String) As Boolean
        list_tag(SaveSnapFile).Value = fileName
        list_tag(SaveSnapNumber).Value = True
        opc_object.SetTagValue(list_tag(SaveSnapFile))
        opc_object.SetTagValue(list_tag(SaveSnapNumber))
        Return True
    End Function
    ''' <summary>
    ''' Writes `value` to the first tag whose name contains ".INPUTLOG"; returns False if there is
    ''' none.
    ''' </summary>
    Public Function SetLogging(ByVal value As Integer) As Boolean
        Dim start_tag As Integer = 0
        Dim boolreturn As Boolean = False
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).Tag.Contains(".INPUTLOG")) Then
                list_tag(start_tag).Value = value
                opc_object.SetTagValue(list_tag(start_tag))
                boolreturn = True
                Exit For
            End If
        Next
        Return boolreturn
    End Function
    ''' <summary>
    ''' Raises the first tag containing ".Stop". It resets `GlobalTime` so the next `GetSimTime`
    ''' searches for the time tag again, then raises the disconnected event. Returns the default
    ''' False when no stop tag exists.
    ''' </summary>
    Public Function CloseConnection() As Boolean
        Dim start_tag As Integer = 0
        For start_tag = 0 To list_tag.Count - 1
            If (list_tag(start_tag).Tag.Contains(".Stop")) Then
                list_tag(start_tag).Value = True
                opc_object.SetTagValue(list_tag(start_tag))
                GlobalTime = 0
                RaiseEvent OLGAServerDisconnected()
                Return True
            End If
        Next
    End Function
    ''' <summary>
    ''' Moves the external clock forward by the gap between `simTime` and the server's current time.
    ''' For example, current 100 s and requested 160 s adds 60 seconds. Only a positive gap is
    ''' applied; otherwise, or when the time tag is not found, it returns the default False.
    ''' </summary>
    Public Function SetSimTime(ByVal simTime As Double) As Boolean
        Dim timeDifference As Double
        Dim currentClockTime As Double
        Dim olgaClockTime As DateTime
        If (GetSimTime(currentClockTime)) Then
            timeDifference = simTime - currentClockTime
        End If
        ' `And` evaluates both sides, so the clock tag is read even when the gap is not positive.
        If (GetOLGAExtClockTime(olgaClockTime) And timeDifference > 0) Then
            SetOLGAExtClockTime(olgaClockTime.AddSeconds(timeDifference))
            Return True
        End If
    End Function
    ''' <summary>
    ''' Reads the external clock tag fresh from the server and returns its value as a DateTime.
    ''' </summary>
    Public Function GetOLGAExtClockTime(ByRef OLGAExtClockTime As DateTime) As Boolean
        If (opc_object.getServerState() <> ServerState.Running) Then
            GetOLGAExtClockTime = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        opc_object.GetTagValue(list_tag(ExternalClockIndex))
        OLGAExtClockTime = list_tag(ExternalClockIndex).Value
        Return True
    End Function
    ''' <summary>
    ''' Locates the time tag on first use, caches its index in `GlobalTime` and reads it. Later
    ''' calls read the cached index directly. The tag value must be a boxed Double for the
    ''' DirectCast. Returns False if no tag name contains ".TIME".
    ''' </summary>
    Public Function GetSimTime(ByRef time As Double) As Boolean
        Dim start_tag As Integer = 0
        If (opc_object.getServerState() <> ServerState.Running) Then
            GetSimTime = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        GetSimTime = False

        Dim currenttime As Object = Nothing
        If GlobalTime = 0 Then
            For start_tag = 0 To list_tag.Count - 1
                If (list_tag(start_tag).Tag.Contains(".TIME")) Then
                    GlobalTime = start_tag
                    opc_object.GetTagValue(list_tag(start_tag))
                    currenttime = list_tag(start_tag).Value
                    time = DirectCast(currenttime, Double)
                    Return True
                End If
            Next
        Else
            opc_object.GetTagValue(list_tag(GlobalTime))
            currenttime = list_tag(GlobalTime).Value
            time = DirectCast(currenttime, Double)
            Return True
        End If

    End Function
    ''' <summary>
    ''' Overwrites the external clock with an absolute time, unlike `OlgaSetEndTime`, which adds an
    ''' interval.
    ''' </summary>
    Public Function SetOLGAExtClockTime(ByVal time As DateTime) As Boolean
        If (opc_object.getServerState() <> ServerState.Running) Then
            SetOLGAExtClockTime = False
            MessageBox.Show("Server is Not Running")
            Throw New System.Exception("An exception has occurred.")
        End If
        list_tag(ExternalClockIndex).Value = time
        opc_object.SetTagValue(list_tag(ExternalClockIndex))
        Return True
    End Function
    Public Property IsTracingClient() As Boolean
        Get
            Return mboolTrace
        End Get
        Set(ByVal Data As Boolean)
            mboolTrace = Data
        End Set
    End Property
    Public Property TraceFilePath() As String
        Get
            Return mstrTraceFilePath
        End Get
        Set(ByVal Data As String)
            mstrTraceFilePath = Data
        End Set
    End Property

    Public Property TCPTimeOut() As Double
        Get
            Return mdblTCPTimeOut
        End Get
        Set(ByVal Data As Double)
            mdblTCPTimeOut = Data
        End Set
    End Property
    Public Property OlgaTimeStepTimeOut() As Double
        Get
            Return mdblOlgaTimeStepTimeOut
        End Get
        Set(ByVal Data As Double)
            mdblOlgaTimeStepTimeOut = Data
        End Set
    End Property

    ''' <summary>
    ''' Forwards to `Parent` only when one is set; otherwise the message is dropped.
    ''' </summary>
    Public Sub ReportError(ByRef message As [String])
        If Parent IsNot Nothing Then
            Parent.ReportError((message))
        End If
    End Sub
End Class
End Namespace
