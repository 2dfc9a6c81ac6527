Imports System.IO
Imports System.Threading
Imports System.Xml
Imports TFS_DOORS_BatchTaskCreation

''' <summary>
''' Plays the DXL side of DOORS for the batch task creation of the current module: DOORS creates
''' TFSDOORS_ComClass, passes its input through the DOORS result string, reads each answer from it
''' and waits for the tfs_BatchTaskResult call that ends the run.
''' </summary>
''' <remarks>
''' Arguments: [TFS URL] [domain] [user] [password] [project] [pause|end], the defaults are those of
''' the sample installation. "pause" pauses the run and continues it after two seconds, "end" ends it.
''' </remarks>
Module Program

    Private ReadOnly _doors As New DoorsTypeLibrary.DoorsDXL()

    Function Main(ByVal args() As String) As Integer
        Dim tfsUrl As String = Argument(args, 0, "http://localhost:8080/tfs/DefaultCollection")
        Dim domain As String = Argument(args, 1, "DEMO")
        Dim userName As String = Argument(args, 2, "tfsuser")
        Dim password As String = Argument(args, 3, "Passw0rd")
        Dim projectName As String = Argument(args, 4, "DoorsDemo")
        Dim action As String = Argument(args, 5, String.Empty)
        Dim batchTasks As New TFSDOORS_ComClass()
        Dim resultCount As Integer = GetBatchTaskResults().Count
        Dim projectCount As Integer

        batchTasks.Connect()
        projectCount = batchTasks.ConnectToTFS(tfsUrl & "::::" & domain & "::::" & userName & "::::" & password)
        Answer("ConnectToTFS", projectCount.ToString() & ", " & _doors.result)
        If projectCount < 0 Then Return 1
        For index As Integer = 0 To projectCount - 1
            batchTasks.GetProject(index)
            Answer("GetProject(" & index.ToString() & ")", _doors.result)
        Next

        _doors.result = projectName
        batchTasks.ConnectToProject()
        Answer("ConnectToProject", _doors.result)
        If _doors.result.StartsWith("ERROR") Then Return 1

        ' The objects of the module in display go to the batch in the result string.
        _doors.runStr("tfsApi_getSelection(3)")
        Answer("tfsApi_getSelection(3)", _doors.result)
        batchTasks.CreateBatchTasks()
        SpinWait.SpinUntil(Function() batchTasks.ProgressStatus, 10000)
        Answer("ProgressStatus", batchTasks.ProgressStatus.ToString())
        Select Case action
            Case "pause"
                batchTasks.PauseBatchTaskOperation()
                Answer("PauseBatchTaskOperation", String.Empty)
                Thread.Sleep(2000)
                batchTasks.ContinueBatchTaskOperation()
                Answer("ContinueBatchTaskOperation", String.Empty)
            Case "end"
                batchTasks.EndBatchTaskOperation()
                Answer("EndBatchTaskOperation", String.Empty)
        End Select

        ' DOORS waits for tfs_BatchTaskResult, which the DOORS stand-in records in its database.
        Dim results As XmlNodeList = GetBatchTaskResults()
        For attempt As Integer = 1 To 600
            If results.Count > resultCount Then Exit For
            Thread.Sleep(100)
            results = GetBatchTaskResults()
        Next
        If results.Count = resultCount Then
            Answer("tfs_BatchTaskResult", "none within a minute")
            Return 1
        End If
        Answer("tfs_BatchTaskResult", results.Item(resultCount).InnerText)
        Return 0
    End Function

    ''' <summary>
    ''' The argument at the index, or the default when it is not given.
    ''' </summary>
    Private Function Argument(ByVal args() As String, ByVal index As Integer, ByVal defaultValue As String) As String
        Return If(args.Length > index, args(index), defaultValue)
    End Function

    Private Sub Answer(ByVal dxlCall As String, ByVal text As String)
        Console.WriteLine(dxlCall & ": " & text)
    End Sub

    ''' <summary>
    ''' The tfs_BatchTaskResult calls recorded in the DOORS database (none while it is being written).
    ''' </summary>
    Private Function GetBatchTaskResults() As XmlNodeList
        Dim database As New XmlDocument()
        Try
            database.Load(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE"))
        Catch ex As Exception When TypeOf ex Is XmlException Or TypeOf ex Is IOException
            Return New XmlDocument().SelectNodes("/*")
        End Try
        Return database.SelectNodes("/DoorsDatabase/BatchTaskResults/BatchTaskResult")
    End Function

End Module
