Imports System.Reflection
Imports System.Resources
Imports System.Threading
Imports System.Windows.Forms
Imports System.Xml
Imports TFS_DOORS_addin
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

''' <summary>
''' Builds one "DoorsProxy" work item and writes fields into it. CreateProxyWorkItem must set
''' ProxyWorkItem before SetData or SetChangedFieldValue touch any field.
''' </summary>
Public Class ProxyCreation

    Private _proxyWorkItem As WorkItem = Nothing
    Private _generateTasksUIResourceManager As ResourceManager
    Private _addinManager As New AddinManager

    ' Create  DOORSProxy work item instance
    Public Property ProxyWorkItem() As WorkItem
        Get
            Return _proxyWorkItem
        End Get
        Set(ByVal Value As WorkItem)
            _proxyWorkItem = Value
        End Set
    End Property


    Public Sub New()

        ' GetString without a culture uses the UI culture. Aligning it with the current culture
        ' makes the messages below follow the thread's regional setting.
        If Not Thread.CurrentThread.CurrentUICulture.Equals(Thread.CurrentThread.CurrentCulture) Then
            Thread.CurrentThread.CurrentUICulture = Thread.CurrentThread.CurrentCulture
        End If
        ' The base name must match the embedded BatchTaskResources resource in this assembly, or
        ' the lookups fail.
        _generateTasksUIResourceManager = New ResourceManager("TFS_DOORS_BatchTaskCreation.BatchTaskResources", System.Reflection.Assembly.GetExecutingAssembly())
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="xmlElement"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetData(ByVal xmlElement As System.Xml.XmlElement, ByVal errorMessage As String) As Boolean

        Dim xmlNode As XmlNode = Nothing
        Dim attrCollection As XmlAttributeCollection = Nothing
        Dim fieldName As String = String.Empty
        Dim fieldValue As String = String.Empty
        Dim dataSetStatus As Boolean = False

        ' Each child needs Name and Value attributes. A child without them, such as a comment
        ' node, throws; it is logged and skipped.
        For Each xmlNode In xmlElement.ChildNodes
            attrCollection = xmlNode.Attributes
            Try
                fieldName = attrCollection("Name").Value
                fieldValue = attrCollection("Value").Value

                ' "ID" and "Area Path" are never copied from the XML. The proxy keeps its own ID
                ' and the area path set when it was created.
                If Not fieldName.Equals("ID") And Not fieldName.Equals("Area Path") Then
                    If SetChangedFieldValue(fieldName, fieldValue, errorMessage) = True Then
                        dataSetStatus = True
                    End If
                End If
                ' This becomes True once any child is read without an exception, even if no field
                ' changed. An element with no children, or with only failing children, returns
                ' False.
                dataSetStatus = True
            Catch ex As Exception
                If Not TypeOf (ex) Is AddinException Then
                    _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.Resources.FIELD & " " & fieldName & "   " & ex.Message.ToString)
                End If
                Continue For
            End Try
        Next
        Return dataSetStatus

    End Function 'SetData

    ''' <summary>
    ''' Method invoked to set value to a field
    ''' </summary>
    ''' <param name="fieldName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetField(ByVal fieldName As String) As String

        Dim targetFieldValue As String = String.Empty

        If Not (_proxyWorkItem Is Nothing) Then
            Try
                ' A missing field or a Nothing value throws, and both are rethrown as a plain
                ' Exception naming the field. With no proxy, an empty string is returned.
                targetFieldValue = _proxyWorkItem.Fields(fieldName).Value.ToString()
            Catch ex As Exception
                Throw New Exception("Unable to fetch " & fieldName & " Field from DoorsProxyWorkItem")
            End Try

        End If

        Return targetFieldValue

    End Function


    ''' <summary>
    ''' Creates the DOORSProxy work item for the corresponding DOORSObject
    ''' </summary>
    ''' <param name="workItem">The task for which the DOORS Proxy work item is to be created</param>
    ''' <param name="teamProjectCollection">Team project collection that contains the project in which target work item is stored</param>
    ''' <returns></returns>
    ''' <remarks>workItem.Store should return workItemstore for the project containing work item. Replacement workItem.WorkItemStore</remarks>
    Public Function CreateProxyWorkItem(ByVal workItem As WorkItem, ByVal teamProjectCollection As TfsTeamProjectCollection, ByRef errorMessage As String) As Boolean
        'Will return area path of the calling client work item


        Dim areaPath As String = GetProjectName(workItem)
        Dim doorsProxyPath As String = String.Empty
        Dim strMessage As String = String.Empty
        Dim doorsProxyCreationStatus As Boolean = False

        ' This lookup sits outside the Try, so any exception from it reaches the caller.
        Dim proxyWorkItemType As WorkItemType = workItem.Project.WorkItemTypes("DoorsProxy")
        Try
            ProxyWorkItem = New WorkItem(proxyWorkItemType)
        Catch ex As Exception
            errorMessage = ex.Message
            If Not TypeOf (ex) Is AddinException Then
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
            End If
            Return doorsProxyCreationStatus
        End Try

        ' Proxies go under a "\Doors" area below the project. If that node is absent, the user is
        ' told and the proxy falls back to the project root. For example, project "Alpha" gives
        ' "Alpha\Doors", or "Alpha" when the node is missing.
        doorsProxyPath = "\Doors"

        If Not IsAreaPathExist(workItem, doorsProxyPath) Then
            strMessage = _generateTasksUIResourceManager.GetString("CREATENEWPROXYERROR1") & doorsProxyPath &
                        vbCrLf & _generateTasksUIResourceManager.GetString("CREATENEWPROXYERROR2") & vbCrLf
            strMessage &= _generateTasksUIResourceManager.GetString("CREATENEWPROXYERROR3") & vbCrLf
            strMessage &= _generateTasksUIResourceManager.GetString("CREATENEWPROXYERROR4")
            MessageBox.Show(strMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Error)

            ' Set proxy in same area path as top level parent
            doorsProxyPath = String.Empty
        End If
        ProxyWorkItem.AreaPath = areaPath & doorsProxyPath

        ' Initial values are set here; the proxy is saved later, after SetData. Each
        ' SetChangedFieldValue call catches its own errors, so one missing field does not stop the rest.
        Try
            SetChangedFieldValue("Blocked", "YES", errorMessage)
            SetChangedFieldValue("WID", Convert.ToString(workItem.Id), errorMessage)
            SetChangedFieldValue("WID URL", workItem.Uri.AbsoluteUri, errorMessage)
            SetChangedFieldValue("Last Run Status", _addinManager.GetString("NOTRUNMESSAGE"), errorMessage)
            SetChangedFieldValue("Time Spent At DOORS", "0", errorMessage) 'Set "Time spent at Doors" to zero
            SetChangedFieldValue("Time Spent At TFS", "0", errorMessage) 'Set "Time spent at TFS" to zero

            DumpFields(ProxyWorkItem)
            doorsProxyCreationStatus = True

        Catch ex As Exception
            errorMessage = ex.Message
            If Not TypeOf (ex) Is AddinException Then
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
            End If
        End Try

        Return doorsProxyCreationStatus

    End Function

    ' Checks if area path exists or not
    Private Function IsAreaPathExist(ByVal workItem As WorkItem, ByVal path As String) As Boolean
        Dim areaPathStatus As Boolean = False

        Dim project As Project = workItem.Project
        Dim areaNode As Node = Nothing

        Try
            ' An exception during the search is logged and treated as "not found".
            areaNode = project.FindNodeInSubTree(path, Node.TreeType.Area)
            ' Check if entered area path exists

            If Not areaNode Is Nothing Then
                areaPathStatus = True
            End If
        Catch ex As Exception
            _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.Resources.AREAPATHERROR & _proxyWorkItem.NodeName)
            Return areaPathStatus
        End Try
        Return areaPathStatus

    End Function


    ''' <summary>
    ''' Updates field values to field
    ''' Exception. Failed update considered as warning cause not critical, like "Time spent at DOORS" to proxy
    ''' </summary>
    ''' <param name="fieldName"></param>
    ''' <remarks></remarks>
    Private Function SetChangedFieldValue(ByVal fieldName As String, ByVal fieldValue As String, ByVal errorMessage As String) As Boolean

        Dim fieldToChange As Field = Nothing
        Dim fieldUpdateStatus As Boolean = False
        Dim targetFieldPreviousValue As String = String.Empty

        Try
            ' An absent field is logged and returns False rather than throwing, so SetData moves
            ' on to the next child.
            If _proxyWorkItem.Fields.Contains(fieldName) Then
                fieldToChange = _proxyWorkItem.Fields(fieldName)
            Else
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.Resources.FIELD & " " & fieldName & " " & My.Resources.Resources.NOTFOINDINPROXY)
                Return fieldUpdateStatus
            End If

            If Not (fieldToChange Is Nothing) Then
                targetFieldPreviousValue = Convert.ToString(fieldToChange.Value)
                ' The comparison is ordinal on the string form. An equal value is neither written
                ' nor logged; for example, "0" over "0" returns False.
                If Not targetFieldPreviousValue.Equals(fieldValue) Then
                    ' ID is never written, though a differing value is still logged as updated.
                    If Not fieldToChange.Name.Equals("ID") Then
                        fieldToChange.Value = fieldValue
                        fieldUpdateStatus = True
                    End If
                    _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.Resources.UPDTEDFIELD & " " & fieldName & " " & My.Resources.Resources.FROM & " " & targetFieldPreviousValue & " " & My.Resources.Resources.TOTEXT & " " & fieldValue)
                End If
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is TFS_DOORS_addin.AddinException Then
                _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.Resources.SETTINGUPDATEVALUE & " " & ex.Message.ToString)
            End If

        End Try

        Return fieldUpdateStatus

    End Function

    ''' <summary>
    ''' Internal method returning projectName even if work item doesn't have team project Area defined
    ''' </summary>
    ''' <param name="workItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetProjectName(ByVal workItem As WorkItem) As String

        Dim projectName As String = String.Empty

        ' Without a project, the work item's own area path is used as the prefix.
        If Not (workItem.Project Is Nothing) Then
            projectName = workItem.Project.Name
        Else
            projectName = workItem.AreaPath
        End If

        Return projectName

    End Function


    ''' <summary>
    ''' Writes every field name and value to the verbose log. Convert.ToString turns Nothing into an
    ''' empty string.
    ''' </summary>
    Private Sub DumpFields(ByVal workItem As WorkItem)
        Dim targetField As Field = Nothing

        For Each targetField In workItem.Fields
            _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), targetField.Name & ": " & Convert.ToString(targetField.Value))
        Next

    End Sub

End Class
