Imports System.Net
Imports System.Resources
Imports System.Threading
Imports System.Xml.Linq
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports TFS_DOORS_BatchTaskCreation
Imports Xunit

''' <summary>
''' Part 001, the batch task creation, driven through TFSDOORS_ComClass as DOORS's DXL side drives it:
''' the batch over the current module, the connection errors it answers and the end of a run.
''' </summary>
Public Class BatchTaskTests

    Private Const TfsUrl As String = "http://localhost:8080/tfs/DefaultCollection"
    ' The DOORS session: its result string carries the input and the answers.
    Private ReadOnly _doors As New DoorsTypeLibrary.DoorsDXL()
    Private ReadOnly _batchTasks As New TFSDOORS_ComClass()
    Private ReadOnly _messages As New ResourceManager("TFS_DOORS_BatchTaskCreation.BatchTaskResources", GetType(TFSDOORS_ComClass).Assembly)

    Public Sub New()
        Sample.Reset()
        _batchTasks.Connect()
    End Sub

#Region "Batch"

    ''' <summary>
    ''' Objects 1 to 3 of /DoorsDemo/Requirements get a Task with a hyperlink to the object whose comment
    ''' is the URI of a DoorsProxy holding the object's attributes, and DOORS records the link; the
    ''' read-only object 4 and the deleted object 5 get none. DOORS is told the run completed.
    ''' </summary>
    <Fact>
    Public Sub CreateBatchTasksMakesALinkedTaskPerWritableObject()
        ConnectToProject("DoorsDemo")

        Assert.Equal(_messages.GetString("BATCHTASKCOMPLETED"), RunBatch(Nothing))

        Dim store As New WorkItemStore(New TfsTeamProjectCollection(New Uri(TfsUrl), New NetworkCredential("tfsuser", "Passw0rd", "DEMO")))
        Dim database As XElement = XElement.Load(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE"))
        For Each doorsObject As XElement In database.Descendants("Object")
            Dim number As String = doorsObject.@Number
            Dim tasks As WorkItemCollection = store.Query("SELECT [Title] FROM WorkItems WHERE [Title] = '/DoorsDemo/Requirements: " & number & "'")
            If doorsObject.@CanWrite = "False" Or doorsObject.@IsDeleted = "True" Then
                Assert.Equal(0, tasks.Count)
                Continue For
            End If
            Dim task As WorkItem = tasks.Cast(Of WorkItem)().Single()
            Dim link As Hyperlink = Assert.IsType(Of Hyperlink)(task.Links.Cast(Of Link)().Single())
            Assert.Equal(doorsObject.@URL, link.Location)
            Dim proxy As WorkItem = store.GetWorkItem(CInt(link.Comment.Substring(link.Comment.LastIndexOf("/"c) + 1)))
            Assert.Equal(link.Comment, proxy.Uri.AbsoluteUri)
            Assert.Equal("DoorsProxy", proxy.Type.Name)
            Assert.Equal(doorsObject.<Attribute>.First(Function(a) a.@Name = "Object Heading").@Value, proxy.Title)
            Assert.Equal(number, CStr(proxy.Fields("DOORS Object Id").Value))
            Assert.Contains(doorsObject.<TfsLink>, Function(l) l.@WorkItemUrl = TfsUrl & "/DoorsDemo/_workItems#id=" & task.Id.ToString() & "&_a=edit")
        Next
    End Sub

    ''' <summary>
    ''' End during the run stops it before all objects are done, and DOORS is told it did not complete.
    ''' </summary>
    <Fact>
    Public Sub EndBatchTaskOperationStopsTheRun()
        ConnectToProject("DoorsDemo")

        Assert.Equal(_messages.GetString("BATCHTASKFAILED"), RunBatch(AddressOf _batchTasks.EndBatchTaskOperation))

        Dim store As New WorkItemStore(New TfsTeamProjectCollection(New Uri(TfsUrl), New NetworkCredential("tfsuser", "Passw0rd", "DEMO")))
        Assert.Equal(0, store.Query("SELECT [Title] FROM WorkItems WHERE [Title] = '/DoorsDemo/Requirements: 3'").Count)
    End Sub

    ''' <summary>
    ''' A work item type with a required field the run leaves empty refuses the save of the DoorsProxy
    ''' (in the link) or of the Task (in the run): DOORS is told the run failed, records no link, and the
    ''' run is no longer in progress.
    ''' </summary>
    <Theory>
    <InlineData("DoorsProxy")>
    <InlineData("Task")>
    Public Sub CreateBatchTasksReportsARefusedSave(ByVal typeName As String)
        Dim collectionPath As String = IO.Path.Combine(Sample.WorkDir, "tfs", "DefaultCollection.xml")
        Dim collection As XElement = XElement.Load(collectionPath)
        collection.Descendants("WorkItemType").Single(Function(t) t.@name = typeName).Add(<Field name="Priority" required="true"/>)
        collection.Save(collectionPath)
        ConnectToProject("DoorsDemo")
        _doors.runStr("tfsApi_getSelection(3)")
        _batchTasks.CreateBatchTasks()

        Assert.Equal(_messages.GetString("BATCHTASKFAILED"), BatchTaskResult())
        Assert.False(_batchTasks.ProgressStatus)
        Assert.Single(XElement.Load(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE")).Descendants("TfsLink"))
    End Sub

#End Region

#Region "Connection errors"

    <Fact>
    Public Sub ConnectToTFSTakesAHostWithDots()
        Assert.Equal(1, _batchTasks.ConnectToTFS("http://127.0.0.1:8080/tfs/DefaultCollection::::DEMO::::tfsuser::::Passw0rd"))
        Assert.Equal(_messages.GetString("TFSCONNECTIONSUCCESS"), _doors.result)
    End Sub

    ''' <summary>
    ''' A collection the server does not have and a wrong password answer the code's messages and -1.
    ''' </summary>
    <Theory>
    <InlineData(TfsUrl & "X", "Passw0rd", "TFSERROR2")>
    <InlineData(TfsUrl, "wrong", "TFSERROR1")>
    Public Sub ConnectToTFSAnswersTheError(ByVal url As String, ByVal password As String, ByVal messageKey As String)
        Assert.Equal(-1, _batchTasks.ConnectToTFS(url & "::::DEMO::::tfsuser::::" & password))
        Assert.Equal("ERROR:" & _messages.GetString(messageKey), _doors.result)
    End Sub

    <Fact>
    Public Sub ConnectToProjectAnswersAnUnknownProject()
        ConnectToProject("NoProject")
        Assert.Equal("ERROR:" & _messages.GetString("PROJECTCONNECTIONERROR"), _doors.result)
    End Sub

#End Region

#Region "DOORS side"

    ''' <summary>
    ''' Connects to the sample collection, lists its projects and puts the name into the result before
    ''' ConnectToProject, as DOORS does.
    ''' </summary>
    Private Sub ConnectToProject(ByVal projectName As String)
        Assert.Equal(1, _batchTasks.ConnectToTFS(TfsUrl & "::::DEMO::::tfsuser::::Passw0rd"))
        _batchTasks.GetProject(0)
        Assert.Equal("DoorsDemo", _doors.result)
        _doors.result = projectName
        _batchTasks.ConnectToProject()
    End Sub

    ''' <summary>
    ''' Hands the displayed objects of the current module to CreateBatchTasks, calls the action (if any)
    ''' once the run is in progress and returns the message of the tfs_BatchTaskResult call.
    ''' </summary>
    Private Function RunBatch(ByVal action As Action) As String
        _doors.runStr("tfsApi_getSelection(3)")
        _batchTasks.CreateBatchTasks()
        Assert.True(SpinWait.SpinUntil(Function() _batchTasks.ProgressStatus, 10000))
        If action IsNot Nothing Then action()
        Return BatchTaskResult()
    End Function

    ''' <summary>
    ''' The message of the tfs_BatchTaskResult call, once DOORS has it (Nothing after ten seconds).
    ''' </summary>
    Private Function BatchTaskResult() As String
        Dim databasePath As String = Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE")
        For attempt As Integer = 1 To 100
            Thread.Sleep(100)
            Try
                Dim results = XElement.Load(databasePath).Descendants("BatchTaskResult")
                If results.Any() Then Return results.Single().Value
            Catch ex As Xml.XmlException
                ' The stand-in is writing the file.
            End Try
        Next
        Return Nothing
    End Function

#End Region

End Class
