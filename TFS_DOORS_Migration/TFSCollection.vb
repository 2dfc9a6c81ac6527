Imports Microsoft.TeamFoundation.Client
Public Class TFSCollection

    'class variables
    Private _collectionName As String = Nothing
    Private _tfsCollection As TfsTeamProjectCollection = Nothing

    'accessor for tfs collection
    Public Property TfsCollection As TfsTeamProjectCollection
        Get
            Return _tfsCollection
        End Get
        Set(value As TfsTeamProjectCollection)
            _tfsCollection = value
        End Set
    End Property

    'override the toString function to set the 
    'list box item definition

    Public Overrides Function ToString() As String
        ' The list box shows this text, so TfsCollection must be set before the item is displayed.
        Return _tfsCollection.Name
    End Function
End Class
