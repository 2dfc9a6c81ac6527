' Stand-in for the Team Foundation Server client API: connections to a team project collection and
' to the configuration server (Microsoft.TeamFoundation, .Client, .Framework.Client), served by the
' collection files of the stand-in server (see CollectionStore.vb). No network connection is opened.
Option Strict On
Option Explicit On

Imports System.Net
Imports Microsoft.TeamFoundation.Framework.Client

Namespace Global.Microsoft.TeamFoundation

    ''' <summary>Base of the errors the server reports.</summary>
    Public Class TeamFoundationServerException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The server cannot be reached (TF31002).</summary>
    Public Class TeamFoundationServiceUnavailableException
        Inherits TeamFoundationServerException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The credentials are refused (TF30063).</summary>
    Public Class TeamFoundationServerUnauthorizedException
        Inherits TeamFoundationServerException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace

Namespace Global.Microsoft.TeamFoundation.Client

    ''' <summary>A connection to the server.</summary>
    Public MustInherit Class TfsConnection

        Private ReadOnly _uri As Uri

        Protected Sub New(ByVal uri As Uri)
            If uri Is Nothing Then
                Throw New ArgumentNullException("uri")
            End If
            _uri = uri
        End Sub

        ''' <summary>The URL of the connection.</summary>
        Public ReadOnly Property Uri As Uri
            Get
                Return _uri
            End Get
        End Property

    End Class

    ''' <summary>A connection to one team project collection.</summary>
    Public Class TfsTeamProjectCollection
        Inherits TfsConnection

#Region "Fields"
        Private ReadOnly _credentials As ICredentials
        Private _store As CollectionStore
#End Region

#Region "Construction"
        ''' <summary>Connects as the current user.</summary>
        Public Sub New(ByVal uri As Uri)
            Me.New(uri, Nothing)
        End Sub

        ''' <summary>Connects with the given credentials; they are checked on first use.</summary>
        Public Sub New(ByVal uri As Uri, ByVal credentials As ICredentials)
            MyBase.New(uri)
            _credentials = credentials
        End Sub
#End Region

#Region "Properties"
        ''' <summary>The collection name.</summary>
        Public ReadOnly Property Name As String
            Get
                Return Store.Name
            End Get
        End Property

        ''' <summary>The catalog entry of the collection.</summary>
        Public ReadOnly Property CatalogNode As CatalogNode
            Get
                Return New CatalogNode(New CatalogResource(Store.Read().DocumentElement.GetAttribute("name")))
            End Get
        End Property

        ''' <summary>The collection file, reached and checked on first use.</summary>
        Friend ReadOnly Property Store As CollectionStore
            Get
                If _store Is Nothing Then
                    Dim found As CollectionStore = CollectionStore.Resolve(Uri)
                    found.CheckCredentials(_credentials)
                    _store = found
                End If
                Return _store
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Connects and checks the credentials: TF31002 when the collection is not served, TF30063
        ''' when its users do not hold the credentials.
        ''' </summary>
        Public Sub Authenticate()
            Dim found As CollectionStore = CollectionStore.Resolve(Uri)
            found.CheckCredentials(_credentials)
            _store = found
        End Sub
#End Region

    End Class

    ''' <summary>Hands out connections to team project collections.</summary>
    Public NotInheritable Class TfsTeamProjectCollectionFactory

        Private Sub New()
        End Sub

        ''' <summary>A connection as the current user.</summary>
        Public Shared Function GetTeamProjectCollection(ByVal uri As Uri) As TfsTeamProjectCollection
            Return New TfsTeamProjectCollection(uri)
        End Function

    End Class

    ''' <summary>A connection to the server as a whole.</summary>
    Public Class TfsConfigurationServer
        Inherits TfsConnection

        Friend Sub New(ByVal uri As Uri)
            MyBase.New(uri)
        End Sub

        ''' <summary>A server service; only ITeamProjectCollectionService is offered.</summary>
        Public Function GetService(Of T)() As T
            Dim service As Object = Nothing
            If GetType(T) Is GetType(ITeamProjectCollectionService) Then
                service = New TeamProjectCollectionService(Uri)
            End If
            Return CType(service, T)
        End Function

    End Class

    ''' <summary>Hands out connections to the server.</summary>
    Public NotInheritable Class TfsConfigurationServerFactory

        Private Sub New()
        End Sub

        ''' <summary>A connection to the server at the URL.</summary>
        Public Shared Function GetConfigurationServer(ByVal uri As Uri) As TfsConfigurationServer
            Return New TfsConfigurationServer(uri)
        End Function

    End Class

    ''' <summary>Lists the collection files of the server folder.</summary>
    Friend NotInheritable Class TeamProjectCollectionService
        Implements ITeamProjectCollectionService

        Private ReadOnly _uri As Uri

        Friend Sub New(ByVal uri As Uri)
            _uri = uri
        End Sub

        Public Function GetCollections() As IList(Of TeamProjectCollection) Implements ITeamProjectCollectionService.GetCollections
            Dim collections As New List(Of TeamProjectCollection)
            For Each name As String In CollectionStore.CollectionNames(_uri)
                collections.Add(New TeamProjectCollection(name))
            Next
            Return collections
        End Function

    End Class

End Namespace

Namespace Global.Microsoft.TeamFoundation.Framework.Client

    ''' <summary>The server's list of team project collections.</summary>
    Public Interface ITeamProjectCollectionService
        Function GetCollections() As IList(Of TeamProjectCollection)
    End Interface

    ''' <summary>A team project collection as the server lists it.</summary>
    Public Class TeamProjectCollection

        Private ReadOnly _name As String

        Friend Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

    End Class

    ''' <summary>An entry of the server catalog.</summary>
    Public Class CatalogNode

        Private ReadOnly _resource As CatalogResource

        Friend Sub New(ByVal resource As CatalogResource)
            _resource = resource
        End Sub

        Public ReadOnly Property Resource As CatalogResource
            Get
                Return _resource
            End Get
        End Property

    End Class

    ''' <summary>The resource a catalog entry describes.</summary>
    Public Class CatalogResource

        Private ReadOnly _displayName As String

        Friend Sub New(ByVal displayName As String)
            _displayName = displayName
        End Sub

        Public ReadOnly Property DisplayName As String
            Get
                Return _displayName
            End Get
        End Property

    End Class

End Namespace
