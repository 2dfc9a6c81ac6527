Imports System.Reflection
Imports TFS_DOORS_addin

''' <summary>
''' Wraps the DOORS DXL COM object, which is created on first use and dropped by setting it to
''' Nothing. Failures come back through errorMessage, and callers test for the exact text "Could Not
''' Connect To DOORS".
''' </summary>
Public Class DOORSTFSBridge
    Private _doorsTypeLibrary As DoorsTypeLibrary.DoorsDXL = Nothing 'The type library for DOORS instance
    Private _addinManager As AddinManager = New AddinManager()

    ''' <summary>
    ''' Connects the specified errormessage in ref.
    ''' </summary>
    ''' <param name="timesTried">Current opention count of DOORS.</param>
    ''' <param name="errorMessage">The errormessage in ref.</param>
    ''' <returns></returns>
    Public Function Connect(ByRef timesTried As Integer, ByRef errorMessage As String) As Boolean
        Dim connected As Boolean = False
        Dim tempResult As String = String.Empty

        ' Increase the count for DOORS connections
        _addinManager.WriteInformationLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNTRIED + " " +
                                     timesTried.ToString() + " " + My.Resources.TIMES)

        ' Only counts 0, 1 and 2 are allowed, which gives three attempts.
        If (timesTried > 2) Then
            errorMessage = "Could Not Connect To DOORS"
            Return connected
        End If

        If _doorsTypeLibrary Is Nothing Then
            ' Connecting to DOORS
            _doorsTypeLibrary = New DoorsTypeLibrary.DoorsDXL
            Try

                tempResult = _doorsTypeLibrary.result

                ' If result is "OK", then it means the current DOORS instance is not completed requested task(s).
                If tempResult.Equals("OK") Then
                    ' Wait till the current DOORS instance completes the existing tasks
                    While tempResult.Equals("OK")
                        tempResult = _doorsTypeLibrary.result
                    End While
                End If

                connected = True
            Catch ex As Exception
                ' If an error is thrown, then DOORS is not connecting
                DoorsDisConnect()
                errorMessage = "Could Not Connect To DOORS"
                Return connected
            End Try

        Else
            connected = True
        End If
        Return connected

    End Function

    ''' <summary>
    ''' Used to run the DOORS commands.
    ''' </summary>
    ''' <param name="command">Command to run.</param>
    ''' <param name="doDisconnect">Boolean value for disconnect.</param>
    ''' <param name="timesTried">Current connection count.</param>
    ''' <param name="errorMessage">The error message.</param>
    Private Sub CallDOORS(ByVal command As String, ByVal doDisconnect As Boolean, ByRef timesTried As Integer,
                          ByRef errorMessage As String)
        ' Retries come from the recursive call below. A failed runStr drops the connection and
        ' recurses with timesTried + 1, so the command runs at most three times (0, 1, 2). At 3
        ' the sentinel is set, and each outer level still logs its own error.
        If (timesTried > 2) Then
            errorMessage = "Could Not Connect To DOORS"
            Return
        End If
        _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(),
                                      My.Resources.CALLDOORS + " " + command)

        If Connect(0, errorMessage) Then
            Try
                _doorsTypeLibrary.runStr(command)
            Catch ex As Exception
                If (_doorsTypeLibrary IsNot Nothing) Then
                    DoorsDisConnect()
                    CallDOORS(command, doDisconnect, timesTried + 1, errorMessage)
                End If
                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(),
                                           My.Resources.RUNNINGDOORSCOMMANDERROR + " " +
                                           command + ex.Message.ToString())
            End Try
        End If

        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return
        End If

        If doDisconnect Then
            DoorsDisConnect()
        End If
    End Sub

    ''' <summary>
    ''' Disconnects from DOORS.
    ''' </summary>
    Private Sub DoorsDisConnect()
        If (_doorsTypeLibrary IsNot Nothing) Then
            _doorsTypeLibrary = Nothing
            _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.DISCONNECTINGDOORS)
        End If
    End Sub

    ''' <summary>
    ''' Escapes backslashes and quotes of a value that is placed inside a DXL string literal.
    ''' </summary>
    ''' <param name="value">The value to escape.</param>
    ''' <returns>The escaped value</returns>
    Private Function EscapeDxlArgument(ByVal value As String) As String
        ' Backslashes must be doubled before quotes are escaped, or the backslashes added for
        ' quotes would be doubled too. Example: a"b\c becomes a\"b\\c.
        Dim escaped As String = Replace(value, "\", "\\")
        Return Replace(escaped, """", "\""")
    End Function

    ''' <summary>
    ''' Gets doors result.
    ''' </summary>
    ''' <param name="errorMessage">The error message.</param>
    ''' <returns>result</returns>
    Public Function GetDoorsResult(ByRef errorMessage As String) As String
        Dim result As String = String.Empty
        Dim errorCode As String = String.Empty
        errorMessage = String.Empty

        ' Connect to DOORS and wait till the DOORS result turns OK
        If Connect(0, errorMessage) Then

            Try
                result = _doorsTypeLibrary.result
                ' The result is cleared after reading so the next call does not see a stale value.
                _doorsTypeLibrary.result = String.Empty
            Catch ex As Exception
                DoorsDisConnect()
                errorMessage = "Could Not Connect To DOORS"

                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
            End Try

            ' Only the first five characters are compared, case-insensitively. For example,
            ' "WARNING: x" moves into errorMessage and leaves the result empty. "Null " includes
            ' its trailing space, and results shorter than five characters are returned unchanged.
            If (Len(result) >= 5) Then
                errorCode = Left(result, 5)

                If StrComp(errorCode, "ERROR", CompareMethod.Text) = 0 Or
                 StrComp(errorCode, "WARNI", CompareMethod.Text) = 0 Or
                 StrComp(errorCode, "CONTI", CompareMethod.Text) = 0 Or
                 StrComp(errorCode, "CANCE", CompareMethod.Text) = 0 Or
                 StrComp(errorCode, "Null ", CompareMethod.Text) = 0 Or
                 StrComp(errorCode, "SKIPP", CompareMethod.Text) = 0 Then

                    errorMessage = result
                    result = String.Empty
                End If
            End If

        ElseIf (errorMessage.Equals("Could Not Connect To DOORS") = True) Then

            Return result
        Else
            _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
        End If
        _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.GETDOORSRESULTS + " " +
                                              result + "   " + My.Resources.ERRORS + " " + errorMessage)
        Return result

    End Function

    ''' <summary>
    ''' Creates link between DOORS requirement and TFS WorkItem.
    ''' </summary>
    ''' <param name="doorsURI">DOORS requirement's URI.</param>
    ''' <param name="workItem">TFS WorkItem object.</param>
    ''' <param name="workItemUrl">TFS WorkItem URI</param>
    ''' <param name="synchCode">Synchronization Code for WorkItemLink.</param>
    ''' <param name="errorMessage">Error Message by reference.</param>
    ''' <returns>Boolean indicating whether opertion was successful.</returns>
    Public Function CreateWorkItemLink(
        ByVal doorsURI As String, ByVal workItem As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem,
        ByVal workItemUrl As String, ByVal synchCode As Integer, ByRef errorMessage As String) As Boolean

        Dim doorsCommand As String = String.Empty
        Dim workItemDesc As String = String.Empty

        ' DumpWITDataForDOORS for creating WorkItemRequirement Associations
        DumpWitDataForDoors(workItem, errorMessage)

        If errorMessage.Equals("Could Not Connect To DOORS") = True Then

            ' If connection to DOORS cannot be established, then return null value for requirement info
            _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
            Return False
        End If

        workItemDesc = "Collection Name: " & workItem.Store.TeamProjectCollection.CatalogNode.Resource.DisplayName _
         & ", TFS WorkItem ID: " & workItem.Id.ToString()
        ' Example: tfsApi_createWorkItemLink("uri","Collection Name: Coll, TFS WorkItem ID:
        ' 42","url",3,0,0). The last two arguments are always 0.
        doorsCommand = "tfsApi_createWorkItemLink(""" & EscapeDxlArgument(doorsURI) & """,""" &
         EscapeDxlArgument(workItemDesc) & """,""" & EscapeDxlArgument(workItemUrl) & """," &
         synchCode.ToString() & ",0,0)"

        ' Passing False keeps the connection open, because the command's answer is read from the
        ' same DOORS object right after.
        CallDOORS(doorsCommand, False, 0, errorMessage)

        If (errorMessage.Length > 0 AndAlso errorMessage.Equals("Could Not Connect To DOORS") = True) Then
            ' If connection to DOORS cannot be established, then return null value for requirement info
            Return False
        End If

        Return GetResultFromDOORS(errorMessage)

    End Function

    ''' <summary>
    ''' Gets the result from doors command
    ''' </summary>
    ''' <param name="errorMessage">ErrorMessage variable in reference</param>
    ''' <returns>Result as boolean</returns>
    Public Function GetResultFromDOORS(ByRef errorMessage As String) As Boolean
        Dim doorResult As String = String.Empty
        Dim result As Boolean = False
        ' The outcome is True for no error with a result of "true" or empty, and for an error
        ' containing WARNING, CONTINUE or SKIPPED. ERROR, CANCEL, Null and any other result such
        ' as "false" give False.
        doorResult = GetDoorsResult(errorMessage)
        If errorMessage.Equals("Could Not Connect To DOORS") = True Then
            Return False
        End If

        If errorMessage.Length = 0 Then
            If doorResult.Equals("true",
                            StringComparison.OrdinalIgnoreCase) Or doorResult.Length = 0 Then
                result = True
            End If
        ElseIf InStr(errorMessage, "WARNING", CompareMethod.Text) > 0 Or
                InStr(errorMessage, "CONTINUE", CompareMethod.Text) > 0 Or
                InStr(errorMessage, "SKIPPED", CompareMethod.Text) > 0 Then
            result = True
        End If
        Return result

    End Function

    ''' <summary>
    ''' After request from DOORS is processed set result back to DOORS if operation performed successfully.
    ''' </summary>
    ''' <param name="workITemData">WorkItemData value return after processing the request from DOORS,</param>
    ''' <param name="errorMessage">Errormessage value return sucessfully</param>
    Public Sub SetResult(ByVal workITemData As String, ByRef errorMessage As String)
        Dim result As String = String.Empty

        errorMessage = String.Empty
        ' Connect to DOORS and check errormessage
        If Connect(0, errorMessage) Then
            Try
                ' The order is backslash, then quote, then CRLF to LF. Example: a\b followed by
                ' CRLF becomes a\\b followed by LF. A lone CR is left unchanged.
                result = AddEscapeCharecter(workITemData)

                _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(),
                                                      My.Resources.SETTINGDOORSRESULT + result)
                _doorsTypeLibrary.result = result
            Catch ex As Exception
                ' A failure while setting the result is reported as a lost DOORS connection.
                ' AddinException instances are not logged here.
                errorMessage = "Could Not Connect To DOORS"
                If (TypeOf ex Is AddinException) = False Then
                    _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), ex.Message)
                End If
            End Try
        End If

        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return
        End If

    End Sub

    ''' <summary>
    ''' Add escape chareceter to make ready for DOORS to read the file name
    ''' </summary>
    ''' <param name="workItemData">The workItemData variable which escaped character added</param>
    ''' <returns>Return the text with escaped character</returns>
    Public Function AddEscapeCharecter(ByVal workItemData As String) As String
        Dim result As String = workItemData
        ' Ensure the escape character of "\" is added to workItemData
        result = Replace(result, "\", "\\")

        ' Ensure the escape character of quote (") is added to workItemData
        result = Replace(result, """", "\""")

        ' Ensure carriage return line feed "\r\n" is converted to "\n" 
        ' And when the TextReader in DOORS reads back the result when set then it is
        ' converted again to system specific line termination sequence i.e for windows "\r\n"
        result = Replace(result, vbCrLf, vbLf)

        Return result
    End Function

    ''' <summary>
    ''' Retrieve requirement information from the DOORS store.
    ''' </summary>
    ''' <param name="URI">DOORS URI</param>
    ''' <param name="mapType">Mapping typw</param>
    ''' <param name="errorMessage">ErrorMessage value in reference</param>
    ''' <returns>
    ''' returns result with requirement info. in case of failure to retrieve requirement, the mehod returns 
    ''' empty string and sets the errorMessage value appropriately.
    ''' </returns>
    Public Function GetRequirementInfo(ByVal URI As String, ByVal mapType As Integer, ByRef errorMessage As String) As String
        Dim result As String = String.Empty
        Dim doorsCommand As String = String.Empty

        Try
            ' Str puts a leading space before non-negative numbers. A mapType of 2 gives
            ' tfsApi_getRequirementInfo("uri", 2).
            doorsCommand = "tfsApi_getRequirementInfo(""" & EscapeDxlArgument(URI) & """," + Str(mapType) + ")"

            ' Trying to retrieve requirement information from the DOORS store.
            CallDOORS(doorsCommand, False, 0, errorMessage)

            If (errorMessage.Equals("Could Not Connect To DOORS") = True) Then

                ' If connection to DOORS cannot be established, then return null value for requirement info
                Return result
            End If

            result = GetDoorsResult(errorMessage)

            ' Check whether result is null
            If (String.IsNullOrEmpty(result) = True) Then

                ' Trying to retrieve requirement information from the DOORS store a second time
                doorsCommand = "tfsApi_getRequirementInfo(""" & EscapeDxlArgument(URI) & """," + Str(mapType) & ")"

                CallDOORS(doorsCommand, False, 0, errorMessage)

                If (errorMessage.Equals("Could Not Connect To DOORS") = True) Then

                    ' If connection to DOORS cannot be established, then return null value for requirement info
                    Return result
                End If
                ' Get the requirement information from the DOORS store for the second time
                result = GetDoorsResult(errorMessage)
            End If

        Catch ex As Exception
            errorMessage = ex.Message.ToString()
            If (TypeOf ex Is AddinException) = False Then
                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Sets the batch task's operation result in DOORS.
    ''' </summary>
    ''' <param name="resultMessage">The result message to be set in DOORS module.</param>
    Public Sub SetBatchTaskOperationResult(ByVal resultMessage As String)

        Dim doorsCommand As String = String.Empty
        Dim errorMessage As String = String.Empty
        doorsCommand = "tfs_BatchTaskResult(""" & EscapeDxlArgument(resultMessage) & """)"

        ' Only the connection sentinel is checked here. The command's result is never read back.
        CallDOORS(doorsCommand, False, 0, errorMessage)
        If (errorMessage.Length > 0 AndAlso errorMessage.Equals("Could Not Connect To DOORS") = True) Then
            Return
        End If

    End Sub

    ''' <summary> Dump WIT data for doors
    ''' </summary>
    ''' <param name="workItem">workItem in which currently work doing </param>
    ''' <param name="errorMessage">errorMessage as variable in reference </param>
    Private Sub DumpWitDataForDoors(ByVal workItem As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem,
                                    ByRef errorMessage As String)
        Dim witData As String = String.Empty
        Dim fieldValue As String = String.Empty

        Dim field As Microsoft.TeamFoundation.WorkItemTracking.Client.Field = Nothing

        ' Each field becomes "Name:::value::::" plus CRLF, e.g. "ID:::42::::". Convert.ToString
        ' turns a null value into an empty string, so such fields still produce an entry with an
        ' empty value.
        For Each field In workItem.Fields
            fieldValue = String.Empty

            ' avoid dumping description in fields for excel batch task creation workflow
            If (field.Name.Equals("Description") = False) Then
                Try
                    fieldValue = Convert.ToString(field.Value)
                    If fieldValue IsNot Nothing Then
                        witData = witData & field.Name & ":::" & fieldValue & "::::" & vbCrLf
                    End If
                Catch ex As Exception
                    If (TypeOf ex Is AddinException) = False Then
                        _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(),
                                                       My.Resources.DUMPWITDATAERROR + " " +
                                                       Convert.ToString(field.Name) + ex.Message.ToString())
                    End If

                End Try
            End If
        Next

        ' Adding description field dump at the end
        If workItem.Fields.Contains("Description") = True Then
            field = workItem.Fields("Description")
            ' Description goes last, after a "<TEXT>" line and without a terminator, because its
            ' text can span several lines.
            witData = witData + "<TEXT>" & vbCrLf
            witData = witData + Convert.ToString(field.Value)
        End If

        '  Call DOORS after updating the workitem result
        SetResult(witData, errorMessage)

        If (errorMessage.Equals("Could Not Connect To DOORS") = True) Then
            Return
        End If
    End Sub

End Class
