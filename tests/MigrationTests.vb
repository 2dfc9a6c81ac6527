Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Resources
Imports System.Xml.Linq
Imports Xunit
Imports Migration = TFS_DOORS_Migration

''' <summary>
''' Part 002, the migration wizard, driven through its own form and buttons: the migration of the DOORS
''' links, and the connection errors of its first panel.
''' </summary>
Public Class MigrationTests
    Implements IDisposable

    ' Every message box is answered; their texts are collected here.
    Private ReadOnly _texts As New List(Of String)
    Private ReadOnly _answering As Windows.Forms.Timer = Sample.AnswerMessageBoxes(_texts, "Yes", "OK")
    ' Trace listeners there before the test; the wizard adds its log to Trace.Listeners and never closes it.
    Private ReadOnly _listeners As New List(Of TraceListener)(Trace.Listeners.Cast(Of TraceListener)())

#Region "Migration"

    ''' <summary>
    ''' Next lists the sample collection, Migrate has DOORS rewrite the 2010 link of task 1 to the 2012
    ''' form, steps the bar once per task and logs the link in MigrateLog.log beside the configured log.
    ''' </summary>
    <Fact>
    Public Sub MigrateRewritesTheDoorsLinksOfTheTasks()
        Sample.Reset()
        Dim databasePath As String = Path.Combine(Sample.WorkDir, "doors", "database.xml")
        Dim database As XElement = XElement.Load(databasePath)
        database.Descendants("TfsLink").Single().@WorkItemUrl = "http://localhost:8080/tfs/web/wi.aspx?id=1"
        database.Save(databasePath)
        Dim logPath As String = Path.Combine(Sample.WorkDir, "logs", "MigrateLog.log")
        File.Delete(logPath)

        Using wizard As New Migration.MigrationWizard()
            wizard.Show()
            Find(wizard, "TFSServerName").Text = "localhost"
            CType(Find(wizard, "TFSNext"), Button).PerformClick()
            Assert.Equal({"DefaultCollection"}, CType(Find(wizard, "TeamProjectCollectionList"), ListBox).Items.Cast(Of Object)().Select(Function(item) item.ToString()))

            Dim bar As ProgressBar = CType(Find(wizard, "TFSProgressBar"), ProgressBar)
            Dim barAtEnd As Integer = -1
            Dim worker As BackgroundWorker = CType(GetType(Migration.MigrationWizard).GetProperty("MigrationBackgroundWorker", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(wizard), BackgroundWorker)
            AddHandler worker.RunWorkerCompleted, Sub() barAtEnd = bar.Value
            CType(Find(wizard, "TFSNext"), Button).PerformClick()
            Dim deadline As Date = Now.AddSeconds(60)
            Do Until _texts.Contains(Message("MIGRATIONCOMPLETED")) OrElse Now > deadline
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
            Assert.Contains(Message("MIGRATIONCOMPLETED"), _texts)
            ' Tasks 1, 3 and 4.
            Assert.Equal(3, bar.Maximum)
            Assert.Equal(3, barAtEnd)
        End Using

        Assert.Equal("http://localhost:8080/tfs/DefaultCollection/doorsdemo/_workItems#id=1&_a=edit",
                     XElement.Load(databasePath).Descendants("TfsLink").Single().@WorkItemUrl)
        CloseLogs()
        Dim strings As New ResourceManager("TFS_DOORS_Migration.Resources", GetType(Migration.MigrationWizard).Assembly)
        Assert.Contains(strings.GetString("LINKMIGRATIONSUCCESS") + " 1 " + strings.GetString("CORRESPONDINGOBJECT") + " doors://localhost:36677/?module=00000020&object=1",
                        File.ReadAllLines(logPath))
    End Sub

#End Region

#Region "Connection errors"

    ''' <summary>
    ''' A missing server name, a server that is not there and a port that is no number are each told
    ''' with the wizard's message, and the wizard stays on the connection panel.
    ''' </summary>
    <Theory>
    <InlineData(" ", "8080", "TFSSERVERNAMEERROR")>
    <InlineData("nosuchserver", "8080", "TFSERROR2")>
    <InlineData("localhost", "80x", "INVALIDPORT")>
    Public Sub NextTellsABadConnection(ByVal server As String, ByVal port As String, ByVal messageKey As String)
        Using wizard As New Migration.MigrationWizard()
            wizard.Show()
            Find(wizard, "TFSServerName").Text = server
            Find(wizard, "TFSPortNumber").Text = port
            CType(Find(wizard, "TFSNext"), Button).PerformClick()

            Assert.Equal(Message(messageKey), _texts.Last())
            Assert.Equal(Message("TFSNEXT"), Find(wizard, "TFSNext").Text)
            Assert.Empty(CType(Find(wizard, "TeamProjectCollectionList"), ListBox).Items)
        End Using
    End Sub

#End Region

#Region "Helpers"

    Private Shared Function Find(ByVal wizard As Form, ByVal name As String) As Control
        Return wizard.Controls.Find(name, True).Single()
    End Function

    Private Shared Function Message(ByVal key As String) As String
        Return New ResourceManager("TFS_DOORS_Migration.MigrationMessages", GetType(Migration.MigrationWizard).Assembly).GetString(key)
    End Function

    ''' <summary>
    ''' Closes the migration logs the wizards of this test opened, so the next wizard can open the file.
    ''' </summary>
    Private Sub CloseLogs()
        For Each listener As TraceListener In Trace.Listeners.Cast(Of TraceListener)().Except(_listeners).ToList()
            listener.Close()
            Trace.Listeners.Remove(listener)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _answering.Stop()
        CloseLogs()
    End Sub

#End Region

End Class
