''' <summary>
''' The trace listener TracingHelper adds to Trace.Listeners: it appends every traced line to the
''' log file.
''' </summary>
Public Class DOORS_TFS_TextWriterTraceListener
    Inherits TextWriterTraceListener

    ''' <summary>
    ''' Creates the listener for a log file; the file is created when missing, else appended to.
    ''' </summary>
    ''' <param name="fileName">Full path of the log file</param>
    ''' <param name="name">Name of the listener, the application it logs for</param>
    Public Sub New(ByVal fileName As String, ByVal name As String)
        MyBase.New(fileName, name)
    End Sub

End Class
