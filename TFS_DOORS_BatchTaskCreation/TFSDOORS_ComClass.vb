' Drives batch creation of TFS Task work items from a DOORS module, and is exposed to COM so a
' client can call it step by step. The call order is: Connect creates the DOORSTFSBridge held in
' _doors; ConnectToTFS authenticates and fills _workItemStore; GetProject and ConnectToProject
' choose _project; CreateBatchTasks then runs PerformBatchTaskCreation on a background thread.
' Every result goes back to DOORS through _doors.SetResult or SetBatchTaskOperationResult rather
' than through return values. During a run the caller's thread and the worker share _isStop,
' _isPause and _isInProgress, and the Pause, Continue and End methods act only while a run is in
' progress.
Imports System.Reflection
Imports System.Resources
Imports System.Threading
Imports System.Threading.Thread
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Windows.Forms

Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Imports TFS_DOORS_addin


''' <summary>
''' The ComClass attribute generates COM class, interface and event interfaces with these three
''' GUIDs, so registered COM clients depend on them staying unchanged.
''' </summary>
<ComClass(TFSDOORS_ComClass.ClassId, TFSDOORS_ComClass.InterfaceId, TFSDOORS_ComClass.EventsId)> _
Public Class TFSDOORS_ComClass
#Region "Variable Declarations"
    Public Const ClassId As String = "889bd433-97c5-408d-98dd-f0141eda3400"
    Public Const InterfaceId As String = "e879be8e-cc47-4d47-93b4-b69fabc3aadf"
    Public Const EventsId As String = "a77a67a8-dccf-4fc0-be2b-3c8c056fdf9a"

    ''' <summary>
    ''' Set by ConnectToTFS and then read through _workItemStore, which every later project lookup
    ''' and task creation depends on.
    ''' </summary>
    Private _teamProjectCollection As TfsTeamProjectCollection
    Private _workItemStore As WorkItemStore
    ''' <summary>
    ''' Set only by ConnectToProject; CreateTask reads the Task work item type from it, so a batch
    ''' run needs a project selected first.
    ''' </summary>
    Private _project As Project
    Private _doors As DOORSTFSBridge = Nothing
    Private _teamFoundationURL As String = String.Empty
    Private _projectName As String
    Private _generateTasksUIResourceManager As ResourceManager  'holds resource manager objects
    ''' <summary>
    ''' Filled from the parsed TFS information string and used only to build the NetworkCredential
    ''' in ConnectToTFS.
    ''' </summary>
    Dim _domain As String = String.Empty, _userName As String = String.Empty, _password As String = String.Empty
    Private _addinManager As New AddinManager
    Private _batchTaskHandler As BatchTaskHandler = Nothing
    ''' <summary>
    ''' _isStop and _isPause are written by the COM caller's thread and polled by the worker between
    ''' DOORS objects, so a stop or pause takes effect only at the next object.
    ''' </summary>
    Private _isStop As Boolean = False
    Private _isPause As Boolean = False
    Private _isInProgress As Boolean = False

#End Region

#Region "Properties"

    'Property declaration for the Doors Class
    Public Property DoorsClass() As DOORSTFSBridge
        Get
            Return _doors
        End Get
        Set(ByVal value As DOORSTFSBridge)
            _doors = value
        End Set
    End Property

    'Property delaration to indicate the progress of the Batch Task Creation operation
    Public Property ProgressStatus() As Boolean
        Get
            Return _isInProgress
        End Get
        Set(ByVal value As Boolean)
            _isInProgress = value
        End Set
    End Property
#End Region

#Region "Constructor"

    'Default Custructor for the class assigns values to the reource maneger
    Public Sub New()
        ' Makes the UI culture match the regional culture, so the ResourceManager below picks
        ' resource strings for the user's regional culture.
        If Not Threading.Thread.CurrentThread.CurrentUICulture.Equals(Threading.Thread.CurrentThread.CurrentCulture) Then
            Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
        End If
        ' Loads the BatchTaskResources resource set embedded in this assembly; every user-facing
        ' message in the class comes from here.
        _generateTasksUIResourceManager = New ResourceManager("TFS_DOORS_BatchTaskCreation.BatchTaskResources", System.Reflection.Assembly.GetExecutingAssembly())

    End Sub
#End Region

#Region "Public Methods"

    'Creates an instance of DOORSTFSBridge Class
    Public Sub Connect()
        Dim result As String = String.Empty

        Try
            _doors = New DOORSTFSBridge()
            ' If construction or connection throws, the error is shown in a message box and
            ' logged; nothing is rethrown, so the caller learns of the failure only from the
            ' dialog and the log.
            _doors.Connect(0, result)
            _addinManager.WriteInformationLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DOORSCONNECTED)
        Catch ex As Exception
            MessageBox.Show(_generateTasksUIResourceManager.GetString("INTEGRATIONERROR"), "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DOORSCONNERROR)
        End Try
    End Sub

    ''' <summary>
    ''' This method connects to TFS
    ''' </summary>
    Public Function ConnectToTFS(ByVal tfsInformation As String) As Integer
        Dim result As String = String.Empty
        Dim tfsCollection As Collection = Nothing
        Dim strPattern As String = "^(http|https)://[A-Za-z0-9 .-]+:[0-9]+/[A-Za-z0-9 -]+/[A-Za-z0-9-_][A-Za-z0-9- _]*[A-Za-z0-9-_]"
        Dim tfsMatch As System.Text.RegularExpressions.Match = Nothing

        If result.Equals("Could Not Connect To DOORS") Then
            _doors.SetResult("ERROR:" & _generateTasksUIResourceManager.GetString("TFSCONNECTIONERROR1"), result)
            Return -1
        End If

        'Parse the TFS information
        Try
            ' The input is split on "::::" and empty pieces are dropped, so the Collection is
            ' 1-based: URL, domain, user name, password. If a field is empty, the later fields
            ' move up, and with fewer than four pieces Item(4) throws and the method returns -1.
            tfsCollection = ParseTfsInformation(tfsInformation)
            _teamFoundationURL = CType(tfsCollection.Item(1), String)
            _domain = CType(tfsCollection.Item(2), String)
            _userName = CType(tfsCollection.Item(3), String)
            _password = CType(tfsCollection.Item(4), String)
        Catch ex As Exception
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSINFOPARSEERROR)
            Return -1
        End Try

        'Check whether the user provided TFS url is Microsoft Team Foundation Server, if so proceed with the connection process
        tfsMatch = Regex.Match(_teamFoundationURL, strPattern)
        If tfsMatch.Success Then
            If Not (tfsMatch.Length = _teamFoundationURL.Length) Then
                _doors.SetResult("warning:" & _generateTasksUIResourceManager.GetString("INVALIDTFSURL"), result)
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSURLINVALID)
                Return -1
            End If
        Else
            _doors.SetResult("warning:" & _generateTasksUIResourceManager.GetString("INVALIDTFSURL"), result)
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSURLINVALID)
            Return -1
        End If

        Try
            Dim credentials As NetworkCredential = New NetworkCredential(_userName, _password, _domain)
            ' Authenticate runs in its own Try so that a credential failure is reported on its
            ' own. A failure while building the Uri or the WorkItemStore falls to the outer
            ' handler, which adds the general connection error text.
            _teamProjectCollection = New TfsTeamProjectCollection(New Uri(_teamFoundationURL), credentials)
            Try
                _teamProjectCollection.Authenticate()
            Catch ex As Exception
                ' GetErrorMessage turns known TF error codes in the exception text into localized
                ' messages before they are prefixed with "ERROR:" for DOORS.
                _doors.SetResult("ERROR:" & GetErrorMessage(ex.Message), result)
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSCONNERROR)
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
                Return -1
            End Try
            _workItemStore = New WorkItemStore(_teamProjectCollection)
        Catch ex As Exception
            _doors.SetResult("ERROR:" & GetErrorMessage(ex.Message) & vbNewLine & _generateTasksUIResourceManager.GetString("TFSCONNECTIONERROR"), result)
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSCONNERROR)
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
            Return -1
        End Try

        _doors.SetResult(_generateTasksUIResourceManager.GetString("TFSCONNECTIONSUCCESS"), result)
        _addinManager.WriteInformationLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSCONNECTED)

        ' On success the result is the number of team projects, which a caller can use to loop
        ' GetProject from 0 to count-1. Every failure path returns -1.
        Return _workItemStore.Projects.Count
    End Function

    ''' <summary>
    ''' This method gets project name from Teamprojectcollection using the  index 
    ''' </summary>
    ''' <param name="projectIndex">projectIndex property in projects array</param>
    Public Sub GetProject(ByVal projectIndex As Integer)
        Dim result As String = String.Empty

        Try
            ' The project name at this index is passed back to DOORS; an out-of-range index or a
            ' missing store throws and is only logged.
            _doors.SetResult(_workItemStore.Projects(projectIndex).Name, result)
        Catch ex As Exception
            If Not TypeOf ex Is AddinException Then _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This methods connects to the TFS Project
    ''' </summary>
    Public Sub ConnectToProject()
        Dim result As String = String.Empty
        Dim doorsResult As String = String.Empty

        'Get the DoorsResult
        doorsResult = _doors.GetDoorsResult(result)

        ' The project name is whatever DOORS currently holds as its result, normally one of the
        ' names sent back by GetProject.
        _projectName = doorsResult

        Try
            ' Looking up a name that is not in the store throws, which reports
            ' PROJECTCONNECTIONERROR and leaves _project unchanged.
            _project = _workItemStore.Projects(_projectName)
        Catch ex As Exception
            _doors.SetResult("ERROR:" & _generateTasksUIResourceManager.GetString("PROJECTCONNECTIONERROR"), result)
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSPROJECTERROR)
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
            Exit Sub
        End Try

        _doors.SetResult(_generateTasksUIResourceManager.GetString("PROJECTCONNECTIONSUCCESS"), result)
        _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSCONNECTED)
    End Sub

    ''' <summary>
    ''' Creates Batch tasks starting the seperate thread and calling the method invoke mehod
    ''' </summary>
    Public Sub CreateBatchTasks()
        ' BeginInvoke runs PerformBatchTaskCreation on a thread-pool thread and returns at once.
        ' EndInvoke is never called, so the worker reports its outcome only through _doors.
        _batchTaskHandler = New BatchTaskHandler(AddressOf PerformBatchTaskCreation)
        _batchTaskHandler.BeginInvoke(Nothing, Nothing)
    End Sub

    Public Sub EndBatchTaskOperation()
        ' Each of these three control methods changes a flag only while a run is active, so calls
        ' made before or after a run are ignored.
        If Me.ProgressStatus Then
            _isStop = True
        End If
    End Sub

    Public Sub PauseBatchTaskOperation()
        If Me.ProgressStatus Then
            _isPause = True
        End If
    End Sub

    Public Sub ContinueBatchTaskOperation()
        If Me.ProgressStatus Then
            _isPause = False
        End If
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Performs Batch Task Operation based on the User Inputs from the Batch Task Creation form
    ''' </summary>
    Private Sub PerformBatchTaskCreation()
        Dim doorsResult As String = String.Empty
        Dim errorMessage As String = String.Empty
        Dim link As Boolean = False
        Dim tempWokItem As WorkItem
        Dim doorsDom As Xml.XmlDocument = Nothing
        Dim doorsRoot As XmlNode = Nothing
        Dim doorsWorkItem As XmlNode = Nothing
        Dim doorsData As String = String.Empty
        Dim isDeleted As Boolean = False
        Dim canWrite As Boolean = False
        Dim attributeCollection As XmlAttributeCollection = Nothing

        Dim totalWorkItemCount As Integer = 0

        ' Clears both flags at the start so that a stop requested for an earlier run, or the
        ' _isStop = True set at the end of one, does not abort this run.
        _isStop = False
        _isPause = False

        Me.ProgressStatus = True

        Try
            'Get the SelectedModule data
            doorsData = _doors.GetDoorsResult(doorsResult)

            ' The status text filled in by GetDoorsResult is checked against known DOORS error
            ' strings; each one maps to a localized error and ends the run before any XML is
            ' parsed.
            If doorsResult.Length > 0 Then
                If doorsResult.Equals("Could Not Connect To DOORS") Then
                    _doors.SetResult("ERROR:" & _generateTasksUIResourceManager.GetString("TFSCONNECTIONERROR1"), doorsResult)
                    Me.ProgressStatus = False
                    Exit Sub
                End If

                If doorsResult.Equals("ERROR:Configuration Module is not available.") Then
                    _doors.SetResult("ERROR:" & _generateTasksUIResourceManager.GetString("NOCONFIGMODULE"), doorsResult)
                    _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), doorsResult)
                    Me.ProgressStatus = False
                    Exit Sub
                End If

                If doorsResult.Equals("ERROR:Null Module") Then
                    _doors.SetResult("ERROR:" & _generateTasksUIResourceManager.GetString("NULLMODULE"), doorsResult)
                    _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), doorsResult)
                    Me.ProgressStatus = False
                    Exit Sub
                End If

                If doorsResult.Equals("ERROR:Selected module is TFS DOORS CONFIGURATION Module") Then
                    _doors.SetResult("ERROR:" & _generateTasksUIResourceManager.GetString("CONFIGERROR"), doorsResult)
                    _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), doorsResult)
                    Me.ProgressStatus = False
                    Exit Sub
                End If
            End If

            ' An empty module payload ends the run quietly with no operation result sent to DOORS.
            If Not (String.IsNullOrEmpty(doorsData)) Then
                doorsDom = New XmlDocument()
                doorsDom.LoadXml(doorsData)
                doorsRoot = doorsDom.DocumentElement

                'Iterate through the Doors WorkItems and create Tasks in TFS based on the User specifed checkbox value
                For Each doorsWorkItem In doorsRoot
                    ' Stopping between objects reports BATCHTASKFAILED, although tasks created
                    ' earlier in the run remain in TFS.
                    If _isStop Then
                        Me.ProgressStatus = False
                        _doors.SetBatchTaskOperationResult(_generateTasksUIResourceManager.GetString("BATCHTASKFAILED"))
                        Exit Sub
                    End If
                    ' A pause blocks the worker by polling once a second until
                    ' ContinueBatchTaskOperation clears the flag. A stop requested while paused is
                    ' seen only after the worker resumes.
                    If (_isPause) Then
                        While (_isPause)
                            Sleep(1000)
                        End While
                    End If

                    attributeCollection = doorsWorkItem.Attributes

                    If Not (attributeCollection Is Nothing) Then
                        ' IsDeleted and CanWrite must be "True" or "False" strings; any other
                        ' value makes Convert.ToBoolean throw, which fails the whole run through
                        ' the outer Catch.
                        isDeleted = Convert.ToBoolean(attributeCollection.ItemOf("IsDeleted").Value)
                        canWrite = Convert.ToBoolean(attributeCollection.ItemOf("CanWrite").Value)

                        ' Only nodes that have attributes are counted; this count decides whether
                        ' the module is reported as empty.
                        totalWorkItemCount = totalWorkItemCount + 1
                    End If

                    ' A task is created only for an object that is not soft-deleted and is
                    ' writable. For example, IsDeleted="False" with CanWrite="True" creates a
                    ' task, and any other combination adds a line to errorMessage.
                    If Not isDeleted And canWrite Then
                        tempWokItem = CreateTask(doorsWorkItem)
                        ' link ends up True if at least one object was linked, so one success is
                        ' enough for the run to be reported as BATCHTASKCOMPLETED.
                        link = link Or CreateLink(tempWokItem, doorsWorkItem.Attributes.ItemOf("URL").Value)
                    Else
                        If isDeleted Then
                            ' errorMessage keeps growing across iterations, so each log entry
                            ' repeats every skipped URL so far.
                            errorMessage = errorMessage & "DOORS Object is Soft deleted for the DOORS Url : " & Convert.ToString(attributeCollection.ItemOf("URL").Value) & vbCrLf
                        Else
                            errorMessage = errorMessage & "No Write Access to DOORS Url : " & Convert.ToString(attributeCollection.ItemOf("URL").Value) & vbCrLf
                        End If

                        _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), errorMessage)
                    End If
                Next
            Else
                Me.ProgressStatus = False
                Return
            End If

            Me.ProgressStatus = False

            ' A module whose root has no attributed child nodes is reported as EMPTYMODULE instead
            ' of as completed or failed.
            If totalWorkItemCount = 0 Then
                _doors.SetBatchTaskOperationResult(_generateTasksUIResourceManager.GetString("EMPTYMODULE"))
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.NOOBJECTAVAILABLE)
                Exit Sub
            End If

            If link Then
                _doors.SetBatchTaskOperationResult(_generateTasksUIResourceManager.GetString("BATCHTASKCOMPLETED"))
            Else
                _doors.SetBatchTaskOperationResult(_generateTasksUIResourceManager.GetString("BATCHTASKFAILED"))
            End If

        Catch ex As Exception
            ' An exception thrown from CreateLink, such as a lost DOORS connection, lands here and
            ' fails the whole run.
            If Not TypeOf ex Is AddinException Then _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
            Me.ProgressStatus = False
            _doors.SetBatchTaskOperationResult(_generateTasksUIResourceManager.GetString("BATCHTASKFAILED"))
        End Try
        ' Reached only after a full pass or a caught exception; the early Exit Sub paths skip it.
        _isStop = True
    End Sub

    ''' <summary>
    ''' This method creates a Work Item in TFS.
    ''' </summary>
    ''' <param name="doorsWorkItemData">Work Item details</param>
    ''' <returns>WorkItem object</returns>
    Private Function CreateTask(ByVal doorsWorkItemData As XmlNode) As WorkItem
        Dim attributeCollection As XmlAttributeCollection = Nothing
        Dim attributeName As String = String.Empty
        Dim attributeValue As String = String.Empty
        Dim objectId As String = String.Empty
        Dim moduleName As String = String.Empty
        Dim workItem As WorkItem = Nothing

        ' Each child node must have Name and Value attributes; the "Object Id" and "Module"
        ' entries build the title, and other entries are ignored.
        For Each item In doorsWorkItemData.ChildNodes
            attributeCollection = item.Attributes
            attributeName = attributeCollection.ItemOf("Name").Value
            attributeValue = attributeCollection.ItemOf("Value").Value
            If (attributeName.Equals("Object Id")) Then objectId = attributeValue
            If (attributeName.Equals("Module")) Then moduleName = attributeValue
        Next

        ' Needs ConnectToProject to have set _project, and the project must define a work item
        ' type named "Task".
        Dim taskType As WorkItemType = _project.WorkItemTypes.Item("Task")

        workItem = New WorkItem(taskType)
        ' For example, Module "Reqs" and Object Id "42" give the title "Reqs: 42"; if an entry is
        ' missing, its part of the title is empty.
        workItem.Title = moduleName & ": " & objectId

        ' Saving here stores the task in TFS, which gives it the Id that CreateLink later puts
        ' into the TFS URL sent back to DOORS.
        workItem.Save()
        Return workItem
    End Function

    ''' <summary>
    ''' Links one new task to its DOORS object in both directions: first a TFS link built from DOORS
    ''' requirement data, then a link stored on the DOORS side pointing at the task's web URL.
    ''' </summary>
    Private Function CreateLink(ByRef workItem As WorkItem, ByRef doorsUrl As String) As Boolean
        Dim returnValue As Boolean = False
        Dim errorString As String = String.Empty
        Dim requirementInfo As String
        Dim xmlDocument As XmlDocument = New XmlDocument()

        Dim tfsUrl As String = String.Empty

        'Get the requirement Info  this method retrieves the object information
        requirementInfo = DoorsClass.GetRequirementInfo(doorsUrl, 2, errorString)
        ' The requirement info must be well-formed XML whose root element carries a URL attribute,
        ' because CreateWorkItemLink reads it; otherwise LoadXml throws into the batch run's
        ' handler.
        xmlDocument.LoadXml(requirementInfo)

        'Using the requirement data check their protocol and call the respective class
        returnValue = CreateWorkItemLink(doorsUrl, workItem, xmlDocument)

        'Save the workitem
        If returnValue = True Then
            Try
                workItem.Save()
                errorString = String.Empty
                ' For example, with collection URI U, project ProjA and Id 57, the link text is
                ' U/ProjA/_workItems#id=57&_a=edit.
                tfsUrl = GetWorkItemUrl() & "/" & workItem.Project.Name & "/_workItems#id=" & Convert.ToString(workItem.Id) & "&_a=edit"

                ' If the DOORS-side link fails for any other reason, the method still returns True
                ' below, because returnValue is already True; only the "Could Not Connect To
                ' DOORS" status turns into an exception.
                If DoorsClass.CreateWorkItemLink(doorsUrl, workItem, tfsUrl, 0, errorString) Then
                    Return True
                End If
                If errorString.Equals("Could Not Connect To DOORS") Then
                    Throw New Exception("Could not connect to DOORS")
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' This Method Creates a link between Doors Object and TFS Object
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>This method Creates a link In TFS Server</remarks>
    Public Function CreateWorkItemLink(ByRef url As String, ByRef tempWokItem As WorkItem, ByRef xmlDocument As XmlDocument) As Boolean
        Dim objLinkCreation As LinkCreation = Nothing
        Dim linkCreationSuccess As Boolean = False
        Dim result As String = String.Empty
        ' The link target comes from the root URL attribute of the requirement XML, not from the
        ' url argument.
        Dim doorsUrl As String = xmlDocument.DocumentElement.Attributes.ItemOf("URL").Value.ToString()

        Try
            'Create an instance of LinkCreation and call the CreateWorkItem method

            objLinkCreation = New LinkCreation()

            ' Any exception from LinkCreation is logged with the work item Id and results in
            ' False, so that object simply counts as not linked.
            If objLinkCreation.CreateLink(doorsUrl, tempWokItem, tempWokItem.Store.TeamProjectCollection, xmlDocument, True, result) Then
                linkCreationSuccess = True
                result = "TFS Link to URL: " & doorsUrl & vbCrLf & " Created Successfully...."
            End If
        Catch ex As Exception
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.CREATELINKERROR & " " & tempWokItem.Id.ToString())
        End Try
        objLinkCreation = Nothing
        Return linkCreationSuccess
    End Function

    ''' <summary>
    ''' Parses TFS information and returns it as a Collection
    ''' </summary>
    ''' <param name="TfsInformation">String</param>
    ''' <returns>Collection</returns>
    Private Function ParseTfsInformation(ByVal TfsInformation As String) As Collection
        Dim tfsDetail As String = Nothing
        Dim tfsDetails() As String = Nothing
        Dim collTfsDetails As New Collection
        Try
            ' The "::::" separator is treated as a regular expression but contains no special
            ' characters, so it splits on the literal text.
            tfsDetails = System.Text.RegularExpressions.Regex.Split(TfsInformation, "::::")
            For Each tfsDetail In tfsDetails
                ' Empty pieces are skipped, so "a::::::::b" yields two entries instead of three.
                If Not tfsDetail.Equals("") Then
                    collTfsDetails.Add(tfsDetail)
                End If
            Next
        Catch ex As Exception
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.TFSINFOPARSEERROR)
        End Try
        Return collTfsDetails
    End Function

    ''' <summary>
    ''' Return the Work Item Url
    ''' </summary>
    ''' <returns>Work Item Url</returns>
    Private Function GetWorkItemUrl() As String
        Dim teamProjectCollection As TfsTeamProjectCollection = Nothing

        Dim workItemUrl As String = String.Empty

        'Get the teamproject collection based on the selected index
        teamProjectCollection = TfsTeamProjectCollectionFactory.GetTeamProjectCollection(New Uri(_teamFoundationURL))
        ' The collection URI comes from the factory for the stored URL, so it matches the server
        ' the user connected to.
        workItemUrl = teamProjectCollection.Uri.AbsoluteUri
        Return workItemUrl
    End Function

    ''' <summary>
    ''' returns the corresponding error message strings present in the resourc file  based on the exception message
    ''' </summary>
    ''' <param name="exceptionMessage">string containing the error codes</param>
    ''' <returns>string</returns>
    Private Function GetErrorMessage(exceptionMessage As String) As String
        Dim errorString As String = String.Empty
        Dim errorMsgArray() As String
        Dim errorCode As String = 0

        ' The code is the text before the first colon or tab. For example, "TF30063: You are not
        ' authorized" gives "TF30063" and maps to TFSERROR1.
        errorMsgArray = exceptionMessage.Split(":"c, Chr(9))
        errorCode = CType(errorMsgArray.GetValue(0), String)

        Select Case errorCode
            Case "TF30063"
                errorString = _generateTasksUIResourceManager.GetString("TFSERROR1")
            Case "TF31002"
                errorString = _generateTasksUIResourceManager.GetString("TFSERROR2")
            Case "HTTP code 404"
                errorString = _generateTasksUIResourceManager.GetString("TFSERROR3")
            Case "TF400324"
                errorString = _generateTasksUIResourceManager.GetString("TFSERROR4")
            Case Else
                ' Any other code starting with "TF" gets the generic TFSERROR text followed by the
                ' full exception message. For example, "Invalid URI: Invalid port specified." has
                ' code "Invalid URI", is not a TF code, and maps to INVALIDPORT; any other message
                ' is returned unchanged.
                Dim errorPrefix As String = errorCode.Substring(0, 2)
                If errorPrefix.Equals("TF") Then
                    errorString = _generateTasksUIResourceManager.GetString("TFSERROR") & vbNewLine & exceptionMessage
                Else
                    If exceptionMessage.Equals("Invalid URI: Invalid port specified.") Then
                        errorString = _generateTasksUIResourceManager.GetString("INVALIDPORT")
                    Else
                        errorString = exceptionMessage
                    End If
                End If
        End Select

        Return errorString
    End Function
#End Region

End Class
