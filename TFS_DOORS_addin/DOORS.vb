' Drives a DOORS client through its DXL automation object, sending DXL function calls as text and
' exchanging data with them through the object's single result property. Interactive paths go
' through Connect, which creates the automation object on demand and asks the user whether to
' retry when that fails. In those paths each operation is a CallDOORS, which runs the command,
' followed by a GetDoorsResult, which reads and clears the reply. Batch paths first launch a
' hidden DOORS process with StartDoors(databaseLocation, userName, password) and attach with
' ConnectInBatchMode; they then run commands directly, checking the stored process before each
' step. Work item fields are flattened into text and placed in the result property before the link
' command runs, and the literal "Could Not Connect To DOORS" is the shared signal that makes
' callers stop early.
Imports System.Globalization
Imports Microsoft.Win32
Imports System.Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports DoorsTypeLibrary
Imports TFS_DOORS_addin.Utils
Imports System.Reflection
Imports System.Resources
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
''' <summary>
''' Holds one automation handle and one stored process per instance. The methods that pair a command
''' with the read of its result take _lockObject, so two threads cannot interleave on the shared
''' result property.
''' </summary>
Public Class DOORS

    Dim _isDoorsStop As Boolean = False
    ''' <summary>
    ''' Shared DXL automation handle, where Nothing means disconnected. Connect, ConnectInBatchMode
    ''' and IsDoorsConnected create a new one on demand, and DoorsDisConnect drops it.
    ''' </summary>
    Dim _doorsTypeLibrary As DoorsDXL = Nothing
    ''' <summary>
    ''' Set only by the batch-mode StartDoors. The batch methods read HasExited on it, so they need
    ''' that StartDoors call to have run first.
    ''' </summary>
    Dim _doorsProcess As Process = Nothing
    Private ReadOnly _lockObject As New Object()
    ' Constants (synchronization code)
    Enum DRS_SYNCH_SERIES
        FirstAndLastInSeries = 0
        FirstInSeries = 1
        DuringSeries = 2
        LasInSeries = 3
    End Enum
    Public Const TFS2DRS = 1
    Public Const DRS2TFS = 2
    Public Const DRS2TFS_REALTIME = 3

    ''' <summary>
    ''' Logging helper used for verbose, information and error messages and for localized message
    ''' text.
    ''' </summary>
    Private _addinManager As New AddinManager

#Region "Public Methods"

    ''' <summary>
    ''' Method used to create workitem in DOORS
    ''' </summary>
    ''' <param name="doorsURI"></param>
    ''' <param name="workItem"></param>
    ''' <param name="workItemUrl"></param>
    ''' <param name="synchCode"></param>
    ''' <param name="seriesCode"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateWorkItemLink(ByVal doorsURI As String, ByVal workItem As WorkItem, ByVal workItemUrl As String, ByVal synchCode As Integer, ByVal seriesCode As DRS_SYNCH_SERIES, ByRef errorMessage As String) As Boolean
        ' The dump, the command and the result read all run under the lock, so another thread
        ' cannot overwrite the result property between them.
        SyncLock _lockObject
            Dim command As String = String.Empty
            Dim seriesValue As Integer
            Dim doorsId As String = String.Empty
            ' Implicit enum-to-integer conversion; for example, FirstInSeries becomes 1 in the
            ' command text.
            seriesValue = seriesCode
            _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.CREATEWITLINK + " " + workItem.Id.ToString() + My.Resources.REV + " " + workItem.Rev.ToString())
            ' Field data is written only at the start of a series or for a one-item series, so
            ' calls with DuringSeries or LasInSeries send only the link command.
            If seriesCode = DRS_SYNCH_SERIES.FirstInSeries Or seriesCode = DRS_SYNCH_SERIES.FirstAndLastInSeries Then
                DumpWitDataForDoors(workItem, errorMessage)
            End If
            ' errorMessage must not be Nothing on entry, because when no dump runs this check
            ' reads the caller's value unchanged.
            If errorMessage.Equals("Could Not Connect To DOORS") Then
                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
                Return False
            End If
            ' For example, collection "DefaultCollection" and work item 42 give "Collection Name:
            ' DefaultCollection, TFS WorkItem ID: 42".
            doorsId = "Collection Name: " + workItem.Store.TeamProjectCollection.CatalogNode.Resource.DisplayName + ", TFS WorkItem ID: " + workItem.Id.ToString()
            ' Each text argument is escaped and quoted. With synchCode 1 and FirstInSeries the
            ' call ends in ",1,1,0)", and the trailing 0 marks the interactive path, where the
            ' batch variant sends 1.
            command = "tfsApi_createWorkItemLink(" + """" + EscapeDxlString(doorsURI) + """" + "," + """" + EscapeDxlString(doorsId) + """" + "," + """" + EscapeDxlString(workItemUrl) + """" + "," + synchCode.ToString() + "," + seriesValue.ToString() + ",0)"
            ' doDisconnect False keeps the automation handle alive for the result read that
            ' follows.
            CallDOORS(command, False, 0, errorMessage)
            ' Errors other than the connection failure are only logged. The final outcome comes
            ' from GetResultFromDOORS, which re-derives errorMessage from the reply.
            If errorMessage.Length > 0 Then
                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
                If errorMessage.Equals("Could Not Connect To DOORS") Then
                    Return False
                End If
            End If
            Return GetResultFromDOORS(errorMessage)
        End SyncLock
    End Function

    ''' <summary>
    ''' Method used to create work item in batch mode
    ''' </summary>
    ''' <param name="doorsURI"></param>
    ''' <param name="workItem"></param>
    ''' <param name="workItemUrl"></param>
    ''' <param name="synchCode"></param>
    ''' <param name="seriesCode"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateWorkItemLinkInBatchMode(ByVal doorsURI As String, ByVal workItem As WorkItem, ByVal workItemUrl As String, ByVal synchCode As Integer, ByVal seriesCode As DRS_SYNCH_SERIES, ByRef errorMessage As String) As Boolean
        SyncLock _lockObject
            Dim command As String = String.Empty
            Dim seriesValue As Integer = seriesCode
            Dim doorsId As String = String.Empty
            Dim workItemdata As String = String.Empty
            Dim fieldVal As String = String.Empty
            Dim field As Field = Nothing
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.CREATEWITLINKINBATCHMODE + " " + workItem.Id.ToString() + My.Resources.REV + " " + workItem.Rev.ToString())
            ' Requires the batch StartDoors to have set _doorsProcess. Once DOORS has exited,
            ' nothing is sent and False is returned.
            If _doorsProcess.HasExited Then
                Return False
            End If
            If seriesCode = DRS_SYNCH_SERIES.FirstInSeries Or seriesCode = DRS_SYNCH_SERIES.FirstAndLastInSeries Then
                ' Builds the same text as DumpWitDataForDoors, one "Name:::value::::" line per
                ' field; for example, Title "Fix" and State "Active" give the lines
                ' "Title:::Fix::::" and "State:::Active::::".
                For Each field In workItem.Fields
                    fieldVal = String.Empty
                    ' Description is kept out of the loop so it can be appended last, after the
                    ' "<TEXT>" marker.
                    If Not field.Name.Equals("Description") Then
                        Try
                            ' Convert.ToString returns an empty string for a Nothing value, so an
                            ' empty field still produces a line with an empty value.
                            fieldVal = Convert.ToString(field.Value)
                            If fieldVal IsNot Nothing Then
                                workItemdata = workItemdata + field.Name + ":::" + fieldVal + "::::" + vbNewLine
                            End If
                        Catch ex As Exception
                            ' An AddinException is not logged here. Any other failure is logged,
                            ' and that field is left out of the text.
                            If TypeOf ex Is AddinException Then
                            Else
                                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.CREATEWITLINKINBATCHMODEERROR1 + Convert.ToString(field.Name) + ex.Message.ToString())
                            End If
                        End Try
                    End If
                Next
                ' For example, Description "Hello" adds "<TEXT>", a line break and "Hello" at the
                ' end, so everything after the marker is description text.
                If workItem.Fields.Contains("Description") Then
                    field = workItem.Fields("Description")
                    workItemdata += "<TEXT>" + vbNewLine
                    workItemdata += Convert.ToString(field.Value)
                End If
                ' Written without Connect, directly into the result property of the handle set up
                ' by ConnectInBatchMode.
                SetResultInBatchMode(workItemdata, errorMessage)
            End If
            ' errorMessage is reset only inside SetResultInBatchMode. For DuringSeries or
            ' LasInSeries the caller's own value is checked here and must not be Nothing.
            If errorMessage.Length > 0 Then
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), errorMessage)
                If errorMessage.Equals("Could Not Connect To DOORS") Then
                    Return False
                End If
            End If
            doorsId = "Collection Name: " + workItem.Store.TeamProjectCollection.CatalogNode.Resource.DisplayName + ", TFS WorkItem ID: " + workItem.Id.ToString()
            ' Same command as the interactive path, except that the last argument is 1.
            command = "tfsApi_createWorkItemLink(" + """" + EscapeDxlString(doorsURI) + """" + "," + """" + EscapeDxlString(doorsId) + """" + "," + """" + EscapeDxlString(workItemUrl) + """" + "," + synchCode.ToString() + "," + seriesValue.ToString() + ",1)"

            ' The command runs directly and its reply is not read. An exception here propagates to
            ' the caller instead of triggering a reconnect.
            _doorsTypeLibrary.runStr(command)
        End SyncLock
        ' True only means the command was sent without an exception.
        Return True
    End Function

    ''' <summary>
    ''' Methods to get the result from DOORS
    ''' </summary>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetResultFromDOORS(ByRef errorMessage As String) As Boolean
        ' Turns GetDoorsResult's reply and error text into a success flag.
        Dim result As Boolean = False
        Dim getResult As String = String.Empty
        getResult = GetDoorsResult(errorMessage)
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return False
        End If
        ' With no error, "true" in any letter case or an empty reply counts as success; for
        ' example, "false" or "42" gives False.
        If errorMessage.Length = 0 Then
            If getResult.Equals("true", StringComparison.OrdinalIgnoreCase) Or getResult.Length = 0 Then
                result = True
            End If
        ElseIf InStr(errorMessage, "WARNING", vbTextCompare) > 0 Or InStr(errorMessage, "CONTINUE", vbTextCompare) > 0 Or InStr(errorMessage, "SKIPPED", vbTextCompare) > 0 Then
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Method used to get the result from DOORS
    ''' </summary>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDoorsResult(ByRef errorMessage As String) As String
        Dim result As String = String.Empty
        Dim resultPrefix As String = String.Empty
        ' Reset so that only problems found during this read are reported.
        errorMessage = String.Empty
        If Connect(0, errorMessage) Then
            Try
                ' Reading and then clearing the property keeps a later read from returning this
                ' same reply again.
                result = _doorsTypeLibrary.result
                _doorsTypeLibrary.result = String.Empty
            Catch ex As Exception
                ' A failing read drops the handle, so the next Connect builds a new one.
                DoorsDisConnect()
                errorMessage = "Could Not Connect To DOORS"
                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
            End Try
            ' Replies shorter than five characters, such as "OK", are always returned as data.
            If Len(result) >= 5 Then
                resultPrefix = Left(result, 5)
                ' A reply whose first five characters match one of these prefixes, ignoring case,
                ' is moved to errorMessage and the returned value becomes empty. For example,
                ' "ERROR: module not open" gives a result of "" and that same text in
                ' errorMessage.
                If StrComp(resultPrefix, "ERROR", vbTextCompare) = 0 Or StrComp(resultPrefix, "WARNI", vbTextCompare) = 0 Or StrComp(resultPrefix, "CONTI", vbTextCompare) = 0 Or StrComp(resultPrefix, "CANCE", vbTextCompare) = 0 Or StrComp(resultPrefix, "Null ", vbTextCompare) = 0 Or StrComp(resultPrefix, "SKIPP", vbTextCompare) = 0 Then
                    errorMessage = result
                    result = ""
                End If
            End If
        Else
            ' A connection failure is passed up unchanged, with an empty result.
            If errorMessage.Equals("Could Not Connect To DOORS") Then
                Return result
            End If
            errorMessage = "No DOORS Connection."
            _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Method used to connect to Doors
    ''' </summary>
    ''' <param name="timesTried"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Connect(ByRef timesTried As Integer, ByRef errorMessage As String) As Boolean
        Dim result As Boolean = False
        Dim doorsResult As String = String.Empty

        _addinManager.WriteInformationLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNECTIONTRIED + " " + timesTried.ToString() + " " + My.Resources.TIMES)
        ' timesTried counts user-approved retries. Calls with 0, 1 and 2 each make an attempt and
        ' a call with 3 gives up, so there are at most three attempts.
        If timesTried > 2 Then
            errorMessage = "Could Not Connect To DOORS"
            Return result
        End If
        ' An existing handle is used without probing; only a newly created handle is tested by
        ' reading result.
        If _doorsTypeLibrary Is Nothing Then
            'Connect to DOORS
            _doorsTypeLibrary = New DoorsTypeLibrary.DoorsDXL
            Try
                ' Reading result is the first call on the new object, so a failure to reach DOORS
                ' surfaces here as an exception.
                doorsResult = _doorsTypeLibrary.result
                If doorsResult.Equals("OK") Then
                    MessageBox.Show(_addinManager.GetString("CONNECTMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Spins without any delay until the reply changes from "OK".
                    Do While (doorsResult.Equals("OK"))
                        doorsResult = _doorsTypeLibrary.result
                    Loop
                End If
                result = True
            Catch ex As Exception
                DoorsDisConnect()
                Dim Response As DialogResult
                Response = MessageBox.Show(_addinManager.GetString("CONNECTMESSAGE1"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If Response.Equals(Windows.Forms.DialogResult.Yes) Then
                    'User choose to Cancel operation
                    errorMessage = "Could Not Connect To DOORS"
                    Return result
                Else
                    ' Answering No retries by recursion with the count raised by one. The outcome
                    ' and errorMessage of the deepest call are what is returned.
                    result = Connect(timesTried + 1, errorMessage)
                End If
            End Try
        Else
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Method used to connect to Doors in batch mode
    ''' </summary>
    ''' <returns>boolean value if connected</returns>
    ''' <remarks></remarks>
    Public Function ConnectInBatchMode() As Boolean
        Dim result As Boolean = False
        Dim doorsResult As String = String.Empty
        _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNTRIEDINBATCHMODE)
        ' Same precondition as the other batch methods: _doorsProcess must have been set by the
        ' batch StartDoors.
        If _doorsProcess.HasExited Then
            Return False
        End If
        If _doorsTypeLibrary Is Nothing Then
            _doorsTypeLibrary = New DoorsTypeLibrary.DoorsDXL
            Try
                ' The reply is read before tfs_log runs, so the value logged and tested below is
                ' this earlier reading.
                doorsResult = _doorsTypeLibrary.result
                Dim dbPassword As String = String.Empty
                Dim command As String = "tfs_log(" + """" + dbPassword + """" + ")"
                _doorsTypeLibrary.runStr(command)
                _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.CONNECTDOORSINBATCHMODE & doorsResult)
                If doorsResult.Equals("OK") Then
                    ' Polls until the reply stops being "OK", logging on every pass.
                    Do While (doorsResult.Equals("OK"))
                        _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.CONNECTDOORSINBATCHMODE & doorsResult)
                        doorsResult = _doorsTypeLibrary.result
                    Loop
                End If
                result = True
                _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNCREATEDINBATCHMODE)
                Return result
            Catch ex As Exception
                ' On failure the handle is dropped and False is returned, without the user prompt
                ' that Connect shows.
                If TypeOf ex Is AddinException Then
                Else
                    _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.EXCEPTIONINRUNCOMMAND & ex.Message)
                End If
                DoorsDisConnect()
            End Try
        Else
            ' An existing handle is reused as is, with no probe.
            _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSTYPELIBRARYEXISTS)
            result = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Method to set the result
    ''' </summary>
    ''' <param name="workITemData"></param>
    ''' <param name="errorMessage"></param>
    ''' <remarks></remarks>
    Public Sub SetResult(ByVal workITemData As String, ByRef errorMessage As String)
        Dim escapedData As String = String.Empty
        errorMessage = String.Empty
        ' Connect may prompt the user when no handle exists. If it fails, nothing is written and
        ' errorMessage holds the connection error.
        If Connect(0, errorMessage) Then
            Try
                ' The text returned by AddEscapeCharecter is what gets written to DOORS; the raw
                ' text is never written.
                escapedData = AddEscapeCharecter(workITemData)
                _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.SETRESULT & escapedData)
                _doorsTypeLibrary.result = escapedData
            Catch ex As Exception
                errorMessage = "No DOORS Connection... " & "Exception: " & ex.Message
                If TypeOf ex Is AddinException Then
                Else
                    _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
                End If
            End Try
        End If
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return
        End If
    End Sub
    ''' <summary>
    ''' Method to set the result in batch mode
    ''' </summary>
    ''' <param name="workITemData"></param>
    ''' <param name="errorMessage"></param>
    ''' <remarks></remarks>
    Public Sub SetResultInBatchMode(ByVal workITemData As String, ByRef errorMessage As String)
        Dim escapedData As String = String.Empty
        errorMessage = String.Empty
        ' Only the process is checked here. If _doorsTypeLibrary is Nothing, the write throws and
        ' the failure is reported through errorMessage.
        If _doorsProcess.HasExited Then
            Return
        End If
        Try
            escapedData = AddEscapeCharecter(workITemData)
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.SETRESULT & escapedData)
            _doorsTypeLibrary.result = escapedData
        Catch ex As Exception
            errorMessage = "No DOORS Connection... " & "Exception: " & ex.Message
            If TypeOf ex Is AddinException Then
            Else
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), errorMessage)
            End If
        End Try
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return
        End If
    End Sub
    ''' <summary>
    ''' Method used to start DOORS
    ''' </summary>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function StartDoors(ByRef errorMessage As String) As Boolean
        ' The interactive start only attaches to a client through Connect, and does so under the
        ' lock.
        SyncLock _lockObject
            Return Connect(0, errorMessage)
        End SyncLock
    End Function

    ''' <summary>
    ''' Method used to get requirement and parent object information for a given URI.
    ''' </summary>
    ''' <param name="URI"></param>
    ''' <param name="mapType"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRequirementInfo(ByVal URI As String, ByVal mapType As Integer, ByRef errorMessage As String) As String
        Dim requirementInfo As String = String.Empty
        Dim command As String = String.Empty
        SyncLock _lockObject
            Try
                ' Str adds a leading space to non-negative numbers, so mapType 2 yields
                ' tfsApi_getRequirementInfo("uri", 2).
                command = "tfsApi_getRequirementInfo(" + """" + EscapeDxlString(URI) + """" + "," + Str(mapType) + ")"
                CallDOORS(command, False, 0, errorMessage)
                If errorMessage.Equals("Could Not Connect To DOORS") Then
                    Return requirementInfo
                End If
                requirementInfo = GetDoorsResult(errorMessage)
                ' An empty reply, including one cleared because it carried an error prefix,
                ' triggers a single repeat of the same command.
                If String.IsNullOrEmpty(requirementInfo) Then
                    command = "tfsApi_getRequirementInfo(" + """" + EscapeDxlString(URI) + """" + "," + Str(mapType) + ")"
                    CallDOORS(command, False, 0, errorMessage)
                    If errorMessage.Equals("Could Not Connect To DOORS") Then
                        Return requirementInfo
                    End If
                    requirementInfo = GetDoorsResult(errorMessage)
                End If
            Catch ex As Exception
                ' Any other exception becomes the error text, and the result stays empty.
                errorMessage = ex.Message.ToString()
                If TypeOf ex Is AddinException Then
                Else
                    _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
                End If
            End Try
        End SyncLock
        Return requirementInfo
    End Function

    ''' <summary>
    ''' Method to get the requirement information in batch mode
    ''' </summary>
    ''' <param name="URI"></param>
    ''' <param name="mapType"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRequirementInfoInBatchMode(ByVal URI As String, ByVal mapType As Integer, ByRef errorMessage As String) As String
        Dim requirementInfo As String = String.Empty
        Dim command As String = String.Empty
        SyncLock _lockObject
            Try
                command = "tfsApi_getRequirementInfo(" + """" + EscapeDxlString(URI) + """" + "," + Str(mapType) + ")"
                Try
                    ' Runs directly without Connect. Any failure, including a Nothing handle, is
                    ' logged and returns an empty string.
                    _doorsTypeLibrary.runStr(command)
                Catch ex As Exception
                    _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.GETREQUIREMENTINFOERROR)
                    Return ""
                End Try
                ' GetDoorsResult calls Connect, which finds the handle already created by
                ' ConnectInBatchMode and so does not prompt.
                requirementInfo = GetDoorsResult(errorMessage)
                If errorMessage.Equals("Could Not Connect To DOORS") Then
                    Return requirementInfo
                End If
            Catch ex As Exception
                errorMessage = ex.Message.ToString()
                If TypeOf ex Is AddinException Then
                Else
                    _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), errorMessage)
                End If
            End Try
        End SyncLock
        Return requirementInfo
    End Function

    ''' <summary>
    ''' This function used to delete object in DOORS
    ''' </summary>
    ''' <param name="doorsURI">DOORS work item URL</param>
    ''' <param name="workItemURI"></param>
    ''' <param name="errorMessage">error message</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DeleteWorkItemLink(ByVal doorsURI As String, ByVal workItemURI As String, ByRef errorMessage As String) As Boolean
        ' The function name serves as the return variable and starts as False.
        DeleteWorkItemLink = False
        Dim command As String = String.Empty
        command = "tfsApi_deleteWorkItemLink(" + """" + EscapeDxlString(doorsURI) + """" + "," + """" + EscapeDxlString(workItemURI) + """" + ")"
        CallDOORS(command, False, 0, errorMessage)
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
            Return False
        End If
        ' GetResultFromDOORS reads the reply, so WARNING, CONTINUE or SKIPPED replies also report
        ' success.
        DeleteWorkItemLink = GetResultFromDOORS(errorMessage)
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return False
        End If
        Return DeleteWorkItemLink
    End Function
    ''' <summary>
    ''' This function checks the link availability at doors end
    ''' </summary>
    ''' <param name="doorsURI">DOORS work item URL</param>
    ''' <param name="workItemURI"></param>
    ''' <param name="errorMessage">error message</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsExternalLinkAvailable(ByVal doorsURI As String, ByVal workItemURI As String, ByRef errorMessage As String) As Boolean
        Dim command As String = String.Empty
        Dim getResult As String = String.Empty
        ' Both URIs are escaped; for example, a value containing a"b is sent as "a\"b".
        command = "tfs_Navigate(" + """" + EscapeDxlString(doorsURI) + """" + "," + """" + EscapeDxlString(workItemURI) + """" + ")"
        CallDOORS(command, False, 0, errorMessage)
        getResult = GetDoorsResult(errorMessage)
        ' Only this exact error text maps to False, with the message shortened. Any other error or
        ' reply, including a connection failure, returns True.
        If errorMessage.Equals("ERROR: Link is not exist at DOORS Side") Then
            errorMessage = "Link is not exist at DOORS Side"
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' function which tells whether Doors modules are available(open) at runtime
    ''' </summary>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ISDoorsModuleOpen(ByRef errorMessage As String) As Boolean
        Dim command As String = String.Empty
        ' The incoming errorMessage text is sent as the argument, so this parameter carries input
        ' as well as output.
        command = "tfs_IsDoorsModuleOpen(" + """" + EscapeDxlString(errorMessage) + """" + ")"
        CallDOORS(command, False, 0, errorMessage)
        ' GetDoorsResult resets errorMessage first. Only a reply equal to "False" returns False,
        ' so an empty reply or a failed connection returns True.
        If GetDoorsResult(errorMessage) = "False" Then
            Return False
        End If
        Return True
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Method used to get the DOORS selection
    ''' </summary>
    ''' <param name="selectObjects"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDoorsSelection(ByVal selectObjects As Integer, ByRef errorMessage As String) As String
        GetDoorsSelection = String.Empty
        Dim doorsResult As String = String.Empty
        Dim command As String = String.Empty
        Try
            ' selectObjects is sent as its decimal text; for example, 1 gives
            ' tfsApi_getSelection(1).
            command = "tfsApi_getSelection(" + Convert.ToString(selectObjects) + ")"
            CallDOORS(command, False, 0, errorMessage)
            If errorMessage.Length > 0 Then
                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
                If errorMessage.Equals("Could Not Connect To DOORS") Then
                    Return doorsResult
                End If
            End If
            doorsResult = GetDoorsResult(errorMessage)
            ' As in GetRequirementInfo, an empty reply gets exactly one repeat of the command.
            If String.IsNullOrEmpty(doorsResult) Then
                command = "tfsApi_getSelection(" + Convert.ToString(selectObjects) + ")"
                CallDOORS(command, False, 0, errorMessage)
                If errorMessage.Length > 0 Then
                    _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), errorMessage)
                    If errorMessage.Equals("Could Not Connect To DOORS") Then
                        Return doorsResult
                    End If
                End If
                doorsResult = GetDoorsResult(errorMessage)
            End If
        Catch ex As Exception
            ' Exceptions are swallowed, and whatever was read so far is returned.
            If TypeOf ex Is AddinException Then
            Else
                _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.GETDOORSSELECTION & ex.Message.ToString())
            End If
        End Try
        Return doorsResult
    End Function

    ''' <summary>
    ''' Method to check if DOORS is connected
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsDoorsConnected() As Boolean
        Dim result As Boolean = True
        Dim dbPassword As String = String.Empty
        Dim command As String = "tfs_log(" + """" + dbPassword + """" + ")"
        ' Without a handle, a process named "doors" must be running before an automation object is
        ' created. If none is found, False is returned without touching COM.
        If _doorsTypeLibrary Is Nothing Then
            Dim doorsProcess() As Process
            doorsProcess = Process.GetProcessesByName("doors")
            If doorsProcess.Length.Equals(0) Then
                result = False
                Return result
            End If
            _doorsTypeLibrary = New DoorsTypeLibrary.DoorsDXL
        End If
        ' tfs_log serves as the probe: any exception drops the handle and reports not connected.
        Try
            _doorsTypeLibrary.runStr(command)
        Catch ex As Exception
            DoorsDisConnect()
            result = False
            Return result
        End Try
        result = True
        Return result
    End Function

    ''' <summary>
    ''' method used to start DOORS in batch mode
    ''' </summary>
    ''' <param name="databaseLocation"></param>
    ''' <param name="userName"></param>
    ''' <param name="password"></param>
    ''' <returns>returns "True", if it is connected to DOORS in bacth mode, else the error text or "False"</returns>
    ''' <remarks></remarks>
    Public Function StartDoors(ByVal databaseLocation As String, ByVal userName As String, ByVal password As String) As String
        Dim isDoorsInstalled As Boolean = False
        Dim doorsVerion As String = String.Empty
        Dim doorsKey As String = String.Empty
        Dim errorMessage As String = String.Empty
        Dim doorsHomePath As String = String.Empty
        Dim doorsBinPath As String = String.Empty
        Dim doorsProcessInfo As ProcessStartInfo = Nothing
        Dim parameterBuilder As StringBuilder = Nothing
        Dim reader As StreamReader = Nothing
        Dim errorFileData As String = String.Empty
        Dim bachModeDirectory As String = String.Empty
        ' The newest supported DOORS version found in the registry decides which doors.exe is
        ' launched.
        If Me.IsDOORSInstalled(doorsVerion, doorsKey, errorMessage) Then
            doorsHomePath = GetDoorsHomePath(doorsKey)
            ' For example, a home path of <home> gives <home>\bin\doors.exe.
            doorsBinPath = doorsHomePath + "\bin\doors.exe"
            doorsProcessInfo = New ProcessStartInfo(doorsBinPath)
            parameterBuilder = New StringBuilder
            bachModeDirectory = GetBachModeDirectory()
            If bachModeDirectory Is Nothing Then
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.GETBATCHMODEDIRECTORYERROR)
                Return "False"
            End If
            ' FileMode.Create empties the log file, so any text read after the launch was written
            ' by this run.
            Dim errorLogFile As FileStream = File.Open(bachModeDirectory + "\DOORS_TFS\addins\TFSBatchMode\BatchErrorLog.log", FileMode.Create)
            errorLogFile.Close()
            ' Each value is wrapped in double quotes, giving -u "<user>" -P "<password>" -d "<db>"
            ' -batch "<dir>\...\BatchMode.dxl" -W -l "<dir>\...\BatchErrorLog.log".
            parameterBuilder.AppendFormat("-u {0} ", ConvertToBatchInput(userName))
            parameterBuilder.AppendFormat("-P {0} ", ConvertToBatchInput(password))
            parameterBuilder.AppendFormat("-d {0} ", ConvertToBatchInput(databaseLocation))
            parameterBuilder.AppendFormat("-batch {0} ", ConvertToBatchInput(bachModeDirectory + "\DOORS_TFS\addins\TFSBatchMode\BatchMode.dxl"))
            parameterBuilder.Append("-W ")
            parameterBuilder.AppendFormat("-l {0} ", ConvertToBatchInput(bachModeDirectory + "\DOORS_TFS\addins\TFSBatchMode\BatchErrorLog.log"))
            doorsProcessInfo.Arguments = parameterBuilder.ToString()
            ' The process runs hidden and its output is not redirected, so the log file named with
            ' -l is the only feedback read back.
            doorsProcessInfo.CreateNoWindow = True
            doorsProcessInfo.UseShellExecute = True
            doorsProcessInfo.RedirectStandardError = False
            doorsProcessInfo.ErrorDialog = False
            doorsProcessInfo.RedirectStandardOutput = False
            doorsProcessInfo.WindowStyle = ProcessWindowStyle.Hidden
            ' The process is kept in _doorsProcess, which every batch method checks with
            ' HasExited.
            _doorsProcess = New Process
            _doorsProcess.StartInfo = doorsProcessInfo
            _doorsProcess.Start()
            ' WaitForInputIdle plus a fixed three-second pause give DOORS time to write login
            ' errors before the log is read.
            _doorsProcess.WaitForInputIdle()
            Thread.Sleep(3000)
            Try
                reader = New StreamReader(bachModeDirectory + "\DOORS_TFS\addins\TFSBatchMode\BatchErrorLog.log")
                Dim error_log As String = reader.ReadToEnd()
                ' An empty log is taken as a successful start and is reported as the text "True".
                If (error_log Is Nothing) Or (error_log = "") Then
                    _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNECTEDINBATCHMODE)
                    Return "True"
                Else
                    ' The "-E- DOORS:" and "-F- DOORS:" markers are removed, so the returned text
                    ' holds only the messages.
                    If error_log.Contains("-E- DOORS:") Then
                        error_log = error_log.Replace("-E- DOORS:", Nothing)
                    End If
                    If error_log.Contains("-F- DOORS:") Then
                        error_log = error_log.Replace("-F- DOORS:", Nothing)
                    End If
                    _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNECTEDINBATCHMODEERROR & error_log)
                    Return error_log
                End If
            Catch ex As Exception
                If TypeOf ex Is AddinException Then
                Else
                    _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNECTEDINBATCHMODEERROR & ex.Message)
                End If
                ' A failure to read the log returns the exception message as the result text.
                Return ex.Message
            Finally
                If reader IsNot Nothing Then reader.Close()
            End Try

        Else
            ' When DOORS is missing or its version is unsupported, "False" is returned; the reason
            ' from IsDOORSInstalled is only available inside this method.
            _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSCONNECTEDINBATCHMODEERROR)
        End If
        Return "False"
    End Function

    ''' <summary>
    ''' method used to get the batch mode directory
    ''' </summary>
    ''' <returns>returns the bacth directory </returns>
    ''' <remarks></remarks>
    Private Function GetBachModeDirectory() As String
        ' Returns Nothing when the key or the InstallDirectory value is missing, which StartDoors
        ' checks before building any paths.
        Return CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "InstallDirectory", Nothing))
    End Function

    ''' <summary>
    ''' Method used to convert to batch mode input
    ''' </summary>
    ''' <param name="parameter"></param>
    ''' <returns>returns batch mode input parameters</returns>
    ''' <remarks></remarks>
    Private Function ConvertToBatchInput(ByVal parameter As String) As String
        Dim builder As StringBuilder = Nothing
        Dim quotationMarks As Char = Chr(34) ' double quotation marks
        ' For example, my db becomes "my db", so values with spaces stay a single command-line
        ' argument.
        builder = New StringBuilder(parameter)
        builder.Insert(0, quotationMarks)
        builder.Append(quotationMarks)
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Method used to write a value as the content of a DXL string literal
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>the value with backslashes and double quotation marks escaped</returns>
    ''' <remarks></remarks>
    Private Function EscapeDxlString(ByVal value As String) As String
        If value Is Nothing Then
            Return String.Empty
        End If
        ' Backslashes are doubled before quotes are escaped, so the backslash added in front of a
        ' quote is not doubled again; for example, a\b"c becomes a\\b\"c.
        Return value.Replace("\", "\\").Replace("""", "\""")
    End Function
    ''' <summary>
    ''' Runs the full batch start, so a successful test leaves a DOORS process running and stored in
    ''' _doorsProcess.
    ''' </summary>
    Public Function TestDOORS(ByVal databaseLocation As String, ByVal userName As String, ByVal password As String) As String
        Return StartDoors(databaseLocation, userName, password)
    End Function

    ''' <summary>
    ''' Method to stop DOORS
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StopDoors()
        If Not _doorsProcess Is Nothing Then
            Try
                ' After a successful Kill the process object stays stored, so later batch calls
                ' see HasExited and return False. If Kill throws, the reference is cleared
                ' instead.
                _doorsProcess.Kill()
            Catch ex As Exception
                _doorsProcess = Nothing
                _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.UNABLETOKILL)
                Return
            End Try
            _addinManager.WriteInformationLogMessage(TFS_Doors_Application.SchedulerService, MethodInfo.GetCurrentMethod(), My.Resources.DOORSPROCESSSTOPPED)
        End If

    End Sub

    ''' <summary>
    ''' Private Function to check if DOORS is installed
    ''' </summary>
    ''' <param name="doorsVersion"></param>
    ''' <param name="doorsKey"></param>
    ''' <param name="errorMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsDOORSInstalled(ByRef doorsVersion As String, ByRef doorsKey As String, ByRef errorMessage As String) As Boolean
        Dim doorsRegKey As RegistryKey
        Dim currentDoorsVersion As Double = 0.0
        Dim registryVersion As Double = 0.0
        Dim installedKey As String = String.Empty
        ' en-US number formatting makes a name such as "9.6" parse with a dot, whatever the
        ' machine's culture.
        Dim cultureInfo As CultureInfo = New CultureInfo("en-US")
        Dim keys As String()
        errorMessage = String.Empty
        ' getting the DOORS registry key
        doorsRegKey = Registry.LocalMachine.OpenSubKey("Software\Telelogic\DOORS")
        If (doorsRegKey IsNot Nothing) Then
            keys = doorsRegKey.GetSubKeyNames()
            For Each name As String In keys
                ' Subkeys that are not numbers are skipped, and the highest numeric name wins; for
                ' example, "9.3", "9.6" and "Config" select 9.6.
                If Double.TryParse(name, NumberStyles.Number, cultureInfo.NumberFormat, registryVersion) Then
                    If (registryVersion > currentDoorsVersion) Then
                        installedKey = name
                        currentDoorsVersion = registryVersion
                    End If
                End If
            Next
            If (currentDoorsVersion > 0.0) Then
                ' Only the highest version is judged. A machine with both 9.1 and 9.5 passes with
                ' 9.5, while one with only 9.1 gets the not-supported message.
                If currentDoorsVersion = 9.1 Then
                    errorMessage = "DOORS version 9.1 is not supported. Please install DOORS 9.2 or 9.3 or 9.4 or 9.5 or 9.6 and Try again."
                    Return False
                End If
                ' A highest version outside 9.2 to 9.6 falls through to the not-installed message
                ' below.
                If (currentDoorsVersion = 9.2 Or currentDoorsVersion = 9.3 Or currentDoorsVersion = 9.4 Or currentDoorsVersion = 9.5 Or currentDoorsVersion = 9.6) Then
                    doorsVersion = Convert.ToString(currentDoorsVersion, cultureInfo.NumberFormat)
                    ' doorsKey is the full registry path ending in the version subkey, for example
                    ' ...\9.6, which is the form GetDoorsHomePath expects.
                    doorsKey = "HKEY_LOCAL_MACHINE\Software\Telelogic\DOORS\" & installedKey
                    Return True
                End If
            End If
        End If
        errorMessage = "DOORS is not installed. Please install DOORS and Try again."
        Return False
    End Function

    ''' <summary>
    ''' Method used to get DOORS home path
    ''' </summary>
    ''' <param name="doorsKey"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDoorsHomePath(ByVal doorsKey As String) As String
        Dim doorsHomePath As String = String.Empty
        If Not String.IsNullOrEmpty(doorsKey) Then
            ' Reads the Home value under the version's Config subkey. An empty key or a missing
            ' value gives "".
            doorsHomePath = Convert.ToString(Registry.GetValue(doorsKey + "\Config", "Home", ""))
        End If
        Return doorsHomePath
    End Function

    ''' <summary>
    ''' Method to call DOORS
    ''' </summary>
    ''' <param name="command"></param>
    ''' <param name="doDisconnect"></param>
    ''' <param name="timesTried"></param>
    ''' <param name="errorMessage"></param>
    ''' <remarks></remarks>
    Private Sub CallDOORS(ByVal command As String, ByVal doDisconnect As Boolean, ByRef timesTried As Integer, ByRef errorMessage As String)
        ' timesTried limits reconnect-and-retry, so a command runs at most three times (tries 0, 1
        ' and 2) before the connection error is set.
        If timesTried > 2 Then
            errorMessage = "Could Not Connect To DOORS"
            Return
        End If
        _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.CALLDOORS & " " & command)
        ' Connect is always called with 0, so its own user-prompt retries start over on every try
        ' made here.
        If Connect(0, errorMessage) Then
            Try
                _doorsTypeLibrary.runStr(command)
            Catch ex As Exception
                ' A failed run drops the handle and recurses, so the next try gets a fresh
                ' automation object through Connect.
                If Not _doorsTypeLibrary Is Nothing Then
                    DoorsDisConnect()
                    CallDOORS(command, doDisconnect, timesTried + 1, errorMessage)
                End If
                ' The failure is logged after the recursive retry has already run.
                If TypeOf ex Is AddinException Then
                Else
                    _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.RUNNINGDOORSCOMMAND & " " & command & ex.Message.ToString())
                End If
            End Try
        End If
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return
        End If
        ' Every caller in this class passes False, which keeps the handle for the result read that
        ' follows.
        If doDisconnect Then
            DoorsDisConnect()
        End If
    End Sub

    ''' <summary>
    ''' Method used to disconnect from DOORS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DoorsDisConnect()
        If Not _doorsTypeLibrary Is Nothing Then
            ' Only the reference is dropped, so the next Connect or batch connect creates a new
            ' automation object.
            _doorsTypeLibrary = Nothing
            _addinManager.WriteVerbroseLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.DOORSDISCONNECT)
        End If
    End Sub
    ''' <summary>
    ''' dump all WIT data into DOORS
    ''' </summary>
    ''' <param name="workItem"></param>
    ''' <param name="errorMessage"></param>
    ''' <remarks></remarks>
    Private Sub DumpWitDataForDoors(ByVal workItem As WorkItem, ByRef errorMessage As String)
        Dim workItemdata As String = String.Empty
        Dim fieldVal As String = String.Empty
        Dim field As Field = Nothing
        ' Produces the same text format as the batch path: "Name:::value::::" lines, then "<TEXT>"
        ' and the description.
        For Each field In workItem.Fields
            fieldVal = String.Empty
            If Not field.Name.Equals("Description") Then
                Try
                    fieldVal = Convert.ToString(field.Value)
                    If fieldVal IsNot Nothing Then
                        workItemdata = workItemdata + field.Name + ":::" + fieldVal + "::::" + vbNewLine
                    End If
                Catch ex As Exception
                    If TypeOf ex Is AddinException Then
                    Else
                        _addinManager.WriteErrorLogMessage(MethodInfo.GetCurrentMethod(), My.Resources.CREATEWITLINKINBATCHMODEERROR1 & " " & Convert.ToString(field.Name) & ex.Message.ToString())
                    End If
                End Try
            End If
        Next
        If workItem.Fields.Contains("Description") Then
            field = workItem.Fields("Description")
            workItemdata += "<TEXT>" + vbNewLine
            workItemdata += Convert.ToString(field.Value)
        End If
        ' SetResult connects if needed and writes the escaped text into the result property, so
        ' the text is already there when CreateWorkItemLink's command runs.
        SetResult(workItemdata, errorMessage)
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            Return
        End If
    End Sub
#End Region

End Class
