Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports System.Reflection
Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions

Partial Public Class DOORSTFS_MenuForm
    Inherits System.Windows.Forms.Form

#Region "Configure scheduler"
    ''' <summary>
    ''' Initialiation for Configure scheduler tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeConfigureSchedulerTab()
        ' Start and Cancel are hidden on this tab because the panel buttons drive the
        ' configuration.
        DOORSTFS_Start.Visible = False
        DOORSTFS_Cancel.Visible = False

        ' Selecting which language resources to load
        If _isConfigureSchedulerTabLocalized = False Then
            SetLocalization("CONFIGURESCHEDULERTAB")
            AdjustControl("CONFIGURESCHEDULERTAB")
        End If

        ' Setting the information message
        DOORSTFS_Information.Text = _addinManager.GetString("CONFIGURESCHEDULERMESSAGE")

        ' Retrieving the scheduler configuration data
        Try
            Dim path As String = Nothing
            Dim schedulerConfigNode As XmlNode
            Dim schedulerXmlDoc As XmlDocument = Nothing
            Dim schedulerList As XmlNodeList = Nothing
            schedulerConfigNode = Nothing
            ' Getting the configuration file path from registry
            path = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))
            ' If the registry value is missing, Convert.ToString yields an empty string and
            ' File.Exists returns False, so nothing is read.
            If File.Exists(path) = True Then
                ' Loading the configuration file
                schedulerXmlDoc = New XmlDocument
                ' The reader depends on child order. ChildNodes(0) must be the DOORS element and
                ' ChildNodes(1) the TFS element, which is the order SaveConfigurationFile appends
                ' them in. If an attribute is missing, .Value throws, and the Catch below blanks
                ' every field.
                schedulerXmlDoc.Load(path)

                ' Getting1 the list of scheduler configuration  node present in configuration file
                schedulerList = schedulerXmlDoc.GetElementsByTagName("schedulerconfiguration")

                ' Checking whether scheduler configuration exists
                If schedulerList.Count <> 0 Then

                    ' Getting the scheduler configuration element
                    schedulerConfigNode = schedulerList(0)

                    ' Filling the TFS server details
                    TFSUrl.Text = schedulerConfigNode.ChildNodes(1).Attributes("TFSUrl").Value
                    TFSUserName.Text = schedulerConfigNode.ChildNodes(1).Attributes("DomainName").Value + "\" + schedulerConfigNode.ChildNodes(1).Attributes("UserName").Value

                    ' Filling the DOORS server details
                    DOORSDatabaseLocation.Text = schedulerConfigNode.ChildNodes(0).Attributes("DataBaseLocation").Value
                    ' Passwords are never read back from the file. Both password boxes must be
                    ' typed again, and SaveConfigurationFile encrypts whatever they hold.
                    DOORSUserName.Text = schedulerConfigNode.ChildNodes(0).Attributes("UserName").Value
                End If
                schedulerXmlDoc.Save(path)
                schedulerXmlDoc.RemoveAll()
                schedulerXmlDoc = Nothing
            End If
        Catch ex As Exception
            'No action to take except displaying empty fields for fresh configuration
            DOORSDatabaseLocation.Text = String.Empty
            DOORSUserName.Text = String.Empty
            ' The Catch also clears fields already filled from the file, so a partly read file
            ' never leaves a mix of stored and blank values.
            DOORSPassword.Text = String.Empty

            TFSUrl.Text = String.Empty
            TFSUserName.Text = String.Empty
            TFSPassword.Text = String.Empty
        End Try

    End Sub

#End Region

#Region "DOORS TFS"

    ''' <summary>
    ''' Method implements the Test button click event of DOORS panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSTest.Click
        Cursor.Current = Cursors.WaitCursor
        Dim testResult As String = String.Empty
        Dim doorsServer As DOORS = New DOORS

        ' Testing the database
        testResult = doorsServer.TestDOORS(DOORSDatabaseLocation.Text, DOORSUserName.Text, DOORSPassword.Text)
        ' TestDOORS reports through a string. "True" means success, "False" means failure, and
        ' anything else is error text from the DOORS side, matched below by substring.
        If testResult = "True" Then

            ' Stopping DBU instance
            doorsServer.StopDoors()
            ' Only a successful test stops the DOORS instance and sets _isDOORSTested.
            _isDOORSTested = True
            MessageBox.Show(_addinManager.GetString("DOORSCONNECTIONMESSAGE1"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        ElseIf testResult = "False" Then
            MessageBox.Show(_addinManager.GetString("DOORSCONNECTIONMESSAGE2"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Else
            ' No need to stop DOORS instance
            ' Incase server is not present or invalid username, DBU is terminating automatically 
            If testResult.Contains("Cannot connect to server") = True Then
                ' The branches look for fixed English phrases, so the localized messages appear
                ' only when the returned text contains them verbatim. Any other text is shown as
                ' returned.
                MessageBox.Show(_addinManager.GetString("SERVERNOTCONNECTEDERROR") + " " + DOORSDatabaseLocation.Text, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf testResult.Contains("Illegal port number") = True Then
                MessageBox.Show(_addinManager.GetString("ILLEGALPORTERROR"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf testResult.Contains("Invalid username or password") = True Then
                MessageBox.Show(_addinManager.GetString("INVALIDUSER"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ElseIf testResult.Contains("Illegal hostname in") = True Then
                MessageBox.Show(_addinManager.GetString("ILLEGELHOSTERROR") + " " + DOORSDatabaseLocation.Text, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(testResult, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Method implements the Next button click event of DOORS panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSNext.Click
        If _isDOORSTested = False Then
            ' Yes lets an untested connection through, and No keeps the DOORS panel in front.
            Dim result As DialogResult = MessageBox.Show(_addinManager.GetString("DOORSNOTTESTED"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        'Stores input settings in string variable for further authentication purpose
        _doorsDatabase = DOORSDatabaseLocation.Text
        ' These copies are what SaveConfigurationFile writes. Edits made on the DOORS panel after
        ' Next are saved only if Next is clicked again.
        _doorsUser = DOORSUserName.Text
        _doorsUserpassword = DOORSPassword.Text


        ' Setting the TFS panel in front
        DOORSPanel.SendToBack()
    End Sub

    ''' <summary>
    ''' Method implements the Back button click event of TFS panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSBack.Click
        ' Setting the DOORS panel in front
        TFSPanel.SendToBack()
    End Sub

    ''' <summary>
    ''' Checks whether url entered is in http://servername:portnumber/virtualdirectory format or not
    ''' </summary>
    ''' <param name="tfsUrl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsValidTFSUrlFormat(ByVal tfsUrl As String) As Boolean
        Dim regEx As String = "^(http|https)://[A-Za-z0-9 .-]+:[0-9]+/[A-Za-z0-9 -]+/[A-Za-z0-9-_][A-Za-z0-9- _]*[A-Za-z0-9-_]"
        Dim match As Match = System.Text.RegularExpressions.Regex.Match(tfsUrl, regEx)
        If match.Success Then

            ' Checking whether total tfs url format else the matched part
            If match.Length <> tfsUrl.Length Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Method implements the Finish button click event of TFS panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSFinish.Click
        ' Checking whether the URL provided is empty or invalid
        If IsValidTFSUrlFormat(TFSUrl.Text) = False Then
            MessageBox.Show(_addinManager.GetString("INVALIDTFSURL"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TracingHelper.GetInstance.WriteWarning(MethodBase.GetCurrentMethod, My.Resources.INVALIDTFSURL)
            Exit Sub
        End If

        ' The URL format was checked above, so an invalid URL is never saved even when the user
        ' accepts an untested connection.
        If _isTFSTested = False Then
            Dim result As DialogResult = MessageBox.Show(_addinManager.GetString("TFSNOTTESTED"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If result = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        ' Fetching the details related to the TFS path to which doors extension should search the scheduler configuration file
        Dim tfsCredential As String = TFSUserName.Text
        ' The TFS values are captured here at Finish, while the DOORS values come from the last
        ' Next click.
        _tfsServer = TFSUrl.Text

        'Splitting the string value 
        'Credentials syntax   : Domain\User
        Try
            _tfsDomain = tfsCredential.Split("\")(0)
            _tfsUser = tfsCredential.Split("\")(1)
        Catch ex As Exception
            'Invalid Domain and user name
            MessageBox.Show(_addinManager.GetString("INVALIDUSERDOMAIN"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        _tfsUserpassword = TFSPassword.Text

        ' SaveConfigurationFile throws AddinException on failure, so the registry flag and the
        ' success message are reached only after it returns.
        Try
            ' Saving the configuration file
            SaveConfigurationFile()

            ' Setting registry path to denote the successful configuration of Doors Microsoft VSTs Adapter
            My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "SchedulerConfiguration", True)

            MessageBox.Show(_addinManager.GetString("CONFIGURED"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Setting the DOORS panel in front
            TFSPanel.SendToBack()
            ' Sending TFSPanel back leaves the DOORS panel in front for the next visit to this
            ' tab.
            DOORSTFS_TabControl.SelectTab(0)
        Catch ex As AddinException
            ex.RaiseException()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the configuration file.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveConfigurationFile()
        ' This writes the captured DOORS and TFS values into the first schedulerconfiguration
        ' element of the file named in the registry, creating the element when none exists.
        ' Passwords are written only through crypt.Encrypt. When the registry path is missing or
        ' the file does not exist, nothing is written and the save fails.
        Dim crypt As Cryptography = New Cryptography
        Try
            Dim path As String = Nothing
            Dim schedulerConfigNode As XmlNode
            Dim schedulerXmlDoc As XmlDocument = Nothing
            Dim schedulerList As XmlNodeList = Nothing

            ' Getting the configuration file path from registry
            path = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))
            schedulerConfigNode = Nothing
            If File.Exists(path) = True Then

                ' Loading the xml document
                schedulerXmlDoc = New XmlDocument
                schedulerXmlDoc.Load(path)

                ' Getting1 the list of scheduler configuration  node present in configuration file
                schedulerList = schedulerXmlDoc.GetElementsByTagName("schedulerconfiguration")

                ' Checking whether scheduler configuration exists
                If schedulerList.Count = 0 Then
                    Dim element As XmlElement
                    Dim doorsElement As XmlElement
                    element = schedulerXmlDoc.CreateElement("schedulerconfiguration")

                    ' Creating element for Doors settings
                    doorsElement = schedulerXmlDoc.CreateElement("DOORS")
                    doorsElement.SetAttribute("DataBaseLocation", _doorsDatabase)
                    doorsElement.SetAttribute("UserName", _doorsUser)
                    doorsElement.SetAttribute("Password", crypt.Encrypt(_doorsUserpassword))

                    ' Creating element for TFS settings
                    Dim tfsElement As XmlElement
                    tfsElement = schedulerXmlDoc.CreateElement("TFS")
                    tfsElement.SetAttribute("TFSUrl", _tfsServer)
                    tfsElement.SetAttribute("DomainName", _tfsDomain)
                    tfsElement.SetAttribute("UserName", _tfsUser)
                    tfsElement.SetAttribute("Password", crypt.Encrypt(_tfsUserpassword))

                    ' Append order defines the file format: DOORS first at ChildNodes(0), TFS
                    ' second at ChildNodes(1). The update branch below and
                    ' InitializeConfigureSchedulerTab both read the elements by these positions,
                    ' so changing the order breaks both.
                    element.AppendChild(doorsElement)
                    element.AppendChild(tfsElement)
                    ' The new element goes under the document root of the loaded file.
                    schedulerXmlDoc.DocumentElement.AppendChild(element)
                Else
                    ' Modifing the existing scheduler configuration element
                    schedulerConfigNode = schedulerList(0)

                    ' Modifing the Doors settings in element
                    schedulerConfigNode.ChildNodes(0).Attributes("DataBaseLocation").Value = _doorsDatabase
                    schedulerConfigNode.ChildNodes(0).Attributes("UserName").Value = _doorsUser
                    ' The password is encrypted again from the typed value on every save,
                    ' replacing the stored value.
                    schedulerConfigNode.ChildNodes(0).Attributes("Password").Value = crypt.Encrypt(_doorsUserpassword)

                    'Modifying the TFS settings in element
                    schedulerConfigNode.ChildNodes(1).Attributes("TFSUrl").Value = _tfsServer
                    schedulerConfigNode.ChildNodes(1).Attributes("DomainName").Value = _tfsDomain
                    schedulerConfigNode.ChildNodes(1).Attributes("UserName").Value = _tfsUser
                    schedulerConfigNode.ChildNodes(1).Attributes("Password").Value = crypt.Encrypt(_tfsUserpassword)

                End If

                ' Saving the file to the path
                schedulerXmlDoc.Save(path)
                schedulerXmlDoc.RemoveAll()
                schedulerXmlDoc = Nothing
            Else
                Throw New FileNotFoundException(path)
            End If
        Catch ex As Exception
            TracingHelper.GetInstance.WriteError(MethodBase.GetCurrentMethod, My.Resources.UNABLETOSAVECONFIGDATA)
            ' Any failure, including a missing attribute in an existing element, is reported as
            ' this AddinException, which TFSFinish_Click catches.
            Throw New AddinException(TFS_Doors_ErrorCode.DisplayWorkItemScheduleInfoException, _addinManager.GetString("CONFIGURESCHEDULERERROR1"))
        End Try
    End Sub

    ''' <summary>
    ''' Method implements the Test button click event of TFS panel
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSTest.Click
        Dim tfsCredential As String = TFSUserName.Text
        Dim tfsDomain As String = String.Empty
        Dim userName As String = String.Empty

        ' Checking whether the URL provided is empty or invalid
        If IsValidTFSUrlFormat(TFSUrl.Text) = False Then
            MessageBox.Show(_addinManager.GetString("INVALIDTFSURL"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TracingHelper.GetInstance.WriteWarning(MethodBase.GetCurrentMethod, My.Resources.INVALIDTFSURL)
            Exit Sub
        End If

        ' This follows the same Domain\User rule as TFSFinish_Click. Input without a backslash is
        ' rejected before any connection is tried.
        Try
            tfsDomain = tfsCredential.Split("\")(0)
            userName = tfsCredential.Split("\")(1)
        Catch ex As Exception
            'Invalid Domain and user name
            MessageBox.Show(_addinManager.GetString("INVALIDUSERDOMAIN"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        ' Building the credentials for the TFS Server
        Dim clientCredentials As NetworkCredential = New NetworkCredential(userName, TFSPassword.Text, tfsDomain)

        ' Getting the tfs collection
        Dim teamProjectCollection As TfsTeamProjectCollection
        Dim workItemStore As WorkItemStore
        Try
            ' Authenticate checks the credentials against the server, and building the
            ' WorkItemStore needs work item tracking to be reachable. _isTFSTested is set only if
            ' both succeed.
            teamProjectCollection = New TfsTeamProjectCollection(New Uri(TFSUrl.Text), CType(clientCredentials, ICredentials))
            teamProjectCollection.Authenticate()
            workItemStore = New WorkItemStore(teamProjectCollection)
        Catch ex As Exception
            MessageBox.Show(GetErrorMessage(ex.Message), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        _isTFSTested = True
        MessageBox.Show(_addinManager.GetString("TFSCONNECTIONMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub


    ''' <summary>
    ''' Method implements the TextChanged event of TFSUrl textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSUrl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSUrl.TextChanged
        ' Any edit invalidates an earlier test, so Finish asks for confirmation again.
        _isTFSTested = False
        ' Checking whether TFSUrl is Empty
        If String.IsNullOrEmpty(TFSUrl.Text) Then
            DOORSTFS_ErrorProvider.SetError(TFSUrl, _addinManager.GetString("REQUIREDFIELD"))
            ' Adding a key that is already present throws, and so does removing an absent key.
            ' Both are caught and only logged, so the collection holds at most one entry per
            ' field. For example, clearing the URL adds "1", Count becomes 1, and Test and Finish
            ' stay disabled until the field is filled.
            Try
                'Adding the error message in collection
                _tfsCredentialsCollection.Add(1, "1")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(2)
        Else
            'Resetting the error message
            DOORSTFS_ErrorProvider.SetError(TFSUrl, "")

            'Removing the error message from collection
            Try
                _tfsCredentialsCollection.Remove("1")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(2)
        End If
    End Sub

    ''' <summary>
    ''' Method implements the TextChanged event of TFSusername textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSUserName.TextChanged
        _isTFSTested = False
        ' Checking whether TFSusername is Empty
        If String.IsNullOrEmpty(TFSUserName.Text) Then
            DOORSTFS_ErrorProvider.SetError(TFSUserName, _addinManager.GetString("REQUIREDFIELD"))
            Try
                'Adding the error message in collection
                _tfsCredentialsCollection.Add(2, "2")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(2)
        Else
            'Resetting the error message
            DOORSTFS_ErrorProvider.SetError(TFSUserName, "")

            'Removing the error message from collection
            Try
                _tfsCredentialsCollection.Remove("2")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(2)
        End If
    End Sub

    ''' <summary>
    ''' Method implements the TextChanged event of TFSPassword textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSPassword.TextChanged
        _isTFSTested = False
        ' Checking whether TFSPassword is Empty
        If String.IsNullOrEmpty(TFSPassword.Text) Then
            DOORSTFS_ErrorProvider.SetError(TFSPassword, _addinManager.GetString("REQUIREDFIELD"))
            Try
                'Adding the error message in collection
                _tfsCredentialsCollection.Add(3, "3")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(2)
        Else
            'Resetting the error message
            DOORSTFS_ErrorProvider.SetError(TFSPassword, "")

            'Removing the error message from collection
            Try
                _tfsCredentialsCollection.Remove("3")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(2)
        End If
    End Sub

    ''' <summary>
    ''' This method enables/disables TFS panel controls
    ''' </summary>
    ''' <param name="collectionValue"></param>
    ''' <remarks></remarks>
    Private Sub EmptyCollectionAction(ByVal collectionValue As Integer)
        ' 1 refreshes the DOORS buttons and 2 the TFS buttons. Any other value changes nothing.
        Select Case (collectionValue)
            Case 1
                ' Enables/disables DOORS Panel
                If _doorsCredentialsCollection.Count() = 0 Then
                    DOORSTest.Enabled = True
                    DOORSNext.Enabled = True
                Else
                    DOORSTest.Enabled = False
                    DOORSNext.Enabled = False
                End If
            Case 2
                ' Enables/disables TFS Panel
                If _tfsCredentialsCollection.Count() = 0 Then
                    TFSFinish.Enabled = True
                    TFSTest.Enabled = True
                Else
                    TFSFinish.Enabled = False
                    TFSTest.Enabled = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Method implements the TextChanged event of DOORSDatabaseLocation textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSDatabaseLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSDatabaseLocation.TextChanged
        ' Any edit invalidates an earlier DOORS test, so Next asks for confirmation again.
        _isDOORSTested = False
        ' Checking whether DOORSDatabaseLocation is Empty
        Dim databaseLocation As String = String.Empty
        'Checking Database location include Port(@) number 
        '<Serevername>@<Portnumer>  :format

        If String.IsNullOrEmpty(DOORSDatabaseLocation.Text) Then
            DOORSTFS_ErrorProvider.SetError(DOORSDatabaseLocation, _addinManager.GetString("REQUIREDFIELD"))
            Try
                ' Adding validation text
                _doorsCredentialsCollection.Add(1, "1")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(1)
        Else
            databaseLocation = DOORSDatabaseLocation.Text
            'Checks server addess is valid or not
            Try
                ' The location must be server@port. Without "@", Split returns one element and
                ' index 1 throws into the Catch below. Input like "server@" or "@1234" leaves an
                ' empty part. Only the first two parts are checked and the port is not checked to
                ' be numeric, so "srv@abc" passes here.
                If databaseLocation.Split("@")(0) = "" Or databaseLocation.Split("@")(1) = "" Then
                    DOORSTFS_ErrorProvider.SetError(DOORSDatabaseLocation, _addinManager.GetString("INVALIDSERVER"))
                    Try
                        ' Adding validation text
                        _doorsCredentialsCollection.Add(1, "1")
                    Catch ex As Exception
                        TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
                    End Try
                    EmptyCollectionAction(1)
                    ' This exits before the Remove below so the invalid entry stays in the
                    ' collection and Test and Next stay disabled.
                    Exit Sub
                End If

            Catch ex As Exception
                DOORSTFS_ErrorProvider.SetError(DOORSDatabaseLocation, _addinManager.GetString("INVALIDSERVER"))
                Try
                    ' Adding validation text
                    _doorsCredentialsCollection.Add(1, "1")
                Catch ex2 As Exception
                    TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
                End Try

                EmptyCollectionAction(1)
                Exit Sub
            End Try

            'Resetting the error message
            DOORSTFS_ErrorProvider.SetError(DOORSDatabaseLocation, "")
            Try
                ' Removing the validation text
                _doorsCredentialsCollection.Remove("1")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(1)
        End If
    End Sub

    ''' <summary>
    ''' Method implements the TextChanged event of DOORSUserName textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSUserName.TextChanged
        _isDOORSTested = False
        ' Checking whether DOORSUserName is Empty
        If String.IsNullOrEmpty(DOORSUserName.Text) Then
            DOORSTFS_ErrorProvider.SetError(DOORSUserName, _addinManager.GetString("REQUIREDFIELD"))
            Try
                ' Adding validation text
                _doorsCredentialsCollection.Add(2, "2")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(1)
        Else
            'Resetting the error message
            DOORSTFS_ErrorProvider.SetError(DOORSUserName, "")
            Try
                ' Removing the validation text
                _doorsCredentialsCollection.Remove("2")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try

            EmptyCollectionAction(1)
        End If
    End Sub

    ''' <summary>
    ''' Method implements the TextChanged event of DOORSPassword textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSPassword.TextChanged
        _isDOORSTested = False
        ' Checking whether DOORSPassword is Empty
        If String.IsNullOrEmpty(DOORSPassword.Text) Then
            DOORSTFS_ErrorProvider.SetError(DOORSPassword, _addinManager.GetString("REQUIREDFIELD"))
            Try
                ' Adding validation text
                _doorsCredentialsCollection.Add(3, "3")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)
            End Try


            EmptyCollectionAction(1)
        Else
            'Resetting the error message
            DOORSTFS_ErrorProvider.SetError(DOORSPassword, "")
            Try
                ' Removing the validation text
                _doorsCredentialsCollection.Remove("3")
            Catch ex As Exception
                TracingHelper.GetInstance().WriteInformation(MethodBase.GetCurrentMethod, My.Resources.TEXTVALIDATION)

            End Try

            EmptyCollectionAction(1)
        End If
    End Sub

    ''' <summary>
    ''' Method implements the MouseHover event of DOORSDatabaseLocation textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSDatabaseLocation_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSDatabaseLocation.MouseHover
        ' sender is the TextBox that raised the event, so it serves as the tooltip owner. This
        ' implicit conversion from Object compiles only with Option Strict off.
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Show(_addinUIResourceManager.GetString("DOORSDATABASELOCATIONTOOLTIP"), owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseLeave event of DOORSDatabaseLocation textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSDatabaseLocation_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSDatabaseLocation.MouseLeave
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Hide(owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseHover event of TFSUrl textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSUrl_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSUrl.MouseHover
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Show(_addinUIResourceManager.GetString("TFSURLTOOLTIP"), owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseLeave event of TFSUrl textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSUrl_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSUrl.MouseLeave
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Hide(owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseHover event of TFSUserName textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSUserName_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSUserName.MouseHover
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Show(_addinUIResourceManager.GetString("TFSUSERNAMETOOLTIP"), owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseLeave event of TFSUserName textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSUserName_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSUserName.MouseLeave
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Hide(owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseHover event of TFSPassword textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSPassword_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSPassword.MouseHover
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Show(_addinUIResourceManager.GetString("TFSPASSWORDTOOLTIP"), owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseLeave event of TFSPassword textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TFSPassword_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TFSPassword.MouseLeave
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Hide(owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseHover event of DOORSUserName textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSUserName_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSUserName.MouseHover
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Show(_addinUIResourceManager.GetString("DOORSUSERNAMETOOLTIP"), owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseLeave event of DOORSUserName textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSUserName_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSUserName.MouseLeave
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Hide(owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseHover event of DOORSPassword textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSPassword_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSPassword.MouseHover
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Show(_addinUIResourceManager.GetString("DOORSPASSWORDTOOLTIP"), owner)
    End Sub

    ''' <summary>
    ''' Method implements the MouseLeave event of DOORSPassword textbox
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DOORSPassword_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DOORSPassword.MouseLeave
        Dim owner As IWin32Window = sender
        DOORSTFSTab_ToolTip.Hide(owner)
    End Sub

#End Region

End Class
