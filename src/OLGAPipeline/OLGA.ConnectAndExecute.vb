' Connects the OLGA block to its OPC server and prepares the model. It polls whether the named
' server is running, sleeping one second after each failed check, up to the configured number of
' attempts, and then connects through the OLGA client. Once connected, it loads the input file
' and, if auto-load is on, the snapshot, then moves the status from InputFileLoaded to
' ServerReady.
Namespace OLGAPipeline
Partial Public Class OLGA



    Public Sub ConnectServer()

        ' The attempt count is copied so the loop can count it down; zero or less skips the
        ' running check and goes straight to the connect call.
        connectionAttempt = CInt(mirvNumConnectionAttempts.Value)

        'Check whether the Opc Server Name is entered
        If String.IsNullOrEmpty(mitvServerName.Value) Then
            ReportError("Please Select a Server before connecting")
            Exit Sub
        End If

        Do While connectionAttempt > 0
            'Check whether the Server is Running
            If Not AspenTech.AspenOPCSimClient.AspenOPCClient.isServerRunning(mitvServerName.Value) Then
                connectionAttempt -= 1
                Threading.Thread.Sleep(1000)
                mobjContainer.WaitForTurn()
                ' With 3 attempts, the check runs at most three times, and the call ends after
                ' about three seconds.
                If connectionAttempt = 0 Then
                    mstrTraceMsg = "Could not connect to the Server. Attempted connecting to the server : " & mirvNumConnectionAttempts.Value & " times"
                    ReportError(mstrTraceMsg)
                    Exit Sub
                End If
            Else 'Server is Running
                Exit Do
            End If
        Loop

        'Connect to the sever
        If Not mobjOlgaClient.ConnectOpcServer(mitvServerName.Value) Then
            ReportError("Could Not Connect to the Server :: " & mitvServerName.Value)
            Exit Sub
        End If

        'Once Connected, set the appropriate variables
        If mobjOlgaClient.IsOLGAConnected() Then
            mirvIsConnected.Value = ConnectionState_enum.Connected
            Dim objFSO As New Scripting.FileSystemObject
            'Set the Load File and Load SnapShot variables appropriately
            If Not objFSO.FileExists(mitvOlgaModelPath.Value & "\" & mitvOlgaInputFile.Value) Then
                ReportError("File Not Present at :: " & mitvOlgaModelPath.Value & " Path")
                ' Loading stays enabled only while the input file is missing.
                mirvCanLoadFile.Value = ControlState_enum.On
            Else
                LoadOLGAFile()
                mirvCanLoadFile.Value = ControlState_enum.Off
            End If

            ' A missing snapshot is reported but does not stop the status change below.
            If mirvAutoLoadSS.Value = ControlState_enum.On Then
                If objFSO.FileExists(mitvOlgaModelPath.Value & "\" & mitvOlgaSnapshotFile.Value) Then
                    LoadSnapShot()
                Else
                    ReportError("File Not Present at :: " & mitvOlgaModelPath.Value & " Path")
                End If
            End If
            'Once the File Is loaded, move the status to ServerReady
            If menumOlgaStatus = OlgaStatus_enum.InputFileLoaded Then menumOlgaStatus = OlgaStatus_enum.ServerReady
        End If
    End Sub

    Public Sub Execute(ByRef Forgetting As Boolean)
        ' Any runtime error in this method is reported with the method name.
        On Error GoTo ErrHandler
        If Forgetting Then Exit Sub

        Exit Sub
ErrHandler:
        ReportError("METHOD -- Execute: " & Err.Description)
    End Sub
End Class
End Namespace
