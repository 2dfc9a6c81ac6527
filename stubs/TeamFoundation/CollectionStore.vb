' Stand-in for the Team Foundation Server itself: the server is a folder named by the environment
' variable TFS_STANDIN_STORE, and each team project collection is one XML file in it
' (<collection name>.xml). No network connection is opened.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Xml

Namespace Global.Microsoft.TeamFoundation.Client

    ''' <summary>
    ''' One team project collection file of the stand-in server. Every read goes to the file, so
    ''' changes made by other processes are seen; every change is written back at once.
    ''' </summary>
    Friend NotInheritable Class CollectionStore

#Region "Fields"
        Private Const STORE_VARIABLE As String = "TFS_STANDIN_STORE"
        Private Shared ReadOnly _processLock As New Object()
        Private ReadOnly _filePath As String
        Private ReadOnly _url As String
#End Region

#Region "Construction"
        Private Sub New(ByVal filePath As String, ByVal url As String)
            _filePath = filePath
            _url = url
        End Sub
#End Region

#Region "Properties"
        ''' <summary>Collection name, taken from the file name.</summary>
        Friend ReadOnly Property Name As String
            Get
                Return Path.GetFileNameWithoutExtension(_filePath)
            End Get
        End Property
#End Region

#Region "Server"
        ''' <summary>The server folder, or Nothing when the variable names no folder.</summary>
        Friend Shared Function StoreFolder() As String
            Dim folder As String = Environment.GetEnvironmentVariable(STORE_VARIABLE)
            If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then
                Return Nothing
            End If
            Return folder
        End Function

        ''' <summary>True when the URL names this machine.</summary>
        Friend Shared Function IsLocal(ByVal uri As Uri) As Boolean
            Return uri IsNot Nothing AndAlso uri.IsAbsoluteUri AndAlso
                (String.Equals(uri.Host, "localhost", StringComparison.OrdinalIgnoreCase) OrElse uri.Host = "127.0.0.1")
        End Function

        ''' <summary>The TF31002 failure for a URL that is not served.</summary>
        Friend Shared Function Unreachable(ByVal uri As Uri) As Exception
            Dim url As String = If(uri Is Nothing, String.Empty, If(uri.IsAbsoluteUri, uri.AbsoluteUri, uri.OriginalString))
            Return New TeamFoundationServiceUnavailableException("TF31002: Unable to connect to this Team Foundation Server: " & url & ".")
        End Function

        ''' <summary>
        ''' Finds the collection file a URL names: the host must be this machine and the last path
        ''' segment must name a collection file of the server folder. Otherwise TF31002 is thrown.
        ''' </summary>
        Friend Shared Function Resolve(ByVal uri As Uri) As CollectionStore
            Dim folder As String = StoreFolder()
            If folder Is Nothing OrElse Not IsLocal(uri) Then
                Throw Unreachable(uri)
            End If
            Dim segment As String = System.Uri.UnescapeDataString(uri.AbsolutePath.TrimEnd("/"c))
            segment = segment.Substring(segment.LastIndexOf("/"c) + 1)
            If segment.Length = 0 OrElse segment.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
                Throw Unreachable(uri)
            End If
            Dim file As String = Path.Combine(folder, segment & ".xml")
            If Not IO.File.Exists(file) Then
                Throw Unreachable(uri)
            End If
            Return New CollectionStore(file, uri.AbsoluteUri)
        End Function

        ''' <summary>Names of the collection files of the server folder.</summary>
        Friend Shared Function CollectionNames(ByVal uri As Uri) As List(Of String)
            Dim folder As String = StoreFolder()
            If folder Is Nothing OrElse Not IsLocal(uri) Then
                Throw Unreachable(uri)
            End If
            Dim names As New List(Of String)
            For Each file As String In Directory.GetFiles(folder, "*.xml")
                names.Add(Path.GetFileNameWithoutExtension(file))
            Next
            names.Sort(StringComparer.OrdinalIgnoreCase)
            Return names
        End Function
#End Region

#Region "Users"
        ''' <summary>
        ''' Checks credentials against the collection's users. No credentials, or credentials that
        ''' are not a NetworkCredential with a user name, stand for the current user and pass.
        ''' A user name may carry its domain ("DOMAIN\name").
        ''' </summary>
        Friend Sub CheckCredentials(ByVal credentials As ICredentials)
            Dim network As NetworkCredential = TryCast(credentials, NetworkCredential)
            If network Is Nothing OrElse String.IsNullOrEmpty(network.UserName) Then
                Exit Sub
            End If
            Dim userName As String = network.UserName
            Dim domain As String = If(network.Domain, String.Empty)
            If userName.Contains("\") Then
                domain = userName.Substring(0, userName.IndexOf("\"c))
                userName = userName.Substring(userName.IndexOf("\"c) + 1)
            End If
            For Each user As XmlElement In Read().SelectNodes("/Collection/Users/User")
                If String.Equals(user.GetAttribute("name"), userName, StringComparison.OrdinalIgnoreCase) AndAlso
                   String.Equals(user.GetAttribute("domain"), domain, StringComparison.OrdinalIgnoreCase) AndAlso
                   String.Equals(user.GetAttribute("password"), network.Password, StringComparison.Ordinal) Then
                    Exit Sub
                End If
            Next
            Throw New TeamFoundationServerUnauthorizedException("TF30063: You are not authorized to access " & _url & ".")
        End Sub
#End Region

#Region "File access"
        ''' <summary>Reads the collection file as it is now.</summary>
        Friend Function Read() As XmlDocument
            SyncLock _processLock
                Dim document As New XmlDocument()
                document.Load(_filePath)
                Return document
            End SyncLock
        End Function

        ''' <summary>
        ''' Reads the file, applies a change and writes it back. Writers of all processes take
        ''' turns through a lock file next to the collection file; the new content replaces the
        ''' file in one step, so readers never see half a file.
        ''' </summary>
        Friend Sub Update(ByVal change As Action(Of XmlDocument))
            SyncLock _processLock
                Using writerLock As FileStream = TakeWriterLock()
                    Dim document As XmlDocument = Read()
                    change(document)
                    Dim newFile As String = _filePath & "." & Process.GetCurrentProcess().Id.ToString() & ".new"
                    document.Save(newFile)
                    IO.File.Replace(newFile, _filePath, Nothing)
                End Using
            End SyncLock
        End Sub

        ''' <summary>
        ''' Creates the lock file, waiting while another writer holds it. A lock file left by a
        ''' process that ended while writing is taken over after ten seconds.
        ''' </summary>
        Private Function TakeWriterLock() As FileStream
            Dim lockFile As String = _filePath & ".lock"
            Do
                Try
                    Return New FileStream(lockFile, FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
                Catch ex As IOException When IO.File.Exists(lockFile)
                    If DateTime.Now - IO.File.GetLastWriteTime(lockFile) > TimeSpan.FromSeconds(10) Then
                        IO.File.Delete(lockFile)
                    Else
                        Thread.Sleep(20)
                    End If
                End Try
            Loop
        End Function
#End Region

    End Class

End Namespace
