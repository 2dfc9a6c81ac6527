Imports System.Reflection
Imports System.Xml
Imports TFS_DOORS_addin
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Link = Microsoft.TeamFoundation.WorkItemTracking.Client.Link


''' <summary>
''' Keeps the proxy from the last CreateLink call in DOORSProxyWITClassObject. Each call replaces
''' it, so read it before the next call.
''' </summary>
Public Class LinkCreation

    Dim _doorsClassObject As DOORSTFSBridge = Nothing
    Dim _link As Link = Nothing
    Dim _dOORSProxyWITClassObject As ProxyCreation = Nothing
    Private _addinManager As New AddinManager

    ''' <summary>
    '''  TFS-DOORS class object
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DoorsClassObject() As DOORSTFSBridge
        Get
            Return _doorsClassObject
        End Get
        Set(ByVal value As DOORSTFSBridge)
            _doorsClassObject = value
        End Set
    End Property

    ''' <summary>
    ''' DoorsProxyWit1 work item link
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Link() As Link
        Get
            Return _link
        End Get
        Set(ByVal value As Link)
            _link = value
        End Set
    End Property

    ''' <summary>
    ''' Proxy work item instance
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DOORSProxyWITClassObject() As ProxyCreation
        Get
            Return _dOORSProxyWITClassObject
        End Get
        Set(ByVal value As ProxyCreation)
            _dOORSProxyWITClassObject = value
        End Set
    End Property


    ''' <summary>
    ''' Method extracts Link Url from work item link
    ''' </summary>
    ''' <param name="link"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLinkUrl(ByVal link As Link) As String
        Dim extLink As ExternalLink
        Dim hyperLink As Hyperlink
        Dim linkUrl As String = String.Empty
        extLink = Nothing
        hyperLink = Nothing

        ' Hyperlink is tested before ExternalLink. Any other link kind returns an empty string.
        If TypeOf (link) Is Hyperlink Then
            hyperLink = CType(link, Hyperlink)
            linkUrl = hyperLink.Location
        ElseIf TypeOf (link) Is ExternalLink Then
            extLink = CType(link, ExternalLink)
            linkUrl = extLink.LinkedArtifactUri
        End If
        _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.Resources.FETCHLINKURLSUCCESS)
        Return linkUrl

    End Function


    ''' <summary>
    ''' Overloaded function for special cases.
    ''' </summary>
    ''' <param name="url"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsDOORSUrl(ByRef url As String) As Boolean
        Dim result As Boolean = False

        If StrComp(Left(url, 5), "doors", CompareMethod.Text) = 0 Then result = True

        Return result

    End Function


    ''' <summary>
    ''' Function creates DOORSProxyWit2 work item based on WorkItem object. Created work item represents
    ''' corresponding DOORSObject(probably module). FAILURES IN THIS MODULE BOOKED AS INFO CAUSE THEY ARE NOT
    ''' CRITICAL.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function CreateLink(ByVal doorsUrl As String,
                               ByRef workItem As WorkItem,
                               ByRef teamProjectCollection As TfsTeamProjectCollection,
                               ByRef xmlDocument As XmlDocument,
                               ByVal suppressionOn As Boolean,
                               ByRef errorMessage As String) As Boolean

        Dim link As Link = Nothing
        Dim regLinkType As RegisteredLinkType = Nothing
        Dim linkUrl As String = String.Empty
        Dim linkStatus As Boolean = False

        linkUrl = doorsUrl
        ' The store must have the "Workitem Hyperlink" link type registered. Without it no proxy
        ' is created, nothing is saved, and False is returned.
        regLinkType = workItem.Store.RegisteredLinkTypes("Workitem Hyperlink")
        If regLinkType Is Nothing Then
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), errorMessage)
            Return False
        End If

        ' Any exception from the link constructor through Save is logged with its message, which
        ' is passed back in errorMessage, and not rethrown. False is then returned.
        Try

            link = New Hyperlink(linkUrl)
            If Not (link Is Nothing) Then

                ' create DoorsProxyWit2
                DOORSProxyWITClassObject = New ProxyCreation()
                linkStatus = DOORSProxyWITClassObject.CreateProxyWorkItem(workItem, teamProjectCollection, errorMessage)

                ' SetData and the comment run only when the proxy was created. The comment then
                ' holds the proxy's absolute URI, which ties this hyperlink to its proxy.
                If linkStatus Then
                    linkStatus = DOORSProxyWITClassObject.SetData(xmlDocument.DocumentElement, errorMessage)
                    DOORSProxyWITClassObject.ProxyWorkItem.Save()
                    link.Comment = DOORSProxyWITClassObject.ProxyWorkItem.Uri.AbsoluteUri
                End If

                ' The link is added and the task saved even when the proxy steps failed. The
                ' result becomes True here, whatever those steps returned.
                workItem.Links.Add(link)
                linkStatus = True
                workItem.Save()
            Else
                linkStatus = False
            End If
        Catch ex As Exception
            linkStatus = False
            errorMessage = ex.Message
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), errorMessage)
        End Try

        Return linkStatus

    End Function

End Class
