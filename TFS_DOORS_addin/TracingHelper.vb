Imports System.Text
Imports System.Xml

Public Class TracingHelper

#Region "Private variables"

    Private Shared _instance As TracingHelper = Nothing
    Private Shared _schedulerLogInstance As TracingHelper = Nothing
    Private _traceLevel As String = Nothing
    Private _logFilePath As String = Nothing
    Private _isVerbose As Boolean
    Private _isError As Boolean
    Private _isWarning As Boolean
    Private _isInformation As Boolean

#End Region

#Region "Constructor"

    ''' <summary>
    ''' ReadConfigFileData must run first, because the listener path and the level flags both come
    ''' from the fields it sets.
    ''' </summary>
    Private Sub New()
        ReadConfigFileData()
        AddTraceListener(TFS_Doors_Application.Addin)
        SetTraceLevel()

    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="TracingHelper"/> class for SchedulerService
    ''' </summary>
    ''' <param name="application">TFS_Doors_Application according to which Tracelistener variables would set for SchedulerService</param>
    Private Sub New(ByVal application As TFS_Doors_Application)

        ReadConfigFileData()
        AddTraceListener(application)
        SetTraceLevel()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Reads config file data.
    ''' </summary>
    Private Sub ReadConfigFileData()
        Dim configFilePath As String = Nothing
        Dim doc As XmlDocument = Nothing
        Dim settingsNode As XmlNode = Nothing

        ' A missing registry value becomes an empty string, and File.Exists is false for it. In
        ' that case the path and level stay Nothing, no listener is added and every level stays
        ' off.
        configFilePath = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))
        If (System.IO.File.Exists(configFilePath)) Then

            doc = New XmlDocument()
            doc.Load(configFilePath)
            ' Only the first child of the root element is read. Attribute order matters: the first
            ' is the log file path and the second is the trace level.
            settingsNode = doc.DocumentElement.ChildNodes(0)
            _logFilePath = settingsNode.Attributes(0).InnerText
            _traceLevel = settingsNode.Attributes(1).InnerText
            doc.RemoveAll()
            doc = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Adds the trace listener.
    ''' </summary>
    Private Sub AddTraceListener(Optional ByVal application As TFS_Doors_Application = TFS_Doors_Application.Addin)

        Dim rootPath As String = String.Empty
        Dim fileDirectory As String = String.Empty
        Dim index As Integer = 0
        Dim envVar As String = String.Empty
        Dim envPath As String = String.Empty
        Dim fileName As String = String.Empty
        Dim textListener As TFS_DOORS_addin.DOORS_TFS_TextWriterTraceListener = Nothing

        ' Tracing Listener
        If Not String.IsNullOrEmpty(_logFilePath) Then
            Try

                ' With no backslash the index is -1 and Substring below throws. The catch then
                ' falls back to the per-machine default folder.
                index = _logFilePath.LastIndexOf("\"c)

                Select Case application

                    Case TFS_Doors_Application.Addin
                        fileName = "TraceListener.log"

                    Case Else
                        fileName = "TraceListener_" + application.ToString() + ".log"

                End Select

                ' Only the directory of the configured path is kept. The file name always comes
                ' from the application name chosen above.
                rootPath = _logFilePath.Substring(0, index)
                If rootPath.Contains("%") Then
                    index = _logFilePath.LastIndexOf("%"c)
                    ' This slice assumes the variable starts the path. Example:
                    ' "%APPDATA%\Logs\x.log" gives rootPath "%APPDATA%\Logs" and a last '%' at 8,
                    ' so the name is Substring(1, 7) = "APPDATA" and the directory is
                    ' Substring(10) = "Logs".
                    envVar = rootPath.Substring(_logFilePath.IndexOf("%"c) + 1, index - 1)
                    envPath = Environment.GetEnvironmentVariable(envVar)
                    If index <> rootPath.Length - 1 Then
                        fileDirectory = rootPath.Substring(index + 2)
                    End If
                    rootPath = System.IO.Path.Combine(envPath, fileDirectory)
                Else
                    ' A bare drive such as "C:" (from "C:\x.log") gets a trailing backslash.
                    ' Without it, Path.Combine would give the drive-relative
                    ' "C:TraceListener.log".
                    If rootPath.Contains(":") AndAlso rootPath.Length < 3 Then
                        rootPath = rootPath & "\"

                    End If

                End If
            Catch e As Exception

                ' Any failure while parsing the configured path falls back to the ALLUSERSPROFILE
                ' log folder.
                envVar = "ALLUSERSPROFILE"
                envPath = Environment.GetEnvironmentVariable(envVar)
                fileDirectory = "IBM\DOORS-TFS\Log"
                rootPath = System.IO.Path.Combine(envPath, fileDirectory)
                Select Case application
                    Case TFS_Doors_Application.Addin
                        fileName = "TraceListener.log"

                    Case Else
                        fileName = "TraceListener_" + application.ToString() + ".log"
                End Select
            End Try

            If Not System.IO.Directory.Exists(rootPath) Then
                System.IO.Directory.CreateDirectory(rootPath)
            End If

            fileName = System.IO.Path.Combine(rootPath, fileName)
            ' Avoid duplicate entries in trace listeners 
            If (Diagnostics.Trace.Listeners.Count > 1) = True Then
                Return
            End If
            textListener = New TFS_DOORS_addin.DOORS_TFS_TextWriterTraceListener(fileName, application.ToString())
            System.Diagnostics.Trace.Listeners.Add(textListener)
        End If
    End Sub

    ''' <summary>
    ''' Sets the trace level.
    ''' </summary>
    Private Sub SetTraceLevel()
        '**********************************************************
        '** Control the logging based on the following levels    **
        '** Error, Warning, Information                          **
        '** To log error messages - set the trace level to Error **
        '** To log error and warning - set the trace level to    **
        '** Warning                                              **
        '** To log error, warning and information - set the trace**
        '** level to Information                                 **
        '**********************************************************
        Select Case _traceLevel

            Case "Error"
                _isError = True
                _isWarning = False
                _isInformation = False
                _isVerbose = False

            Case "Warning"
                _isError = True
                _isWarning = True
                _isInformation = False
                _isVerbose = False

            Case "Information"
                _isError = True
                _isWarning = True
                _isInformation = True
                _isVerbose = False

            Case "Verbose"
                _isError = True
                _isWarning = True
                _isInformation = True
                _isVerbose = True

            Case Else
                _isError = False
                _isWarning = False
                _isInformation = False
                _isVerbose = False
        End Select

    End Sub

    ''' <summary>
    ''' Writes the message.
    ''' </summary>
    ''' <param name="messageType">Type of the message.</param>
    ''' <param name="message">The message.</param>
    ''' <param name="methodName">Name of the method.</param>
    Private Sub WriteMessage(ByVal messageType As String, ByVal message As String, ByVal methodName As Reflection.MethodBase)
        Dim logMessage As StringBuilder = New StringBuilder()
        logMessage.Append(messageType + ": " + "DT[")
        ' The timestamp uses the current culture's date format. A line looks like "Error: DT[...]:
        ' Method Name: <method signature>: message".
        logMessage.Append(DateTime.Now)
        logMessage.Append("]: " + "Method Name: ")
        logMessage.Append(Convert.ToString(methodName))
        logMessage.Append(": " + message)
        Trace.WriteLine(Convert.ToString(logMessage))
        ' Flushing after every entry keeps the log complete if the process ends abruptly.
        Trace.Flush()
        logMessage = Nothing

    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Gets the instance.
    ''' </summary>
    Public Shared Function GetInstance() As TracingHelper
        ' Configuration is read once per instance, so changes to the level or path take effect
        ' only in a new process.
        If (_instance Is Nothing) Then
            _instance = New TracingHelper()
        End If

        Return _instance

    End Function

    ''' <summary>
    ''' Gets the instance.
    ''' </summary>
    Public Shared Function GetInstance(ByVal application As TFS_Doors_Application) As TracingHelper

        ' Only SchedulerService gets an instance here. Any other value returns Nothing, so add-in
        ' callers use the parameterless overload.
        Select Case application

            Case TFS_Doors_Application.SchedulerService
                'create instance only if not initialized
                If (_schedulerLogInstance Is Nothing) Then
                    _schedulerLogInstance = New TracingHelper(application)
                End If
                Return _schedulerLogInstance

        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes the verbrose.
    ''' </summary>
    ''' <param name="methodName">Name of the method.</param>
    ''' <param name="message">The message.</param>
    Public Sub WriteVerbrose(ByVal methodName As Reflection.MethodBase, ByVal message As String)
        If _isVerbose Then
            WriteMessage("Verbose", message, methodName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the warning.
    ''' </summary>
    ''' <param name="methodName">Name of the method.</param>
    ''' <param name="message">The message.</param>
    Public Sub WriteWarning(ByVal methodName As Reflection.MethodBase, ByVal message As String)
        If _isWarning Then
            WriteMessage("Warning", message, methodName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the error.
    ''' </summary>
    ''' <param name="methodName">Name of the method.</param>
    ''' <param name="message">The message.</param>
    Public Sub WriteError(ByVal methodName As Reflection.MethodBase, ByVal message As String)
        If _isError Then
            WriteMessage("Error", message, methodName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the information.
    ''' </summary>
    ''' <param name="methodName">Name of the method.</param>
    ''' <param name="message">The message.</param>
    Public Sub WriteInformation(ByVal methodName As Reflection.MethodBase, ByVal message As String)
        If _isInformation Then
            WriteMessage("Information", message, methodName)
        End If
    End Sub
#End Region

End Class
