Imports System.Reflection
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

''' <summary>
''' Helpers shared by the add-in and the parts that use it: DOORS URLs of TFS links, message layout
''' and DXL string escaping.
''' </summary>
Public NotInheritable Class Utils

    ''' <summary>
    ''' Returns the address a TFS link points to: the location of a hyperlink or the artifact URI of
    ''' an external link. Any other kind of link gives an empty string.
    ''' </summary>
    ''' <param name="link">The link of a work item</param>
    ''' <returns>The address, or an empty string</returns>
    Public Shared Function GetLinkUrl(ByVal link As Microsoft.TeamFoundation.WorkItemTracking.Client.Link) As String
        Dim linkUrl As String = String.Empty
        ' Hyperlink is tested before ExternalLink.
        If TypeOf (link) Is Hyperlink Then
            linkUrl = CType(link, Hyperlink).Location
        ElseIf TypeOf (link) Is ExternalLink Then
            linkUrl = CType(link, ExternalLink).LinkedArtifactUri
        End If
        TracingHelper.GetInstance.WriteVerbrose(MethodBase.GetCurrentMethod(), My.Resources.URLFETCHEDSUCCESS + " " + linkUrl)
        Return linkUrl
    End Function

    ''' <summary>
    ''' Tells whether a URL is a DOORS URL: it starts with "doors", in any case.
    ''' </summary>
    ''' <param name="url">The URL to test</param>
    ''' <returns>True for a DOORS URL</returns>
    Public Shared Function IsDOORSUrl(ByVal url As String) As Boolean
        Return StrComp(Left(url, 5), "doors", CompareMethod.Text) = 0
    End Function

    ''' <summary>
    ''' Builds a message box text from up to five parts, one or more lines each, every line centred on
    ''' the longest one. Empty parts are left out; a part of one space gives an empty line.
    ''' </summary>
    ''' <returns>The lines joined by line breaks</returns>
    Public Shared Function CenterMessage(ByVal line1 As String, ByVal line2 As String, ByVal line3 As String, ByVal line4 As String, ByVal line5 As String) As String
        Dim lines As New List(Of String)
        Dim width As Integer = 0
        For Each part As String In New String() {line1, line2, line3, line4, line5}
            If Not String.IsNullOrEmpty(part) Then
                lines.AddRange(part.Replace(vbCrLf, vbLf).Split(CChar(vbLf)))
            End If
        Next
        For Each line As String In lines
            width = Math.Max(width, line.Trim().Length)
        Next
        For index As Integer = 0 To lines.Count - 1
            lines(index) = Space((width - lines(index).Trim().Length) \ 2) + lines(index).Trim()
        Next
        Return String.Join(vbCrLf, lines)
    End Function

    ''' <summary>
    ''' Escapes text for DOORS to read it back from the result string: "\" becomes "\\", a quote
    ''' becomes \" and CR LF becomes LF.
    ''' </summary>
    ''' <param name="workItemData">The text to escape</param>
    ''' <returns>The escaped text</returns>
    Public Shared Function AddEscapeCharecter(ByVal workItemData As String) As String
        Dim result As String = workItemData
        result = Replace(result, "\", "\\")
        result = Replace(result, """", "\""")
        result = Replace(result, vbCrLf, vbLf)
        Return result
    End Function

End Class
