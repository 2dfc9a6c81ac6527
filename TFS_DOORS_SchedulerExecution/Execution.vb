' Runs scheduled TFS-to-DOORS synchronization tasks on background threads, gated by a shared
' counter of free slots that starts at 3. Execute passes each task to ExecuteTask, which skips
' tasks already in the shared working list, takes a slot, reloads credentials from the
' configuration XML and starts SynchronizeTask through a delegate. CallbackMethod gives the slot
' back and removes the task when the run completes. SynchronizeTask creates and starts one DOORS
' object per instance under a lock, fetches the work item whose id is the task id, and walks its
' links, pushing each one to DOORS and writing timing and status fields onto a linked work item.
' After a successful run the last-run time is written to the scheduler info XML and the task is
' removed from the saved schedule.
Imports System.Threading
Imports Microsoft.VisualBasic.Devices
Imports System.Reflection
Imports System.Reflection.Assembly
Imports TFS_DOORS_addin
Imports System.ComponentModel
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports System.Net
Imports System.Xml
Imports System.IO
Imports Microsoft.TeamFoundation.TestManagement.Client
Imports Microsoft.TeamFoundation.Common


''' <summary>
''' Each instance holds its own DOORS object and credential fields, but the working-task list and
''' slot counter are Shared, so every instance and the static callback use the same slots and the
''' same in-flight list.
''' </summary>
Public Class Execution

#Region " Private Variables "

    ' Defines Tab manager to manage Tabs
    Private _tabManager As TabManager = Nothing

    ' Counter for number of executing tasks
    Private Shared _semaphore As Integer = 3

    ' Defines list of executing tasks
    Private Shared _currentlyWorkingTask As ScheduleledTasks = New ScheduleledTasks()

    ' Lock Object to synchronize access on DOORS classs object            
    Private ReadOnly _lockObject As New [Object]

    ' Defined to connect to DOORS
    Private _doors As DOORS = Nothing

    ' Defines TFS url
    Private _tfsUrl As String = String.Empty

    ' Defines TFS password
    Private _tfsPassword As String = String.Empty

    ' Defines TFS domain name
    Private _tfsDomain As String = String.Empty

    ' Defines TFS user name
    Private _tfsUserNAme As String = String.Empty

    ' Defines DOORS location
    Private _doorsLoation As String = String.Empty

    ' Defines user name
    Private _doorsUserNAme As String = String.Empty

    ' Defines DOORS password
    Private _doorsPassword As String = String.Empty

    ' Defines DOORS started or not.
    Private _isDoorsStared = False

    ' Defined to write logs
    Private _addinManager As AddinManager = New AddinManager()

#End Region

#Region " Properties "

    ' Getter and setter of DOORS object
    Public Property DoorsClass As DOORS
        Get
            ' DoorsClass and _doors are the same field, so setting the property to Nothing forces
            ' the next SynchronizeTask to build and start a new DOORS object.
            Return _doors
        End Get
        Set(value As DOORS)
            _doors = value
        End Set
    End Property

#End Region

#Region " Public Shared Methods "

    ' Property to access Currently Executing Tasks
    Public Shared Property CurrentlyWorkingTasks As ScheduleledTasks
        Get
            ' Shared list that ExecuteTask adds to, IsWorking searches and CallbackMethod removes
            ' from, across all instances and background threads.
            Return _currentlyWorkingTask
        End Get
        Set(value As ScheduleledTasks)
            _currentlyWorkingTask = value
        End Set
    End Property

    ' Property to access semaphore counter
    Public Shared Property Semaphore As Integer
        Get
            ' Counts free slots: Wait decrements it when a task starts and CallbackMethod
            ' increments it when that task completes. For example, after three tasks start it is
            ' 0, and later tasks are skipped until one finishes.
            Return _semaphore
        End Get
        Set(value As Integer)
            _semaphore = value
        End Set
    End Property

#End Region

#Region " Public Methods "

    ' <summary>
    ' Execute the executable task
    ' </summary>
    ' <param name="executableTask">Collection of tasks to execute</param>
    Public Sub [Execute](executableTask As Collection)
        ' Tasks are offered in collection order; a task that is already running or finds no free
        ' slot is dropped for this call, not queued, so only a later call to Execute can start it.
        For Each task As Task In executableTask
            ExecuteTask(task)
        Next

        ' Logs every entry in the shared list after dispatch, including tasks started by earlier
        ' calls that are still running.
        For Each task As Task In _currentlyWorkingTask
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.TASK + " " + task.TaskId.ToString() + " " + My.Resources.ADDEDETOPLAN)
        Next
    End Sub

#End Region

#Region " Private Methods "

    ' <summary>
    '     Execute single task
    ' </summary>
    ' <param name="task"></param>
    Private Sub ExecuteTask(task As Task)
        ' IsWorking is checked before Wait so that a duplicate task returns without consuming a
        ' slot; once Wait succeeds, the slot stays taken until CallbackMethod returns it.
        Dim del As SynchronizeTaskHandler = Nothing

        ' Check whether the task is already executing,
        ' return if task is already in execute
        If IsWorking(task) Then Return

        ' Check whether any more task can be processed,
        ' return if no more task can be processed.
        If Wait(task) Then Return

        ' Assign credentials before running every task.
        AssignCredentials()

        ' The delegate is bound to this instance, so the background run uses the credentials
        ' AssignCredentials just loaded. The task is added to the shared list before BeginInvoke,
        ' so another Execute call sees it as working even before the thread starts, and it is
        ' passed as the async state so CallbackMethod knows which entry to remove.
        del = AddressOf SynchronizeTask

        ' Run async ( Thread ) on the task
        _currentlyWorkingTask.Add(task)

        ' Execute the runnable task
        del.BeginInvoke(task, AddressOf CallbackMethod, task)

    End Sub

    ' <summary>
    '     Assign credentials before running every task.
    ' </summary>     
    Private Sub AssignCredentials()

        ' Used only to decrypt the two stored password attributes.
        Dim myDecrypt As Cryptography = New Cryptography()

        Dim scheduleConfigFilePath As String = Nothing

        ' Define node in XML file
        Dim node As XmlNode

        ' Define scheduleConfig string
        Dim scheduleConfig As String

        Dim doc As XmlDocument = Nothing
        scheduleConfig = String.Empty
        Dim settings As XmlNodeList = Nothing
        node = Nothing

        ' Read the path from the registory.
        scheduleConfigFilePath = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))
        ' If the registry value is absent, Convert.ToString yields an empty path and File.Exists
        ' is false; nothing is reassigned then, so the credential fields keep what an earlier call
        ' loaded, or their initial values.
        If File.Exists(scheduleConfigFilePath) Then
            ' Create instance of XmlDocument
            doc = New XmlDocument()
            ' With no resolver, loading does not fetch external DTDs or entities referenced by the
            ' file.
            doc.XmlResolver = Nothing

            ' load configuration xml file in XmlDocument
            doc.Load(scheduleConfigFilePath)

            ' Get List of node having scheduler configuration
            settings = doc.GetElementsByTagName("schedulerconfiguration")

            ' Settings are read by position: the first child of the first schedulerconfiguration
            ' element carries the DOORS location and login, and the second child carries the TFS
            ' URL, domain and login. Reordering the children swaps them. A missing attribute makes
            ' .Value fail with an exception that propagates out of ExecuteTask.
            If settings.Count <> 0 Then

                ' Assign scheduler configuration 
                node = settings(0)

                ' Assign DOORS location and credentials
                _doorsLoation = node.ChildNodes(0).Attributes("DataBaseLocation").Value
                _doorsUserNAme = node.ChildNodes(0).Attributes("UserName").Value
                ' Passwords are stored encrypted in the file; the decrypted text is kept only in
                ' the private fields used by StartDoors and GetWorkItem.
                _doorsPassword = myDecrypt.Decrypt(node.ChildNodes(0).Attributes("Password").Value)

                ' Assign credentials
                _tfsUrl = node.ChildNodes(1).Attributes("TFSUrl").Value
                _tfsDomain = node.ChildNodes(1).Attributes("DomainName").Value
                _tfsUserNAme = node.ChildNodes(1).Attributes("UserName").Value
                _tfsPassword = myDecrypt.Decrypt(node.ChildNodes(1).Attributes("Password").Value)

            End If

            ' Save XML file
            doc.Save(scheduleConfigFilePath)
            ' The document is saved back to the same path with no change made here, then emptied
            ' and released.
            doc.RemoveAll()
            doc = Nothing
        End If
    End Sub

    ' <summary>
    ' Check whether another task can be started
    ' true if no more task can be executed now; false if the task can be executed.
    ' </summary>
    ' <param name="task"></param>
    ' <returns></returns>
    Private Function Wait(task As Task) As Boolean

        ' True tells ExecuteTask to skip the task. Otherwise one slot is taken; for example, a
        ' counter of 1 passes, drops to 0, and the next call returns True.
        If _semaphore <= 0 Then
            Return True
        End If

        Interlocked.Decrement(_semaphore)
        Return False
    End Function

    ' <summary>
    ' Check whether task is already executed or not
    ' true if task is executing; false otherwise
    ' </summary>
    ' <param name="task">to check if it is work in process.</param>
    ' <returns>If already in process, return true, or false otherwise.</returns>
    Private Function IsWorking(task As Task) As Boolean
        ' Matches on TaskId rather than object identity, so a different Task object with the same
        ' id counts as running. Any exception during the scan is logged, unless it is an
        ' AddinException, and the task is treated as not running.
        Try
            For Each scheduledTask As Task In _currentlyWorkingTask
                If scheduledTask.TaskId = task.TaskId Then
                    Return True
                End If
            Next

        Catch ex As Exception
            If Not TypeOf ex Is AddinException Then

                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), ex.Message)
            End If
        End Try

        Return False
    End Function

    ' <summary>
    ' Execute task
    ' </summary>
    ' <param name="Task">to execute</param>
    ' <returns></returns>
    Private Function SynchronizeTask(task As Task) As Boolean
        ' Runs on the thread started by BeginInvoke. CallbackMethod reads only the async state, so
        ' the returned Boolean is not used to release the slot.
        _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.SYNCHRONIZINGTASK + " " + task.TaskId.ToString())
        Dim doorsStartreturnMessage As String = String.Empty
        ' The lock lets only one thread create and start this instance's DOORS object; later
        ' threads find DoorsClass set and skip straight to synchronization.
        SyncLock _lockObject

            ' Check whether DOORS class is defined or not,
            If DoorsClass Is Nothing Then
                Try
                    ' If not define, define the DOORS class and DOORS
                    DoorsClass = New DOORS()
                    _doors = DoorsClass
                    ' StartDoors reports success only by returning the exact text "True". Any
                    ' other text is logged as the error, and the object stays assigned with
                    ' _isDoorsStared still False.
                    If Not _isDoorsStared Then
                        doorsStartreturnMessage = _doors.StartDoors(_doorsLoation, _doorsUserNAme, _doorsPassword)
                        If doorsStartreturnMessage = "True" Then
                            _isDoorsStared = True
                        Else
                            _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), doorsStartreturnMessage)
                        End If
                    End If
                Catch ex As Exception
                    ' A failure to create or start DOORS is logged and rethrown as an
                    ' AddinException, ending this run before any work item is read.
                    _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DOORSOBJECTCREATIONERROR)
                    Throw New AddinException(TFS_Doors_ErrorCode.Scheduler_Unknown, _addinManager.GetString("DOORSOBJECTNOTCREATED"))
                End Try
            End If

        End SyncLock
        Try
            ' The results list and IsUpdate are reset on every run.
            ' SynchronizeWorkItemWithScheduler uses UpdateResults.Count as the index of the next
            ' link, so the list must start empty.
            task.UpdateResults = New List(Of Boolean)()
            task.IsUpdate = False

            ' Only a successful synchronization records the run time and removes the task from the
            ' saved schedule; a failed one leaves the task scheduled.
            If SynchronizeWorkItemWithScheduler(task) Then
                _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.SYNCHRONIZATIONOFTASK + " " + task.TaskId.ToString() + " " + My.Resources.COMPLETED)
                saveScheduleledTask(task)
            Else
                _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.SYNCHRONIZATIONOFTASK + " " + task.TaskId.ToString() + " " + My.Resources.NOTCOMPLETED)
            End If

        Catch ex As Exception
            ' AddinExceptions are logged where they are raised, so only other exceptions are
            ' logged here. Either way nothing escapes, and the method returns IsUpdate.
            If Not TypeOf ex Is AddinException Then
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), ex.Message)

            End If
        End Try

        Return task.IsUpdate
    End Function

    ' <summary>
    '     Execute task
    ' </summary>
    ' <param name="ar">Synchronization result</param>
    Public Shared Sub CallbackMethod(ar As IAsyncResult)
        ' Shared so it can serve as the AsyncCallback without an instance; the task comes back
        ' from the state object given to BeginInvoke.
        Dim workingTask As Task = DirectCast(ar.AsyncState, Task)

        ' Removing the task and returning the slot lets the same task id be started again by a
        ' later Execute call.
        If ar.IsCompleted Then

            ' Remove task from executing task
            _currentlyWorkingTask.Remove(workingTask)

            ' Increment sephamore to execute more tasks
            Interlocked.Increment(_semaphore)
        End If
    End Sub

    ' <summary>
    '     Synchrnozie the workItem and Scheduler
    ' </summary>
    ' <param name="workItemTask"> </param>
    ' <returns> return true if synchronization completed with success and update link comment with workItem else false</returns>
    Private Function SynchronizeWorkItemWithScheduler(workItemTask As Task) As Boolean
        ' GetWorkItem uses the task's TaskId as the work item id and returns Nothing on any
        ' connection or lookup failure, which ends the run as not synchronized.
        Dim errorMessage As String = String.Empty
        workItemTask.WorkItem = GetWorkItem(workItemTask)
        If workItemTask.WorkItem Is Nothing Then
            Return False
        End If

        Try
            ' A work item without links is logged as an error and reported as not synchronized.
            If workItemTask.WorkItem.Links.Count = 0 Then
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.NOLINKSTOSYNCH)
                Return False
            End If
            'Connect DOORS in Batch Mode
            If Not DoorsClass.ConnectInBatchMode() Then
                ' When the batch connection fails, DOORS is stopped and the object cleared, so the
                ' next run creates and starts a fresh one instead of reusing the broken one.
                DoorsClass.StopDoors()
                DoorsClass = Nothing
                _isDoorsStared = False
                _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.DOORSNOTCONNECTED)
                Throw New AddinException(TFS_Doors_ErrorCode.Scheduler_Unknown, _addinManager.GetString("DOORSCONNECTIONERROR"))
            End If

            ' A new Link wrapper is built on each pass. The link given to Initalize is picked by
            ' UpdateResults.Count, which grows by one per completed pass, so pass one uses
            ' Links(0), pass two Links(1), and so on.
            For Each lnk As Microsoft.TeamFoundation.WorkItemTracking.Client.Link In workItemTask.WorkItem.Links
                workItemTask.DoorsLink = New TFS_DOORS_addin.Link()

                workItemTask.DoorsLink.Initalize(workItemTask.WorkItem, workItemTask.WorkItem.Links(workItemTask.UpdateResults.Count),
                                                 DoorsClass, errorMessage)

                Try
                    ' If the last successful sync falls within the past 24 hours (0 up to but not
                    ' including 24), the whole work item is skipped with False, not just this
                    ' link. For example, 10 hours ago skips, 30 hours ago proceeds, and a future
                    ' timestamp gives a negative span and proceeds.
                    Dim diff As TimeSpan = DateTime.Now - workItemTask.DoorsLink.LastSucessfulSynchronization
                    _addinManager.WriteInformationLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.TASK & " " & workItemTask.TaskId.ToString() & workItemTask.DoorsLink.LastSucessfulSynchronization.ToString())
                    If diff.TotalHours < 24 And diff.TotalHours >= 0 Then
                        _addinManager.WriteInformationLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.TASK & " " & workItemTask.TaskId.ToString() & " " & My.Resources.CANTSYNCHRONIZE1)

                        ' A recurrence whose type is named OnceRecurrence will not run again, so
                        ' on a skip it is also deleted from the saved schedule.
                        If workItemTask.Recurrence.[GetType]().Name = "OnceRecurrence" Then
                            _addinManager.WriteInformationLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.TASK & " " & workItemTask.TaskId.ToString() & " " & My.Resources.CANTSYNCHRONIZE2)
                            DeleteFromScheduleledTasks(workItemTask)
                        End If
                        Return False
                    End If
                Catch ex As Exception
                    ' A failure while reading or logging the last sync time is logged as
                    ' information, and the link is still synchronized.
                    If Not TypeOf ex Is AddinException Then
                        _addinManager.WriteInformationLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.TASK & " " & workItemTask.TaskId.ToString() & ex.Message)
                    End If
                End Try

                ' VB Or does not short-circuit, so SynchronizeLink runs for every link even after
                ' one succeeded, while IsUpdate stays True once any link has returned True.
                workItemTask.IsUpdate = workItemTask.IsUpdate Or SynchronizeLink(workItemTask, errorMessage, workItemTask.WorkItem)

                ' Stores the running flag rather than the per-link result. For example, links that
                ' fail, succeed and fail give [False, True, True]; the list length also drives the
                ' link index above.
                workItemTask.UpdateResults.Add(workItemTask.IsUpdate)
            Next

            ' True when at least one link synchronized.
            Return workItemTask.IsUpdate
        Catch ex As Exception
            If Not TypeOf ex Is AddinException Then
                _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), ex.Message)
            End If
            ' Rethrown to SynchronizeTask, which catches it so the background thread ends
            ' normally.
            Throw ex
        End Try
    End Function

    ' <summary>
    ' Synchrnozie the workItemLink and DoorsLink
    ' </summary>
    ' <param name="workItemTask"></param>
    ' <param name="errorMessage"></param>
    ' <param name="workItem"></param>
    ' <returns></returns>
    Private Function SynchronizeLink(workItemtask As Task, errorMessage As String, workItem As WorkItem) As Boolean
        ' errorMessage is passed ByVal, so the values assigned here are local and are not seen by
        ' SynchronizeWorkItemWithScheduler.
        Dim index As Integer = 0

        Dim synchronizationResult As New Text.StringBuilder()
        Dim lastSyncStatus As String = "Failed" 'Read If Synchronization successful

        Dim doorsStartTime As DateTime = Nothing 'Start time of the link creation in DOORS

        Dim timeSpentInDOORS As TimeSpan = Nothing 'Read Time Spent for Copy to DOORS
        Dim timeSpentInWorkItem As TimeSpan = Nothing 'Read Time Spent for Link To WorkItem
        Dim percentSpentAtDoors As Double = 0.0 ''Read Time Spent at DOORS
        Dim percentSpentInWorkItem As Double = 0.0 'Read Time Spent At TFS
        Dim minutesAtDoors As Double = 0.0
        Dim minutesInWorkItem As Double = 0.0
        Dim totalTime As Double = 0.0
        Dim linkComment As String = String.Empty

        Dim linkWorkItem As WorkItem = Nothing
        Dim workItemId As Integer = 0
        Dim workitemStore As WorkItemStore = Nothing
        Dim hyperLinkPosition As Integer = 0
        Dim tfsProjectCollection As TfsTeamProjectCollection = Nothing
        Dim result As Boolean = False
        errorMessage = String.Empty

        ' Initialize success count to 0
        index = 0
        ' Without a DoorsLink wrapper there is nothing to synchronize.
        If workItemtask.DoorsLink Is Nothing Then
            Return False
        End If

        ' Check whether the external link exists or not
        result = workItemtask.DoorsLink.IsExternalLinkExist(False)

        ' When the external link is missing, the method only logs and returns the task's
        ' IsCurrentUpdate as it already stands.
        If result Then

            ' Only targets accepted by Utils.IsDOORSUrl are synchronized; any other target is
            ' logged with its URL and skipped.
            If Utils.IsDOORSUrl(workItemtask.DoorsLink.GetTargetUrl()) Then

                Try
                    Try
                        ' The call receives index, the result builder, lastSyncStatus and both
                        ' time spans, and the steps below read those variables afterwards.
                        workItemtask.IsCurrentUpdate = workItemtask.DoorsLink.SynchronizeLinkWithScheduler(errorMessage, index,
                                                                                                           synchronizationResult, lastSyncStatus, timeSpentInDOORS, timeSpentInWorkItem)

                        ' This exact message is treated as a lost DOORS connection and aborts the
                        ' run, whereas other failures continue to the steps below.
                        If Not workItemtask.IsCurrentUpdate AndAlso errorMessage.Equals("Could Not Connect To DOORS") Then
                            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DOORSNOTCONNECTED)
                            Throw New AddinException(TFS_Doors_ErrorCode.Scheduler_Unknown, _addinManager.GetString("DOORSCONNECTIONERROR"))
                        End If
                    Catch ex As Exception
                        If Not TypeOf ex Is AddinException Then
                            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.SYNCHLINKEXCEPTION & ex.Message)
                        End If
                        ' Every exception here, including the AddinException just thrown, is
                        ' rewrapped in a new AddinException carrying the same message.
                        Throw New AddinException(TFS_Doors_ErrorCode.Scheduler_Unknown, ex.Message)
                    End Try
                    ' Unless index is 1, the link is also created in DOORS in batch mode, and the
                    ' time spent is added to timeSpentInDOORS.
                    If index <> 1 Then

                        ' Write error message
                        If errorMessage.Length > 0 Then
                            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), errorMessage)
                            errorMessage = String.Empty
                        End If

                        ' The back link is built as the collection URI, then "/", the project
                        ' name, "/_workItems#id=", the work item id and "&_a=edit". For example,
                        ' id 42 in project P ends with "/P/_workItems#id=42&_a=edit".
                        doorsStartTime = Now
                        ' Synchronize the link
                        DoorsClass.CreateWorkItemLinkInBatchMode(workItemtask.DoorsLink.GetTargetUrl(), workItem,
                                                                 GetWorkItemUrl(_tfsUrl) + "/" + workItem.Project.Name + "/_workItems#id=" + Convert.ToString(workItem.Id) + "&_a=edit", DOORS.TFS2DRS, DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorMessage)

                        timeSpentInDOORS = timeSpentInDOORS + Now.Subtract(doorsStartTime)
                        doorsStartTime = Nothing

                        ' A non-empty error message marks failure. Success stamps
                        ' LastSucessfulSynchronization with the current time, which the 24-hour
                        ' check compares against.
                        If errorMessage.Length > 0 Then
                            lastSyncStatus = "Failed"
                            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), errorMessage)
                            If errorMessage.Equals("Could Not Connect To DOORS") Then
                                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DOORSNOTCONNECTED)
                                Throw New AddinException(TFS_Doors_ErrorCode.Scheduler_Unknown, _addinManager.GetString("DOORSCONNECTIONERROR"))
                            End If
                            errorMessage = String.Empty
                        Else
                            lastSyncStatus = "Success"
                            workItemtask.DoorsLink.LastSucessfulSynchronization = DateTime.Now
                        End If

                    End If

                    ' A TimeSpan declared as Nothing equals TimeSpan.Zero, so these checks leave
                    ' the minutes at 0.0 for spans that were never filled.
                    If Not timeSpentInWorkItem.Equals(Nothing) Then
                        minutesInWorkItem = timeSpentInWorkItem.TotalMinutes
                    End If

                    If Not timeSpentInDOORS.Equals(Nothing) Then
                        minutesAtDoors = timeSpentInDOORS.TotalMinutes
                    End If

                    ' For example, 3 minutes in TFS and 1 at DOORS give a total of 4, so 75% and
                    ' 25%. Each percentage is computed only when its own minutes are positive, so
                    ' a zero total never reaches the division.
                    totalTime = minutesInWorkItem + minutesAtDoors

                    If minutesInWorkItem > 0 Then
                        percentSpentInWorkItem = ((minutesInWorkItem / totalTime) * 100)
                        percentSpentInWorkItem = Math.Round(percentSpentInWorkItem, 2)
                    Else
                        percentSpentInWorkItem = 0
                    End If

                    If minutesAtDoors > 0 Then
                        percentSpentAtDoors = Math.Round((((minutesAtDoors) / totalTime) * 100), 2)
                    Else
                        percentSpentAtDoors = 0
                    End If

                    'get workItem id from workItemLinkComment
                    linkComment = workItemtask.DoorsLink.Link.Comment
                    ' The link comment must end in a work item id after its last slash; for
                    ' example, "abc/1234" yields 1234. Without a slash, LastIndexOf returns -1 and
                    ' the whole comment is parsed, and non-numeric text throws, which the outer
                    ' Catch wraps.
                    hyperLinkPosition = linkComment.LastIndexOf("/"c)
                    linkComment = linkComment.Substring(hyperLinkPosition + 1, linkComment.Length - hyperLinkPosition - 1)
                    workItemId = Convert.ToInt32(linkComment)

                    ' The linked work item is fetched through a new store on the same collection
                    ' as the synchronized work item.
                    tfsProjectCollection = workItem.Store.TeamProjectCollection
                    ' set the fields of task work item
                    If tfsProjectCollection IsNot Nothing Then
                        workitemStore = New WorkItemStore(tfsProjectCollection)

                        linkWorkItem = workitemStore.GetWorkItem(workItemId)

                        If linkWorkItem IsNot Nothing Then
                            ' Fields are addressed by display name. The format is percent followed
                            ' by hours, minutes, seconds and hundredths; for example, 1 minute at
                            ' 25% gives "25% (00:01:00:00)". Whole days do not appear in the text.
                            linkWorkItem.Fields("Time Spent At DOORS").Value = Convert.ToString(percentSpentAtDoors) + "% " + "(" + timeSpentInDOORS.ToString("hh\:mm\:ss\:ff") + ")"

                            linkWorkItem.Fields("Time Spent At TFS").Value = Convert.ToString(percentSpentInWorkItem) + "% " +
                                "(" + timeSpentInWorkItem.ToString("hh\:mm\:ss\:ff") + ")"

                            ' lastSyncStatus starts as "Failed" and is set to "Success" in this
                            ' method only by a successful batch creation above.
                            linkWorkItem.Fields("Last Run Status").Value = lastSyncStatus
                            linkWorkItem.Fields("Last Run On").Value = Convert.ToString(DateTime.Now)
                            ' A failed save, such as one caused by an unknown field name, is
                            ' caught below and rethrown as an AddinException.
                            linkWorkItem.Save()
                        End If

                    End If
                Catch ex As Exception
                    If Not TypeOf ex Is AddinException Then
                        _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.SYNCHLINKEXCEPTION & ex.Message)
                    End If
                    Throw New AddinException(TFS_Doors_ErrorCode.Scheduler_Unknown, ex.Message)
                End Try
            Else
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.INVALIDDOORSURL & " " & workItemtask.DoorsLink.GetTargetUrl())
            End If

        Else

            _addinManager.WriteInformationLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.LINKNOTEXISTS)

        End If

        ' The result comes from SynchronizeLinkWithScheduler; the batch creation step changes only
        ' the status and time fields, not this value.
        Return workItemtask.IsCurrentUpdate
    End Function

    ' <summary>
    ' Gets worikItem for tfs objectID
    ' </summary>
    ' <param name="workItemTask"></param>
    ' <returns></returns>
    Private Function GetWorkItem(workItemTask As Task) As WorkItem

        ' Each call builds and authenticates a new connection with the credentials from
        ' AssignCredentials. The lock serializes this with DOORS creation and saveScheduleledTask.
        SyncLock _lockObject
            Try
                Dim tfsProjectCollection As TfsTeamProjectCollection = Nothing
                Dim workitemStore As WorkItemStore = Nothing

                Dim tfsCredentials As New NetworkCredential(_tfsUserNAme, _tfsPassword, _tfsDomain)
                tfsProjectCollection = New TfsTeamProjectCollection(New Uri(_tfsUrl), tfsCredentials)
                Try
                    ' Authenticate TFS connection
                    tfsProjectCollection.Authenticate()
                    _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.AUTHENTICATIONSUCCESS)
                Catch ex As Exception
                    If Not TypeOf ex Is AddinException Then
                        _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.TFSCONNPROBLEM & ex.Message)
                    End If
                    ' Returning inside the SyncLock still releases the lock. An authentication
                    ' failure yields Nothing, which makes the caller report the task as not
                    ' synchronized.
                    Return Nothing
                End Try

                ' Get WorkItemStore
                workitemStore = New WorkItemStore(tfsProjectCollection)
                _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.WITSTOTECREATEDSUCCESS)
                ' Returns the workItem
                Return workitemStore.GetWorkItem(workItemTask.TaskId)
            Catch ex As Exception
                If Not TypeOf ex Is AddinException Then
                    _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.TFSCONNPROBLEM & " " & ex.Message)
                End If
            End Try
        End SyncLock

        ' Reached only when an exception after authentication was caught and logged.
        Return Nothing
    End Function

    ' Method to get workItem Url
    Private Function GetWorkItemUrl(tfsUrl As String) As String
        Dim tfsProjectCollection As TfsTeamProjectCollection = Nothing
        Dim urlWorkItem As String = String.Empty

        ' Only the collection's absolute URI is used, as the base of the work item link written
        ' into DOORS.
        tfsProjectCollection = TfsTeamProjectCollectionFactory.GetTeamProjectCollection(New Uri(tfsUrl))

        urlWorkItem = tfsProjectCollection.Uri.AbsoluteUri

        Return urlWorkItem
    End Function

    ' Save Scheduleled Task
    Private Sub saveScheduleledTask(task As Task)
        ' The whole update runs under the instance lock, so two runs of the same instance do not
        ' rewrite the scheduler info file at the same time.
        _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.AFTERSYNCHSAVINGTASK + task.TaskId.ToString())
        SyncLock _lockObject

            Dim doc As XmlDocument
            Dim settingsPath As String = String.Empty
            Dim schedulerInfoNodes As XmlNodeList = Nothing
            Dim taskId As String = String.Empty
            Dim node As XmlNode

            doc = New XmlDocument()
            doc.XmlResolver = Nothing

            Try
                ' Load XML file in XmlDocument
                settingsPath = ExecutionPlan.ReadSchedulerInfoFilePath()
                doc.Load(settingsPath)
            Catch ex As Exception
                ' A failed load is only logged; the empty document then has no SchedulerInfo
                ' nodes, so no entry is updated.
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.UNABLETOLOADXML)
            End Try

            taskId = task.TaskId

            ' returns a collection of nodes which represent the ScheduleInfo
            schedulerInfoNodes = doc.GetElementsByTagName("SchedulerInfo")
            ' Entries are matched by the text of their first child against the task id. Children
            ' are then addressed by position: child 12 receives the last sync time in round-trip
            ' "O" format, and child 13 the occurrence count.
            For Each node In schedulerInfoNodes
                ' Update last sync time
                If node.FirstChild.InnerText = taskId Then
                    node.ChildNodes(12).InnerText = Timer._currentTime.ToString("O")
                    Select Case task.Recurrence.GetEndMode()

                        Case RunEndMode.occurences
                            ' In occurrence-limited mode the stored count is the number done plus
                            ' one; for example, 4 done writes "5".
                            node.ChildNodes(13).InnerText = CStr(task.[Recurrence].GetOccurencesDone() + 1)

                    End Select
                End If
            Next
            ' The in-memory task gets the same timestamp that was written to the file.
            task.LastSucessfulRun = Timer._currentTime

            doc.Save(settingsPath)
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.AFTERSYNCHSAVINGTASK1 + task.TaskId.ToString())

            ' A synchronized task is taken out of the saved schedule once its run is recorded.
            DeleteFromScheduleledTasks(task)
        End SyncLock
    End Sub

    ' Method to delete completed task 
    Private Sub DeleteFromScheduleledTasks(task As Task)
        Dim scheduleledTasks As ScheduleledTasks = Nothing

        ' The saved schedule is read fresh, the task removed and the whole collection written
        ' back; the removal is logged only when that save reports success.
        scheduleledTasks = Scheduler.ReadScheduleledTask()

        scheduleledTasks.Remove(task)

        If Scheduler.IsScheduleledTasksSaved(scheduleledTasks) Then
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.Scheduler, MethodBase.GetCurrentMethod(), My.Resources.AFTERSYNCHSAVINGTASK1 + task.TaskId.ToString() + " " + My.Resources.DELETEDFROMSCHEDULECOLLECTION)
        End If
    End Sub

#End Region

End Class
