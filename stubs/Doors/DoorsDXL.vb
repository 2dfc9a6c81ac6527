' Stand-in for DoorsTypeLibrary.DoorsDXL, the DOORS automation (COM) object that runs DXL.
' It carries out the DXL calls the parts send on the DOORS database XML file named by the
' environment variable DOORS_STANDIN_DATABASE and writes every change back to that file.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml

Namespace DoorsTypeLibrary

    ''' <summary>
    ''' The DOORS DXL automation object: runStr runs one DXL call and leaves its reply in result.
    ''' Every instance talks to the same DOORS session, so result is one value for all of them.
    ''' </summary>
    Public Class DoorsDXL

#Region "Fields"

        ''' <summary>
        ''' The result string of the DOORS session, shared by every instance.
        ''' </summary>
        Private Shared _result As String = String.Empty

        ''' <summary>
        ''' The work item field dump sent with the first call of a link series; later calls of the
        ''' same series send none and record this one.
        ''' </summary>
        Private Shared _seriesData As String = String.Empty

        ''' <summary>
        ''' Keeps one call (read, change, write back) from interleaving with another.
        ''' </summary>
        Private Shared ReadOnly _lockObject As New Object()

        Private Const DatabaseVariable As String = "DOORS_STANDIN_DATABASE"
        Private Const LinkNotExist As String = "ERROR: Link is not exist at DOORS Side"
        Private Const NoConfigurationModule As String = "ERROR:Configuration Module is not available."
        Private Const WorkItemUriPrefix As String = "vstfs:///WorkItemTracking/WorkItem/"
        Private Const WorkItemIdLabel As String = "TFS WorkItem ID: "

#End Region

#Region "Properties"

        ''' <summary>
        ''' The result string of DOORS: the reply of the last DXL call, or the text the caller put
        ''' in. Never Nothing.
        ''' </summary>
        Public Property result() As String
            Get
                SyncLock _lockObject
                    Return _result
                End SyncLock
            End Get
            Set(ByVal value As String)
                SyncLock _lockObject
                    If value Is Nothing Then
                        value = String.Empty
                    End If
                    _result = value
                End SyncLock
            End Set
        End Property

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Runs one DXL call, e.g. tfsApi_getSelection(2), and puts its reply into result.
        ''' </summary>
        ''' <param name="command">The DXL call; string arguments are DXL string literals.</param>
        ''' <remarks>Throws a COMException when no DOORS database is there (DOORS not running).</remarks>
        Public Sub runStr(ByVal command As String)
            SyncLock _lockObject
                Dim database As XmlDocument = LoadDatabase()
                Dim functionName As String = Nothing
                Dim arguments As New List(Of Object)
                Dim reply As String

                If Not ParseCommand(command, functionName, arguments) Then
                    reply = "ERROR: DXL syntax error in " + command
                Else
                    Select Case functionName
                        Case "tfsApi_getSelection"
                            reply = If(HasArguments(arguments, "n"), GetSelection(database, CInt(arguments(0))), WrongArguments(command))
                        Case "tfsApi_getRequirementInfo"
                            reply = If(HasArguments(arguments, "sn"), GetRequirementInfo(database, CStr(arguments(0)), CInt(arguments(1))), WrongArguments(command))
                        Case "tfsApi_createWorkItemLink"
                            reply = If(HasArguments(arguments, "sssnnn"), CreateWorkItemLink(database, CStr(arguments(0)), CStr(arguments(1)), CStr(arguments(2)), CInt(arguments(3)), CInt(arguments(4)), CInt(arguments(5))), WrongArguments(command))
                        Case "tfsApi_deleteWorkItemLink"
                            reply = If(HasArguments(arguments, "ss"), DeleteWorkItemLink(database, CStr(arguments(0)), CStr(arguments(1))), WrongArguments(command))
                        Case "tfs_Navigate"
                            reply = If(HasArguments(arguments, "ss"), Navigate(database, CStr(arguments(0)), CStr(arguments(1))), WrongArguments(command))
                        Case "tfs_IsDoorsModuleOpen"
                            reply = If(HasArguments(arguments, "s"), IsDoorsModuleOpen(database), WrongArguments(command))
                        Case "tfs_log"
                            reply = If(HasArguments(arguments, "s"), AppendRecord(database, "Log", "Entry", CStr(arguments(0))), WrongArguments(command))
                        Case "tfs_BatchTaskResult"
                            reply = If(HasArguments(arguments, "s"), AppendRecord(database, "BatchTaskResults", "BatchTaskResult", CStr(arguments(0))), WrongArguments(command))
                        Case "tfs_UpgradeObjectLink"
                            reply = If(HasArguments(arguments, "sss"), UpgradeObjectLink(database, CStr(arguments(0)), CStr(arguments(1)), CStr(arguments(2))), WrongArguments(command))
                        Case Else
                            reply = "ERROR: Undeclared DXL function " + functionName
                    End Select
                End If
                _result = reply
            End SyncLock
        End Sub

#End Region

#Region "DXL functions"

        ''' <summary>
        ''' tfsApi_getSelection(n): the current (1), selected (2) or displayed (3) objects of the
        ''' current module as XML rows.
        ''' </summary>
        Private Function GetSelection(ByVal database As XmlDocument, ByVal selectObjects As Integer) As String
            Dim currentModule As XmlElement = Nothing
            Dim state As String
            Dim reply As New XmlDocument()
            Dim root As XmlElement

            Select Case selectObjects
                Case 1
                    state = "Current"
                Case 2
                    state = "Selected"
                Case 3
                    state = "Displayed"
                Case Else
                    Return "ERROR: Unknown selection " + selectObjects.ToString()
            End Select
            If GetConfigurationModule(database) Is Nothing Then
                Return NoConfigurationModule
            End If
            For Each moduleElement As XmlElement In database.SelectNodes("/DoorsDatabase/Modules/Module")
                If IsSet(moduleElement, "Current") And IsSet(moduleElement, "Open") Then
                    currentModule = moduleElement
                End If
            Next
            If currentModule Is Nothing Then
                Return "ERROR:Null Module"
            End If
            If IsSet(currentModule, "Configuration") Then
                Return "ERROR:Selected module is TFS DOORS CONFIGURATION Module"
            End If

            root = reply.CreateElement("DOORSObjects")
            reply.AppendChild(root)
            For Each objectElement As XmlElement In currentModule.SelectNodes("Object")
                If IsSet(objectElement, state) Then
                    Dim row As XmlElement = CreateObjectElement(reply, objectElement)
                    For Each attributeName As String In New String() {"Object Id", "Object Heading", "Object Text", "Module"}
                        AddNameValue(row, attributeName, GetObjectAttribute(objectElement, attributeName))
                    Next
                    ' The row also carries the attributes under the TFS field names of the mapping.
                    For Each mapping As XmlElement In GetConfigurationModule(database).SelectNodes("AttributeMap")
                        AddNameValue(row, mapping.GetAttribute("Field"), GetObjectAttribute(objectElement, mapping.GetAttribute("Attribute")))
                    Next
                    root.AppendChild(row)
                End If
            Next
            Return reply.OuterXml
        End Function

        ''' <summary>
        ''' tfsApi_getRequirementInfo(url, 2): the object's state and its attributes under the TFS
        ''' field names of the configuration module's mapping.
        ''' </summary>
        Private Function GetRequirementInfo(ByVal database As XmlDocument, ByVal doorsUrl As String, ByVal mapType As Integer) As String
            Dim configurationModule As XmlElement = GetConfigurationModule(database)
            Dim objectElement As XmlElement = FindObject(database, doorsUrl)
            Dim reply As New XmlDocument()
            Dim root As XmlElement

            If mapType <> 2 Then
                Return "ERROR: Unknown map type " + mapType.ToString()
            End If
            If configurationModule Is Nothing Then
                Return NoConfigurationModule
            End If
            If objectElement Is Nothing Then
                Return "ERROR: DOORS object not found: " + doorsUrl
            End If
            root = CreateObjectElement(reply, objectElement)
            reply.AppendChild(root)
            For Each mapping As XmlElement In configurationModule.SelectNodes("AttributeMap")
                AddNameValue(root, mapping.GetAttribute("Field"), GetObjectAttribute(objectElement, mapping.GetAttribute("Attribute")))
            Next
            Return reply.OuterXml
        End Function

        ''' <summary>
        ''' tfsApi_createWorkItemLink(doorsUrl, doorsId, workItemUrl, synchCode, series, batch):
        ''' records the link and the work item's field dump on the object.
        ''' </summary>
        Private Function CreateWorkItemLink(ByVal database As XmlDocument, ByVal doorsUrl As String, ByVal doorsId As String, ByVal workItemUrl As String, ByVal synchCode As Integer, ByVal series As Integer, ByVal batch As Integer) As String
            Dim objectElement As XmlElement = FindObject(database, doorsUrl)
            Dim linkElement As XmlElement = Nothing
            Dim errorMessage As String = CheckWritable(objectElement, doorsUrl)

            ' The first call of a series (0 = first and last, 1 = first) brings the dump in result.
            If series = 0 Or series = 1 Then
                _seriesData = _result
            End If
            If errorMessage.Length > 0 Then
                Return errorMessage
            End If
            For Each existingLink As XmlElement In objectElement.SelectNodes("TfsLink")
                If String.Equals(existingLink.GetAttribute("WorkItemUrl"), workItemUrl, StringComparison.OrdinalIgnoreCase) Then
                    linkElement = existingLink
                End If
            Next
            If linkElement Is Nothing Then
                linkElement = database.CreateElement("TfsLink")
                objectElement.AppendChild(linkElement)
            End If
            linkElement.SetAttribute("DoorsId", doorsId)
            linkElement.SetAttribute("WorkItemUrl", workItemUrl)
            linkElement.SetAttribute("SynchCode", synchCode.ToString())
            linkElement.SetAttribute("Series", series.ToString())
            linkElement.SetAttribute("Batch", batch.ToString())
            linkElement.InnerText = _seriesData
            SaveDatabase(database)
            If GetConfigurationModule(database) Is Nothing Then
                Return "WARNING: Unable To Locate a local TFS DOORS CONFIGURATION MODULE...."
            End If
            Return "true"
        End Function

        ''' <summary>
        ''' tfsApi_deleteWorkItemLink(doorsUrl, workItemUri): removes the object's link to the work item.
        ''' </summary>
        Private Function DeleteWorkItemLink(ByVal database As XmlDocument, ByVal doorsUrl As String, ByVal workItemUri As String) As String
            Dim objectElement As XmlElement = FindObject(database, doorsUrl)
            Dim linkElement As XmlElement = FindLink(objectElement, workItemUri)
            Dim errorMessage As String = CheckWritable(objectElement, doorsUrl)

            If errorMessage.Length > 0 Then
                Return errorMessage
            End If
            If linkElement Is Nothing Then
                Return LinkNotExist
            End If
            objectElement.RemoveChild(linkElement)
            SaveDatabase(database)
            Return "true"
        End Function

        ''' <summary>
        ''' tfs_Navigate(doorsUrl, workItemUri): makes the linked object the current object of its
        ''' module and that module the current one.
        ''' </summary>
        Private Function Navigate(ByVal database As XmlDocument, ByVal doorsUrl As String, ByVal workItemUri As String) As String
            Dim objectElement As XmlElement = FindObject(database, doorsUrl)
            Dim moduleElement As XmlElement

            If FindLink(objectElement, workItemUri) Is Nothing Then
                Return LinkNotExist
            End If
            moduleElement = CType(objectElement.ParentNode, XmlElement)
            For Each otherModule As XmlElement In database.SelectNodes("/DoorsDatabase/Modules/Module")
                otherModule.SetAttribute("Current", If(otherModule Is moduleElement, "True", "False"))
            Next
            moduleElement.SetAttribute("Open", "True")
            For Each otherObject As XmlElement In moduleElement.SelectNodes("Object")
                otherObject.SetAttribute("Current", If(otherObject Is objectElement, "True", "False"))
            Next
            SaveDatabase(database)
            Return "true"
        End Function

        ''' <summary>
        ''' tfs_IsDoorsModuleOpen(x): "True" when a module other than the configuration module is open.
        ''' </summary>
        Private Function IsDoorsModuleOpen(ByVal database As XmlDocument) As String
            For Each moduleElement As XmlElement In database.SelectNodes("/DoorsDatabase/Modules/Module")
                If IsSet(moduleElement, "Open") And Not IsSet(moduleElement, "Configuration") Then
                    Return "True"
                End If
            Next
            Return "False"
        End Function

        ''' <summary>
        ''' tfs_log(text) and tfs_BatchTaskResult(message): appends a timed record to a list of the database.
        ''' </summary>
        Private Function AppendRecord(ByVal database As XmlDocument, ByVal listName As String, ByVal recordName As String, ByVal text As String) As String
            Dim listElement As XmlElement = CType(database.DocumentElement.SelectSingleNode(listName), XmlElement)
            Dim recordElement As XmlElement = database.CreateElement(recordName)

            If listElement Is Nothing Then
                listElement = database.CreateElement(listName)
                database.DocumentElement.AppendChild(listElement)
            End If
            recordElement.SetAttribute("Time", DateTime.Now.ToString("s"))
            recordElement.InnerText = text
            listElement.AppendChild(recordElement)
            SaveDatabase(database)
            Return String.Empty
        End Function

        ''' <summary>
        ''' tfs_UpgradeObjectLink(doorsUrl, oldUrl, newUrl): rewrites the object's link from the old
        ''' work item URL to the new one. "" on success (also when the link already has the new URL).
        ''' </summary>
        Private Function UpgradeObjectLink(ByVal database As XmlDocument, ByVal doorsUrl As String, ByVal oldUrl As String, ByVal newUrl As String) As String
            Dim objectElement As XmlElement = FindObject(database, doorsUrl)
            Dim errorMessage As String = CheckWritable(objectElement, doorsUrl)

            If errorMessage.Length > 0 Then
                Return errorMessage
            End If
            For Each linkElement As XmlElement In objectElement.SelectNodes("TfsLink")
                If String.Equals(linkElement.GetAttribute("WorkItemUrl"), oldUrl, StringComparison.OrdinalIgnoreCase) Then
                    linkElement.SetAttribute("WorkItemUrl", newUrl)
                    SaveDatabase(database)
                    Return String.Empty
                End If
                If String.Equals(linkElement.GetAttribute("WorkItemUrl"), newUrl, StringComparison.OrdinalIgnoreCase) Then
                    Return String.Empty
                End If
            Next
            Return LinkNotExist
        End Function

#End Region

#Region "Database"

        ''' <summary>
        ''' Loads the database file named by DOORS_STANDIN_DATABASE.
        ''' </summary>
        Private Function LoadDatabase() As XmlDocument
            Dim path As String = Environment.GetEnvironmentVariable(DatabaseVariable)
            Dim database As New XmlDocument()

            If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then
                Throw New COMException("DOORS is not running: " + DatabaseVariable + " names no DOORS database file.")
            End If
            database.XmlResolver = Nothing
            database.Load(path)
            Return database
        End Function

        ''' <summary>
        ''' Writes the database back to its file.
        ''' </summary>
        Private Sub SaveDatabase(ByVal database As XmlDocument)
            database.Save(Environment.GetEnvironmentVariable(DatabaseVariable))
        End Sub

        ''' <summary>
        ''' The TFS configuration module (the one holding the attribute-to-field mapping), or Nothing.
        ''' </summary>
        Private Function GetConfigurationModule(ByVal database As XmlDocument) As XmlElement
            For Each moduleElement As XmlElement In database.SelectNodes("/DoorsDatabase/Modules/Module")
                If IsSet(moduleElement, "Configuration") Then
                    Return moduleElement
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The object with the given DOORS URL, or Nothing.
        ''' </summary>
        Private Function FindObject(ByVal database As XmlDocument, ByVal doorsUrl As String) As XmlElement
            For Each objectElement As XmlElement In database.SelectNodes("/DoorsDatabase/Modules/Module/Object")
                If String.Equals(objectElement.GetAttribute("URL"), doorsUrl, StringComparison.OrdinalIgnoreCase) Then
                    Return objectElement
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The object's link to a work item, named by its URL or by its work item URI
        ''' (vstfs:///WorkItemTracking/WorkItem/id), or Nothing.
        ''' </summary>
        Private Function FindLink(ByVal objectElement As XmlElement, ByVal workItemUri As String) As XmlElement
            If objectElement Is Nothing Then
                Return Nothing
            End If
            For Each linkElement As XmlElement In objectElement.SelectNodes("TfsLink")
                If String.Equals(linkElement.GetAttribute("WorkItemUrl"), workItemUri, StringComparison.OrdinalIgnoreCase) Then
                    Return linkElement
                End If
                If workItemUri.StartsWith(WorkItemUriPrefix, StringComparison.OrdinalIgnoreCase) Then
                    Dim doorsId As String = linkElement.GetAttribute("DoorsId")
                    Dim index As Integer = doorsId.IndexOf(WorkItemIdLabel)
                    If index >= 0 AndAlso doorsId.Substring(index + WorkItemIdLabel.Length).Trim() = workItemUri.Substring(WorkItemUriPrefix.Length) Then
                        Return linkElement
                    End If
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The error text when the object cannot be changed (missing, soft deleted or read-only), else "".
        ''' </summary>
        Private Function CheckWritable(ByVal objectElement As XmlElement, ByVal doorsUrl As String) As String
            If objectElement Is Nothing Then
                Return "ERROR: DOORS object not found: " + doorsUrl
            End If
            If IsSet(objectElement, "IsDeleted") Then
                Return "ERROR: DOORS object is soft deleted: " + doorsUrl
            End If
            If Not IsSet(objectElement, "CanWrite") Then
                Return "ERROR: No write access to DOORS object: " + doorsUrl
            End If
            Return String.Empty
        End Function

        ''' <summary>
        ''' The value of an object attribute. "Object Id" is the object's number and "Module" the
        ''' name of its module; the others are held in the object's Attribute elements.
        ''' </summary>
        Private Function GetObjectAttribute(ByVal objectElement As XmlElement, ByVal attributeName As String) As String
            Select Case attributeName
                Case "Object Id"
                    Return objectElement.GetAttribute("Number")
                Case "Module"
                    Return CType(objectElement.ParentNode, XmlElement).GetAttribute("Name")
            End Select
            For Each attributeElement As XmlElement In objectElement.SelectNodes("Attribute")
                If attributeElement.GetAttribute("Name") = attributeName Then
                    Return attributeElement.GetAttribute("Value")
                End If
            Next
            Return String.Empty
        End Function

        ''' <summary>
        ''' True when the element's flag attribute says True.
        ''' </summary>
        Private Function IsSet(ByVal element As XmlElement, ByVal flagName As String) As Boolean
            Return String.Equals(element.GetAttribute(flagName), "True", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' A reply element for an object: IsDeleted, CanWrite ("True"/"False") and URL.
        ''' </summary>
        Private Function CreateObjectElement(ByVal reply As XmlDocument, ByVal objectElement As XmlElement) As XmlElement
            Dim element As XmlElement = reply.CreateElement("DOORSObject")
            element.SetAttribute("IsDeleted", If(IsSet(objectElement, "IsDeleted"), "True", "False"))
            element.SetAttribute("CanWrite", If(IsSet(objectElement, "CanWrite"), "True", "False"))
            element.SetAttribute("URL", objectElement.GetAttribute("URL"))
            Return element
        End Function

        ''' <summary>
        ''' Adds a child with Name and Value attributes.
        ''' </summary>
        Private Sub AddNameValue(ByVal parent As XmlElement, ByVal name As String, ByVal value As String)
            Dim element As XmlElement = parent.OwnerDocument.CreateElement("Attribute")
            element.SetAttribute("Name", name)
            element.SetAttribute("Value", value)
            parent.AppendChild(element)
        End Sub

#End Region

#Region "DXL parsing"

        ''' <summary>
        ''' Splits a call such as name("a\"b", 2) into the function name and its arguments: String
        ''' for a string literal (escapes \\ \" \r \n \t), Integer for a number.
        ''' </summary>
        ''' <returns>False when the text is not one function call.</returns>
        Private Function ParseCommand(ByVal command As String, ByRef functionName As String, ByVal arguments As List(Of Object)) As Boolean
            Dim position As Integer = 0
            Dim text As String = If(command, String.Empty).Trim()
            Dim start As Integer

            If text.EndsWith(";") Then
                text = text.Substring(0, text.Length - 1).TrimEnd()
            End If
            While position < text.Length AndAlso (Char.IsLetterOrDigit(text(position)) Or text(position) = "_"c)
                position += 1
            End While
            functionName = text.Substring(0, position)
            SkipSpaces(text, position)
            If functionName.Length = 0 OrElse position >= text.Length OrElse text(position) <> "("c Then
                Return False
            End If
            position += 1
            SkipSpaces(text, position)
            If position < text.Length AndAlso text(position) = ")"c Then
                Return position = text.Length - 1
            End If
            Do
                SkipSpaces(text, position)
                If position >= text.Length Then
                    Return False
                End If
                If text(position) = """"c Then
                    Dim literal As New StringBuilder()
                    position += 1
                    While position < text.Length AndAlso text(position) <> """"c
                        If text(position) = "\"c AndAlso position + 1 < text.Length Then
                            position += 1
                            Select Case text(position)
                                Case "n"c
                                    literal.Append(vbLf)
                                Case "r"c
                                    literal.Append(vbCr)
                                Case "t"c
                                    literal.Append(vbTab)
                                Case Else
                                    literal.Append(text(position))
                            End Select
                        Else
                            literal.Append(text(position))
                        End If
                        position += 1
                    End While
                    If position >= text.Length Then
                        Return False
                    End If
                    position += 1
                    arguments.Add(literal.ToString())
                Else
                    Dim number As Integer
                    start = position
                    While position < text.Length AndAlso text(position) <> ","c AndAlso text(position) <> ")"c
                        position += 1
                    End While
                    If Not Integer.TryParse(text.Substring(start, position - start).Trim(), number) Then
                        Return False
                    End If
                    arguments.Add(number)
                End If
                SkipSpaces(text, position)
                If position >= text.Length Then
                    Return False
                End If
                If text(position) = ")"c Then
                    Return position = text.Length - 1
                End If
                If text(position) <> ","c Then
                    Return False
                End If
                position += 1
            Loop
        End Function

        ''' <summary>
        ''' Moves the position past white space.
        ''' </summary>
        Private Sub SkipSpaces(ByVal text As String, ByRef position As Integer)
            While position < text.Length AndAlso Char.IsWhiteSpace(text(position))
                position += 1
            End While
        End Sub

        ''' <summary>
        ''' True when the arguments have the kinds given, one letter each: s = string, n = number.
        ''' </summary>
        Private Function HasArguments(ByVal arguments As List(Of Object), ByVal kinds As String) As Boolean
            If arguments.Count <> kinds.Length Then
                Return False
            End If
            For index As Integer = 0 To kinds.Length - 1
                If (kinds(index) = "s"c) <> (TypeOf arguments(index) Is String) Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' The reply to a call whose arguments do not fit the function.
        ''' </summary>
        Private Function WrongArguments(ByVal command As String) As String
            Return "ERROR: Incorrect arguments in " + command
        End Function

#End Region

    End Class

End Namespace
