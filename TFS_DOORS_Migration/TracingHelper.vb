Imports System
Imports System.Resources
Imports System.IO
Imports System.Reflection
Imports System.Diagnostics
Imports System.Xml
Imports Microsoft.TeamFoundation.Client
Imports System.Windows.Forms
Public Class TracingHelper

    'class variables
    Private _doorTFSTraceLog As FileStream = Nothing
    Private _doorsTFSTraceListener As TextWriterTraceListener = Nothing
    Private _logFilePath As String = Nothing
    Private _resourceManager As ResourceManager = Nothing


    ''' <summary>
    ''' TracingHelper:
    ''' constructor
    ''' </summary>
    Sub New()
        Dim writer As StreamWriter = Nothing
        Dim except As Exception = Nothing

        'set up localizable strings
        _resourceManager = New ResourceManager("TFS_DOORS_Migration.MigrationMessages", Assembly.GetExecutingAssembly())

        Try
            'set up tracing functionality
            ReadLogFilePath()
            ' With no config file _logFilePath stays Nothing, so this throws and the error message
            ' is shown. Append mode keeps earlier runs' entries.
            writer = New StreamWriter(Environment.ExpandEnvironmentVariables(_logFilePath), True)
            _doorsTFSTraceListener = New TextWriterTraceListener(writer)
            ' Trace.Listeners is process-wide, so all Trace output also goes to this file.
            Trace.Listeners.Add(_doorsTFSTraceListener)
            _doorsTFSTraceListener.WriteLine("DOORS TFS Migration Wizard Launched...")
        Catch except
            ' display a message about the error
            System.Windows.Forms.MessageBox.Show(_resourceManager.GetString("MIGRATIONERRORMESSAGE2"), _resourceManager.GetString("MIGRATIONWIZARD"),
                                                         MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ReadLogFilePath:
    ''' Read log file path from the registry and config file 
    ''' </summary>
    Private Sub ReadLogFilePath()
        ' The log file goes in the directory of the path held by the first attribute of the root's
        ' first child, e.g. C:\Tfs\cfg.xml gives C:\Tfs\MigrateLog.log.
        Dim configFilePath As String = Nothing
        Dim configFileXmlDoc As XmlDocument = Nothing
        Dim configCollectionsNode As XmlNode = Nothing

        'get the config file path 
        configFilePath = Convert.ToString(My.Computer.Registry.GetValue(
    "HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath",
          Nothing))

        'make sure config file is there
        If File.Exists(configFilePath) Then

            'parse the config file
            configFileXmlDoc = New XmlDocument
            ' Malformed XML, or a missing first child or attribute, throws to the constructor's
            ' catch, which shows the error message.
            configFileXmlDoc.Load(configFilePath)

            'and find the list of Tfs configurations
            configCollectionsNode = configFileXmlDoc.DocumentElement.ChildNodes(0)

            ' set the log file path 
            _logFilePath = configCollectionsNode.Attributes(0).InnerText

            'store the log file path in the current dir by removing last path of existing
            'log file path 
            _logFilePath = Path.GetDirectoryName(_logFilePath) & "\MigrateLog.log"

        End If

    End Sub

    ''' <summary>
    ''' WriteLog:
    ''' Writes passed in log text to TFS Integration trace file and flushes it
    ''' </summary>
    Public Sub WriteLog(ByVal logMessage As String)

        Dim except As Exception = Nothing

        ' If the constructor failed the listener is Nothing, and the error here is swallowed, so
        ' nothing is logged.
        Try
            ' write supplied message to log file and flush it to 
            ' to ensure it is saved to file system
            _doorsTFSTraceListener.WriteLine(logMessage)
            ' Flushing after every message keeps entries on disk if the wizard stops abruptly.
            _doorsTFSTraceListener.Flush()
        Catch except
        End Try
    End Sub
End Class
