Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Xml.Linq
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Xunit
Imports Addin = TFS_DOORS_addin

''' <summary>
''' Part 004, the core, on the sample installation: the log, one DOORS link of a work item (created,
''' synchronized, refused), the password encryption and the DXL calls with DOORS's answers.
''' </summary>
Public Class CoreTests

    Private Const TfsUrl As String = "http://localhost:8080/tfs/DefaultCollection"
    Private Const ObjectUrl As String = "doors://localhost:36677/?module=00000020&object="
    Private ReadOnly _doors As New Addin.DOORS()
    Private ReadOnly _messages As New Addin.AddinManager()

    Public Sub New()
        Sample.Reset()
    End Sub

#Region "Log"

    ''' <summary>
    ''' The configuration file's first child names the log folder and the level: at Information an
    ''' information line is written and a verbose line is not. The log is set up once per process,
    ''' so it is written from a fresh application domain.
    ''' </summary>
    <Fact>
    Public Sub LogWritesTheConfiguredFileAtItsLevel()
        Dim configPath As String = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))
        Dim original As String = File.ReadAllText(configPath)
        Dim logFolder As String = Path.Combine(Sample.WorkDir, "levellog")
        Dim config As XDocument = XDocument.Parse(original)
        Dim logElement As XElement = config.Root.Elements().First()
        logElement.SetAttributeValue("LogFilePath", Path.Combine(logFolder, "DOORS_TFS.log").Replace("/", "\"))
        logElement.SetAttributeValue("TraceLevel", "Information")
        config.Save(configPath)
        Dim domain As AppDomain = AppDomain.CreateDomain("log", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            domain.DoCallBack(AddressOf WriteLogLines)
        Finally
            AppDomain.Unload(domain)
            File.WriteAllText(configPath, original)
        End Try

        Dim log As String = File.ReadAllText(Path.Combine(logFolder, "TraceListener.log"))
        Assert.Matches("Information: DT\[.+\]: Method Name: Void WriteLogLines\(\): information line", log)
        Assert.DoesNotContain("verbose line", log)
    End Sub

    Private Shared Sub WriteLogLines()
        Dim manager As New Addin.AddinManager()
        manager.WriteInformationLogMessage(Reflection.MethodBase.GetCurrentMethod(), "information line")
        manager.WriteVerbroseLogMessage(Reflection.MethodBase.GetCurrentMethod(), "verbose line")
        Trace.Close()
    End Sub

#End Region

#Region "Link"

    ''' <summary>
    ''' As the callers do: the object's attributes from DOORS, Link.CreateLink, the work item saved and
    ''' the link sent to DOORS. The task gets a hyperlink whose comment is the URI of a new DoorsProxy
    ''' holding the attributes, and DOORS records the link with the task's fields.
    ''' </summary>
    <Fact>
    Public Sub CreateLinkMakesTheProxyAndTheHyperlinkAndDoorsRecordsIt()
        Dim url As String = ObjectUrl + "2"
        Dim task As WorkItem = NewStore().GetWorkItem(3)
        Dim errorMessage As String = String.Empty
        Dim info As New XmlDocument()
        info.LoadXml(_doors.GetRequirementInfo(url, 2, errorMessage))

        Assert.True(New Addin.Link().CreateLink(url, Nothing, task, task.Store.TeamProjectCollection, info, DialogResult.OK, True, errorMessage), errorMessage)
        task.Save()
        Assert.True(_doors.CreateWorkItemLink(url, task, WorkItemUrl(3), 1, Addin.DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorMessage), errorMessage)

        Dim store As WorkItemStore = NewStore()
        Dim hyperlink As Hyperlink = Assert.IsType(Of Hyperlink)(store.GetWorkItem(3).Links.Cast(Of Link)().Single())
        Assert.Equal(url, hyperlink.Location)
        Dim proxy As WorkItem = store.GetWorkItem(CInt(hyperlink.Comment.Substring(hyperlink.Comment.LastIndexOf("/"c) + 1)))
        Assert.Equal(hyperlink.Comment, proxy.Uri.AbsoluteUri)
        Assert.Equal("DoorsProxy", proxy.Type.Name)
        Assert.Equal("DoorsDemo\Doors", proxy.AreaPath)
        Assert.Equal("Logout", proxy.Title)
        Assert.Equal("2", CStr(proxy.Fields("DOORS Object Id").Value))
        Dim recorded As XElement = DoorsObject(DoorsDatabase(), "2").<TfsLink>.Single()
        Assert.Equal(WorkItemUrl(3), recorded.@WorkItemUrl)
        Assert.Contains("Title:::Write user guide::::", recorded.Value)
    End Sub

    ''' <summary>
    ''' After the DOORS object's heading changed, synchronizing the link of task 1 brings its proxy 2 up to date.
    ''' </summary>
    <Fact>
    Public Sub SynchronizeLinkBringsTheProxyUpToDate()
        Dim database As XDocument = DoorsDatabase()
        DoorsObject(database, "1").<Attribute>.First(Function(a) a.@Name = "Object Heading").@Value = "Sign in"
        database.Save(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE"))
        Dim task As WorkItem = NewStore().GetWorkItem(1)
        Dim errorMessage As String = String.Empty
        Dim report As New StringBuilder()

        Assert.True(Synchronize(task, task.Links(0), errorMessage, report), errorMessage)

        Assert.Equal("Sign in", NewStore().GetWorkItem(2).Title)
    End Sub

    ''' <summary>
    ''' A read-only or deleted DOORS object is refused with its message, in the report too.
    ''' </summary>
    <Theory>
    <InlineData("4", "UNABLETOSYNCHNOWRITEACCESS")>
    <InlineData("5", "UNABLETOSYNCHSOFTDELETED")>
    Public Sub SynchronizeLinkRefusesAReadOnlyOrDeletedObject(ByVal number As String, ByVal key As String)
        Dim message As String = New Resources.ResourceManager("TFS_DOORS_addin.Resources", GetType(Addin.Link).Assembly).GetString(key)
        Dim task As WorkItem = NewStore().GetWorkItem(3)
        Dim hyperlink As New Hyperlink(ObjectUrl + number)
        task.Links.Add(hyperlink)
        Dim errorMessage As String = String.Empty
        Dim report As New StringBuilder()

        Assert.False(Synchronize(task, hyperlink, errorMessage, report))

        Assert.Equal(message, errorMessage)
        Assert.Contains(message + " " + ObjectUrl + number, report.ToString())
    End Sub

#End Region

#Region "Cryptography"

    ''' <summary>
    ''' A password comes back from its ciphertext; another key's ciphertext and garbage fail.
    ''' </summary>
    <Fact>
    Public Sub CryptographyRoundTripsAPassword()
        Dim crypt As New Addin.Cryptography()
        Dim cipher As String = crypt.Encrypt("doorspass")
        Assert.DoesNotContain("doorspass", cipher)
        Assert.Equal("doorspass", crypt.Decrypt(cipher))

        Dim otherKey As New CAPICOM.EncryptedData() With {.Content = "gFjtdoorspass"}
        otherKey.SetSecret("another key", CAPICOM.CAPICOM_SECRET_TYPE.CAPICOM_SECRET_PASSWORD)
        Assert.ThrowsAny(Of Exception)(Function() crypt.Decrypt(otherKey.Encrypt(CAPICOM.CAPICOM_ENCODING_TYPE.CAPICOM_ENCODE_BASE64)))
        Assert.ThrowsAny(Of Exception)(Function() crypt.Decrypt("not a ciphertext"))
    End Sub

#End Region

#Region "DXL"

    ''' <summary>
    ''' tfs_Navigate: DOORS holds the link of task 1 on object 1, not one of task 3. tfsApi_createWorkItemLink:
    ''' an ERROR answer fails with DOORS's text; a WARNING answer (no configuration module) passes.
    ''' </summary>
    <Fact>
    Public Sub DoorsReadsItsAnswersIncludingErrors()
        Dim errorMessage As String = String.Empty
        Assert.True(_doors.IsExternalLinkAvailable(ObjectUrl + "1", WorkItemUrl(1), errorMessage))
        Assert.Equal("", errorMessage)
        Assert.False(_doors.IsExternalLinkAvailable(ObjectUrl + "1", WorkItemUrl(3), errorMessage))
        Assert.Equal("Link is not exist at DOORS Side", errorMessage)

        Dim task As WorkItem = NewStore().GetWorkItem(3)
        errorMessage = String.Empty
        Assert.False(_doors.CreateWorkItemLink(ObjectUrl + "4", task, WorkItemUrl(3), 1, Addin.DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorMessage))
        Assert.Equal("ERROR: No write access to DOORS object: " + ObjectUrl + "4", errorMessage)

        Dim database As XDocument = DoorsDatabase()
        database.Descendants("Module").First(Function(m) m.@Configuration = "True").Remove()
        database.Save(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE"))
        errorMessage = String.Empty
        Assert.True(_doors.CreateWorkItemLink(ObjectUrl + "2", task, WorkItemUrl(3), 1, Addin.DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorMessage))
        Assert.StartsWith("WARNING:", errorMessage)
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Synchronizes one link of the task as the add-in does; the status tells the outcome.
    ''' </summary>
    Private Function Synchronize(ByVal task As WorkItem, ByVal tfsLink As Link, ByRef errorMessage As String, ByVal report As StringBuilder) As Boolean
        Dim link As New Addin.Link()
        Dim resultCode As Integer
        Dim status As String = String.Empty
        Dim doorsTime, tfsTime As TimeSpan
        link.Initalize(task, tfsLink, _doors, errorMessage)
        Synchronize = link.SynchronizeLink(Nothing, task.Store.TeamProjectCollection, errorMessage, resultCode, report, status, doorsTime, tfsTime)
        Assert.Equal(If(Synchronize, 0, 1), resultCode)
        Assert.Equal(_messages.GetString(If(Synchronize, "SUCCESSFULLYSYNCHRONIZEDMESSAGE", "FAILEDMESSAGE")), status)
    End Function

    Private Shared Function NewStore() As WorkItemStore
        Return New WorkItemStore(New TfsTeamProjectCollection(New Uri(TfsUrl), New NetworkCredential("tfsuser", "Passw0rd", "DEMO")))
    End Function

    Private Shared Function WorkItemUrl(ByVal id As Integer) As String
        Return TfsUrl + "/DoorsDemo/_workItems#id=" + id.ToString() + "&_a=edit"
    End Function

    Private Shared Function DoorsDatabase() As XDocument
        Return XDocument.Load(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE"))
    End Function

    Private Shared Function DoorsObject(ByVal database As XDocument, ByVal number As String) As XElement
        Return database.Descendants("Object").First(Function(o) o.@Number = number)
    End Function

#End Region

End Class
