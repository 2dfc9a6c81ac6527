Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

''' <summary>
''' One DOORS link of a work item: a hyperlink to the DOORS object whose comment is the URI of a
''' DoorsProxy work item, which holds the object's attributes. Initalize, or the properties, set the
''' work item, its TFS link and the DOORS object before the other members are used.
''' </summary>
Public Class Link

#Region "Private variables"

    Private Const PROXY_WORK_ITEM_TYPE As String = "DoorsProxy"
    Private Const HYPERLINK_TYPE As String = "Workitem Hyperlink"
    Private Const PROXY_AREA As String = "\Doors"
    Private Const LAST_RUN_ON_FIELD As String = "Last Run On"
    Private Const LAST_RUN_STATUS_FIELD As String = "Last Run Status"

    Private _link As Microsoft.TeamFoundation.WorkItemTracking.Client.Link = Nothing
    Private _sourceWorkItem As WorkItem = Nothing
    Private _doorsClassObject As DOORS = Nothing
    Private _addinManager As New AddinManager

#End Region

#Region "Properties"

    ''' <summary>
    ''' The TFS link of the work item; its comment holds the URI of the proxy work item.
    ''' </summary>
    Public Property Link() As Microsoft.TeamFoundation.WorkItemTracking.Client.Link
        Get
            Return _link
        End Get
        Set(ByVal value As Microsoft.TeamFoundation.WorkItemTracking.Client.Link)
            _link = value
        End Set
    End Property

    ''' <summary>
    ''' The work item that holds the link.
    ''' </summary>
    Public Property SourceWorkItem() As WorkItem
        Get
            Return _sourceWorkItem
        End Get
        Set(ByVal value As WorkItem)
            _sourceWorkItem = value
        End Set
    End Property

    ''' <summary>
    ''' The DOORS object the DXL calls go through.
    ''' </summary>
    Public Property DoorsClassObject() As DOORS
        Get
            Return _doorsClassObject
        End Get
        Set(ByVal value As DOORS)
            _doorsClassObject = value
        End Set
    End Property

    ''' <summary>
    ''' When the link was last synchronized with success: the proxy's "Last Run On" while its "Last
    ''' Run Status" tells of a success. DateTime.MinValue when it never was or cannot be read. Setting
    ''' it writes "Last Run On" and saves the proxy.
    ''' </summary>
    Public Property LastSucessfulSynchronization() As DateTime
        Get
            Dim proxy As WorkItem = Nothing
            Dim status As String = String.Empty
            _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.FETCHINGLASTSYNCHVALUE + " " + GetTargetUrl())
            Try
                proxy = GetProxyWorkItem(_sourceWorkItem.Store)
                If proxy IsNot Nothing Then
                    status = Convert.ToString(proxy.Fields(LAST_RUN_STATUS_FIELD).Value)
                    If status = "Success" Or status = _addinManager.GetString("SUCCESSFULLYSYNCHRONIZEDMESSAGE") Then
                        Return Convert.ToDateTime(proxy.Fields(LAST_RUN_ON_FIELD).Value)
                    End If
                End If
            Catch ex As Exception
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.FETCHINGLASTSYNCHVALUEERROR + " " + ex.Message)
            End Try
            Return DateTime.MinValue
        End Get
        Set(ByVal value As DateTime)
            Dim proxy As WorkItem = Nothing
            Try
                proxy = GetProxyWorkItem(_sourceWorkItem.Store)
                proxy.Fields(LAST_RUN_ON_FIELD).Value = Convert.ToString(value)
                proxy.Save()
                _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.UPDATEDLASTSYNCHRONIZEON + " " + Convert.ToString(value))
            Catch ex As Exception
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.LASTSYNCHRONIZATIONONERROR + " " + ex.Message)
            End Try
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Sets the work item, its TFS link and the DOORS object this instance works on.
    ''' </summary>
    ''' <param name="sourceWorkItem">The work item that holds the link</param>
    ''' <param name="link">The TFS link</param>
    ''' <param name="doorsClassObject">The DOORS object</param>
    ''' <param name="errorMessage">Left as it is</param>
    Public Sub Initalize(ByVal sourceWorkItem As WorkItem, ByVal link As Microsoft.TeamFoundation.WorkItemTracking.Client.Link, ByVal doorsClassObject As DOORS, ByRef errorMessage As String)
        _sourceWorkItem = sourceWorkItem
        _link = link
        _doorsClassObject = doorsClassObject
    End Sub

    ''' <summary>
    ''' Returns the address the link points to (the DOORS URL of a DOORS link).
    ''' </summary>
    Public Function GetTargetUrl() As String
        Return Utils.GetLinkUrl(_link)
    End Function

    ''' <summary>
    ''' Returns the title of the proxy work item, or the link's address when there is no proxy.
    ''' </summary>
    Public Function GetTitle() As String
        Dim proxy As WorkItem = GetProxyWorkItem(_sourceWorkItem.Store)
        If proxy Is Nothing Then
            Return GetTargetUrl()
        End If
        Return proxy.Title
    End Function

    ''' <summary>
    ''' Asks DOORS (tfs_Navigate) whether the DOORS object still records its link to the work item.
    ''' Links that are not DOORS links are not asked about and give True.
    ''' </summary>
    ''' <param name="isMessagesDisplay">True to tell the user when the link is missing in DOORS</param>
    ''' <returns>False only when DOORS answers that the link does not exist</returns>
    Public Function IsExternalLinkExist(ByVal isMessagesDisplay As Boolean) As Boolean
        Dim errorMessage As String = String.Empty
        Dim url As String = GetTargetUrl()
        If Not Utils.IsDOORSUrl(url) OrElse _doorsClassObject.IsExternalLinkAvailable(url, GetWorkItemUrl(_sourceWorkItem), errorMessage) Then
            Return True
        End If
        _addinManager.WriteInformationLogMessage(MethodBase.GetCurrentMethod(), My.Resources.LINKNOTEXISTS + " " + url)
        If isMessagesDisplay Then
            MessageBox.Show(errorMessage + vbCrLf + url, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Makes DOORS show the linked object (tfs_Navigate).
    ''' </summary>
    ''' <param name="documentService">The document service of Visual Studio</param>
    Public Sub NavigateToTarget(ByVal documentService As DocumentService)
        Dim errorMessage As String = String.Empty
        Try
            If Not _doorsClassObject.IsExternalLinkAvailable(GetTargetUrl(), GetWorkItemUrl(_sourceWorkItem), errorMessage) Or errorMessage.Length > 0 Then
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.EXCEPTIONWHILENEVIGATING + errorMessage)
                Throw New AddinException(TFS_Doors_ErrorCode.DXLException, errorMessage)
            End If
        Catch ex As Exception
            If TypeOf (ex) Is AddinException Then
                Throw
            End If
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.EXCEPTIONWHILENEVIGATING + ex.Message)
            Throw New AddinException(TFS_Doors_ErrorCode.DXLException, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Links a work item to a DOORS object: creates its DoorsProxy work item (area &lt;project&gt;\Doors)
    ''' filled from the object's attributes, and adds a hyperlink to the DOORS URL whose comment is the
    ''' proxy's URI. The work item itself is not saved; the caller saves it.
    ''' </summary>
    ''' <param name="url">The DOORS URL of the object</param>
    ''' <param name="documentService">The document service of Visual Studio</param>
    ''' <param name="workItem">The work item to link</param>
    ''' <param name="teamProjectCollection">The collection of the work item</param>
    ''' <param name="xmlDocument">The object as DOORS describes it: attributes Name/Value as children of the root</param>
    ''' <param name="results">Ignore when the object could not be read; the proxy then gets no attributes</param>
    ''' <param name="suppressionOn">True when the caller shows no message box</param>
    ''' <param name="errorMessage">The reason when the link was not created</param>
    ''' <returns>True when the proxy was saved and the hyperlink added</returns>
    Public Function CreateLink(ByVal url As String, ByVal documentService As DocumentService, ByVal workItem As WorkItem, ByVal teamProjectCollection As TfsTeamProjectCollection,
                               ByVal xmlDocument As XmlDocument, ByVal results As DialogResult, ByVal suppressionOn As Boolean, ByRef errorMessage As String) As Boolean
        Dim hyperlink As Hyperlink = Nothing
        Dim proxy As WorkItem = Nothing
        Dim areaPath As String = PROXY_AREA
        ' Without the registered hyperlink type no proxy is made.
        If workItem.Store.RegisteredLinkTypes(HYPERLINK_TYPE) Is Nothing Then
            errorMessage = My.Resources.CREATELINKERROR3 + " " + HYPERLINK_TYPE
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), errorMessage)
            Return False
        End If
        Try
            proxy = New WorkItem(workItem.Project.WorkItemTypes(PROXY_WORK_ITEM_TYPE))
            ' Without a Doors area the proxy goes into the project's root area.
            If workItem.Project.FindNodeInSubTree(PROXY_AREA, Node.TreeType.Area) Is Nothing Then
                areaPath = String.Empty
            End If
            proxy.AreaPath = workItem.Project.Name + areaPath
            SetChangedFieldValue(proxy, "Blocked", "YES")
            SetChangedFieldValue(proxy, "WID", Convert.ToString(workItem.Id))
            SetChangedFieldValue(proxy, "WID URL", workItem.Uri.AbsoluteUri)
            SetChangedFieldValue(proxy, "Last Run Status", _addinManager.GetString("NOTRUNMESSAGE"))
            SetChangedFieldValue(proxy, "Time Spent At DOORS", "0")
            SetChangedFieldValue(proxy, "Time Spent At TFS", "0")
            If results <> DialogResult.Ignore Then
                SetData(proxy, xmlDocument.DocumentElement)
            Else
                ' Without DOORS data the proxy is titled by the object's URL.
                proxy.Title = url
            End If
            proxy.Save()
            _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DOORSPROXYWITCREATED + " " + Convert.ToString(proxy.Id))
            hyperlink = New Hyperlink(url)
            hyperlink.Comment = proxy.Uri.AbsoluteUri
            workItem.Links.Add(hyperlink)
        Catch ex As Exception
            errorMessage = My.Resources.CREATELINKERROR1 + " " + My.Resources.CREATELINKERROR2 + " " + url + My.Resources.COLON + ex.Message
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), errorMessage)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Synchronizes the link in the add-in: reads the DOORS object's current attributes
    ''' (tfsApi_getRequirementInfo) and brings the proxy work item up to date. A deleted object or one
    ''' without write access is refused with its message.
    ''' </summary>
    ''' <param name="documentService">The document service of Visual Studio</param>
    ''' <param name="teamProjectCollection">The collection of the proxy work item</param>
    ''' <param name="errorMessage">The reason of a failure</param>
    ''' <param name="resultCode">0 on success; 1 when the caller must not write the link into DOORS; 4 when DOORS cancelled</param>
    ''' <param name="synchronizationResult">Gets the reason of a refusal, for the user's report</param>
    ''' <param name="status">Set to the "Last Run Status" text of the outcome</param>
    ''' <param name="doorsTime">Time spent in DOORS is added to it</param>
    ''' <param name="tfsTime">Time spent in TFS is added to it</param>
    ''' <returns>True when the proxy is up to date</returns>
    Public Function SynchronizeLink(ByVal documentService As DocumentService, ByVal teamProjectCollection As TfsTeamProjectCollection, ByRef errorMessage As String, ByRef resultCode As Integer,
                                    ByRef synchronizationResult As StringBuilder, ByRef status As String, ByRef doorsTime As TimeSpan, ByRef tfsTime As TimeSpan) As Boolean
        SynchronizeLink = Synchronize(New WorkItemStore(teamProjectCollection), False, errorMessage, resultCode, synchronizationResult, doorsTime, tfsTime)
        status = _addinManager.GetString(If(SynchronizeLink, "SUCCESSFULLYSYNCHRONIZEDMESSAGE", "FAILEDMESSAGE"))
    End Function

    ''' <summary>
    ''' Synchronizes the link for the scheduler, like SynchronizeLink, with DOORS in batch mode.
    ''' </summary>
    ''' <param name="status">Set to "Success" or "Failed"</param>
    Public Function SynchronizeLinkWithScheduler(ByRef errorMessage As String, ByRef resultCode As Integer, ByVal synchronizationResult As StringBuilder,
                                                 ByRef status As String, ByRef doorsTime As TimeSpan, ByRef tfsTime As TimeSpan) As Boolean
        SynchronizeLinkWithScheduler = Synchronize(_sourceWorkItem.Store, True, errorMessage, resultCode, synchronizationResult, doorsTime, tfsTime)
        status = If(SynchronizeLinkWithScheduler, "Success", "Failed")
    End Function

    ''' <summary>
    ''' Removes the link: DOORS is told (tfsApi_deleteWorkItemLink) and the link leaves the work
    ''' item, which the caller saves. When DOORS cannot be reached the link stays.
    ''' </summary>
    ''' <param name="documentService">The document service of Visual Studio</param>
    ''' <param name="workItem">The work item that holds the link</param>
    ''' <param name="errorMessage">DOORS's error text, if any</param>
    ''' <param name="count">Counts the links removed</param>
    ''' <returns>True when the link was removed from the work item</returns>
    Public Function DeleteWorkItemLink(ByVal documentService As DocumentService, ByVal workItem As WorkItem, ByRef errorMessage As String, ByRef count As Integer) As Boolean
        _doorsClassObject.DeleteWorkItemLink(GetTargetUrl(), GetWorkItemUrl(workItem), errorMessage)
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.UNABLETODELETELINK + " " + GetTargetUrl())
            Return False
        End If
        workItem.Links.Remove(_link)
        count += 1
        Return True
    End Function

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Reads the DOORS object and updates the proxy; see SynchronizeLink.
    ''' </summary>
    Private Function Synchronize(ByVal store As WorkItemStore, ByVal isBatchMode As Boolean, ByRef errorMessage As String, ByRef resultCode As Integer,
                                 ByVal synchronizationResult As StringBuilder, ByRef doorsTime As TimeSpan, ByRef tfsTime As TimeSpan) As Boolean
        Dim url As String = GetTargetUrl()
        Dim requirementInfo As String = String.Empty
        Dim document As New XmlDocument
        Dim proxy As WorkItem = Nothing
        Dim startTime As DateTime = Now
        ' Until the proxy is saved, code 1 keeps the caller from writing the link into DOORS.
        resultCode = 1
        _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.ACCESSINGDOORSDATA + " " + url)
        Try
            If isBatchMode Then
                requirementInfo = _doorsClassObject.GetRequirementInfoInBatchMode(url, 2, errorMessage)
            Else
                requirementInfo = _doorsClassObject.GetRequirementInfo(url, 2, errorMessage)
            End If
            doorsTime += Now.Subtract(startTime)
            If errorMessage.Length > 0 Then
                ' A CANCEL answer of DOORS stops the caller's whole run.
                If errorMessage.StartsWith("CANCEL", StringComparison.OrdinalIgnoreCase) Then
                    resultCode = 4
                End If
                Return False
            End If
            document.XmlResolver = Nothing
            document.LoadXml(requirementInfo)
            ' A deleted object is refused before write access is looked at.
            If Convert.ToBoolean(document.DocumentElement.GetAttribute("IsDeleted")) Then
                errorMessage = My.Resources.UNABLETOSYNCHSOFTDELETED
            ElseIf Not Convert.ToBoolean(document.DocumentElement.GetAttribute("CanWrite")) Then
                errorMessage = My.Resources.UNABLETOSYNCHNOWRITEACCESS
            End If
            If errorMessage.Length > 0 Then
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), errorMessage + " " + url)
                synchronizationResult.Append(errorMessage + " " + url).Append(vbCrLf)
                Return False
            End If
            startTime = Now
            _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.SYNCHPROXYWIT + " " + url)
            proxy = GetProxyWorkItem(store)
            If proxy Is Nothing Then
                errorMessage = My.Resources.PROXYWITNOTAVAILABLEFORSYNCH + " " + url
                Return False
            End If
            SetData(proxy, document.DocumentElement)
            If proxy.IsDirty Then
                proxy.Save()
                _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.PROXYWITSAVEDSUCCESS + " " + Convert.ToString(proxy.Id))
            End If
            tfsTime += Now.Subtract(startTime)
            _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.PROXYWITSYNCHRONIZESUCCESS1 + " " + Convert.ToString(proxy.Id) + " " + My.Resources.PROXYWITSYNCHRONIZESUCCESS2 + " " + url)
            resultCode = 0
            Return True
        Catch ex As Exception
            errorMessage = ex.Message
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.SYNCHRONIZINGDATA + " " + url + " " + My.Resources.EXCEPTION + ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the proxy work item named by the link's comment (its id is the text after the last
    ''' "/"), or Nothing when there is none.
    ''' </summary>
    Private Function GetProxyWorkItem(ByVal store As WorkItemStore) As WorkItem
        Dim comment As String = _link.Comment
        If String.IsNullOrEmpty(comment) Then
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.PROXYWITURLNOTFOUND + " " + GetTargetUrl())
            Return Nothing
        End If
        _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.FETCHINGPROXYWIT + " " + comment)
        Try
            Return store.GetWorkItem(Convert.ToInt32(comment.Substring(comment.LastIndexOf("/"c) + 1)))
        Catch ex As Exception
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.PROXYWITNOTAVAILABLE + " " + comment + " " + ex.Message)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the DOORS attributes (children with Name and Value) into the fields of the same name of
    ''' the proxy. ID and Area Path are never taken from DOORS.
    ''' </summary>
    Private Sub SetData(ByVal proxy As WorkItem, ByVal element As XmlElement)
        For Each child As XmlNode In element.ChildNodes
            If TypeOf child Is XmlElement Then
                Dim fieldName As String = CType(child, XmlElement).GetAttribute("Name")
                If Not fieldName.Equals("ID") And Not fieldName.Equals("Area Path") Then
                    SetChangedFieldValue(proxy, fieldName, CType(child, XmlElement).GetAttribute("Value"))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets a field of the proxy when its value differs. A missing or read-only field is logged and
    ''' left.
    ''' </summary>
    Private Sub SetChangedFieldValue(ByVal proxy As WorkItem, ByVal fieldName As String, ByVal fieldValue As String)
        Dim previousValue As String = String.Empty
        If Not proxy.Fields.Contains(fieldName) Then
            _addinManager.WriteWarningLogMessage(MethodBase.GetCurrentMethod(), My.Resources.FIELD + " " + fieldName + " " + My.Resources.NOTFOUNDINPROXYWIT)
            Return
        End If
        previousValue = Convert.ToString(proxy.Fields(fieldName).Value)
        If Not previousValue.Equals(fieldValue) Then
            Try
                proxy.Fields(fieldName).Value = fieldValue
                _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.UPDATEDFIELD + " " + fieldName + " " + My.Resources.FROM + " " + previousValue + " " + My.Resources.STRINGTO + " " + fieldValue)
            Catch ex As Exception
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.SETCHANGEDFIELDVALUE + " " + fieldName + " " + ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The work item's address that DOORS records with the link:
    ''' &lt;collection&gt;/&lt;project&gt;/_workItems#id=&lt;id&gt;&amp;_a=edit.
    ''' </summary>
    Private Function GetWorkItemUrl(ByVal workItem As WorkItem) As String
        Return workItem.Store.TeamProjectCollection.Uri.AbsoluteUri + "/" + workItem.Project.Name + "/_workItems#id=" + Convert.ToString(workItem.Id) + "&_a=edit"
    End Function

#End Region

End Class
