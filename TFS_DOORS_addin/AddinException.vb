Imports System.Reflection

''' <summary>
''' The kinds of failure an AddinException reports. The add-in, the scheduler (Scheduler_Unknown),
''' the scheduler tab (AddInformationInXmlFile ... ScheduleInfoObjCreate) and the work item tab
''' (the UPPER_SNAKE names) each use their own members.
''' </summary>
Public Enum TFS_Doors_ErrorCode
    DefaultSystemException
    WorkItemDocumentException
    TFSClosedException
    VisualStudioClosedException
    WorkItemException
    TFSNotConnected
    DXLException
    CreateLinkException
    SynchronizeException
    DeleteLinkException
    CopyWorkItem
    DOORSNotConnected
    DOORSObjectException
    DisplayWorkItemScheduleInfoException
    Scheduler_Unknown
    AddInformationInXmlFile
    FetchWIScheduleData
    ReadXmlPath
    ScheduleInfoObjCreate
    DOORS_NOT_CONNECTED
    DOORS_NOT_RUNNING
    TEAM_SERVICE_NOT_RUNNING
    OPERATION_CANCELLED_BY_USER
    DOORSLINKERROR
    WIT_ERROR
End Enum

''' <summary>
''' An error the user is meant to see. Its message is already the text for the user; callers catch
''' it, pass it up unchanged and finally show it with RaiseException.
''' </summary>
Public Class AddinException
    Inherits Exception

    Private _errorCode As TFS_Doors_ErrorCode

    ''' <summary>
    ''' Creates the exception.
    ''' </summary>
    ''' <param name="errorCode">The kind of failure</param>
    ''' <param name="message">The text shown to the user</param>
    Public Sub New(ByVal errorCode As TFS_Doors_ErrorCode, ByVal message As String)
        MyBase.New(message)
        _errorCode = errorCode
    End Sub

    ''' <summary>
    ''' Logs the error with its kind and shows its message to the user in a message box.
    ''' </summary>
    Public Sub RaiseException()
        TracingHelper.GetInstance.WriteError(MethodBase.GetCurrentMethod(), _errorCode.ToString() + ": " + Message)
        MessageBox.Show(Message, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
