Imports Extensibility
Imports System.Runtime.InteropServices
Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.VisualStudio.CommandBars
Imports System.Threading
Imports System.Resources
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>The object for implementing an Add-in.</summary>
''' <seealso class='IDTExtensibility2' />
Public Class Connect
    Implements IDTExtensibility2
    Implements IDTCommandTarget

    Private _applicationObject As DTE2
    Private _addInInstance As AddIn
    Private _addinManager As AddinManager = Nothing
    Private _resourceManager As ResourceManager = Nothing
    Private _addinCommand As Command = Nothing

    ''' <summary>Implements the constructor for the Add-in object. Place your initialization code within this method.</summary>
    Public Sub New()
        If System.Threading.Thread.CurrentThread.CurrentUICulture.Equals(System.Threading.Thread.CurrentThread.CurrentCulture) = False Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        End If
        _resourceManager = New ResourceManager("TFS_DOORS_addin.TFS_DOORS_Messages", Assembly.GetExecutingAssembly())
    End Sub

    ''' <summary>Implements the OnConnection method of the IDTExtensibility2 interface. Receives notification that the Add-in is being loaded.</summary>
    ''' <param term='application'>Root object of the host application.</param>
    ''' <param term='connectMode'>Describes how the Add-in is being loaded.</param>
    ''' <param term='addInInst'>Object representing this Add-in.</param>
    ''' <seealso class='IDTExtensibility2' />
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements IDTExtensibility2.OnConnection
        Dim commands As Commands2 = Nothing
        Dim toolsMenu As CommandBarControl
        Dim CommandText As String = String.Empty
        toolsMenu = Nothing
        Dim toolsPopup As CommandBarPopup = Nothing
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONCONNECTION)
        Try
            _applicationObject = CType(application, DTE2)
            _addInInstance = CType(addInInst, AddIn)
            commands = CType(_applicationObject.Commands, Commands2)
            Dim allCommandBars As CommandBars = CType(_applicationObject.CommandBars, CommandBars)
            Try
                CommandText = _resourceManager.GetString("TOOL")
                toolsMenu = allCommandBars.Item("MenuBar").Controls.Item(CommandText)
            Catch ex As Exception
                Try
                    toolsMenu = allCommandBars.Item("MenuBar").Controls.Item("Tools")
                Catch e2 As Exception
                    TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.CANNOTFINDTOOLS)
                    Throw New AddinException(TFS_Doors_ErrorCode.DefaultSystemException, _resourceManager.GetString("ADDCOMMANDERROR"))
                End Try
            End Try
            toolsPopup = CType(toolsMenu, CommandBarPopup)
            If connectMode = ext_ConnectMode.ext_cm_UISetup Then
                Try
                    _addinCommand = commands.AddNamedCommand2(_addInInstance, My.Resources.TFSDOORSADDIN, _resourceManager.GetString("DOORSTFSTEXT"), _resourceManager.GetString("COMMANDTOOLTIP"), False, My.Resources.Doors_TFS_Icon, Nothing, CInt(vsCommandStatus.vsCommandStatusSupported) + CInt(vsCommandStatus.vsCommandStatusEnabled), vsCommandStyle.vsCommandStylePictAndText, vsCommandControlType.vsCommandControlTypeButton)
                    _addinCommand.AddControl(toolsPopup.CommandBar, 1)
                    _applicationObject.StatusBar.Text = _resourceManager.GetString("DOORSTFSLOADED")
                    GoTo OnConnectionComplete
                Catch argEx As System.ArgumentException
                    TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONCONNECTION + argEx.Message.ToString)
                    Throw New AddinException(TFS_Doors_ErrorCode.DefaultSystemException, _resourceManager.GetString("ADDINONCONNECTIONERROR"))
                End Try
            Else
                Try
                    _addinCommand = _applicationObject.Commands.Item(_addInInstance.ProgID + "." + My.Resources.TFSDOORSADDIN, -1)
                Catch
                End Try
                If _addinCommand Is Nothing Then
                    Try
                        _addinCommand = commands.AddNamedCommand2(_addInInstance, My.Resources.TFSDOORSADDIN, _resourceManager.GetString("DOORSTFSTEXT"), _resourceManager.GetString("COMMANDTOOLTIP"), False, My.Resources.Doors_TFS_Icon, Nothing, CInt(vsCommandStatus.vsCommandStatusSupported) + CInt(vsCommandStatus.vsCommandStatusEnabled), vsCommandStyle.vsCommandStylePictAndText, vsCommandControlType.vsCommandControlTypeButton)
                    Catch ex As Exception
                        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONCONNECTIONERROR + ex.Message)
                        Throw New AddinException(TFS_Doors_ErrorCode.DefaultSystemException, _resourceManager.GetString("ADDINONCONNECTIONERROR"))
                    End Try
                End If
                _addinCommand.AddControl(toolsPopup.CommandBar, 1)
            End If
        Catch addinex As AddinException
            addinex.RaiseException()
        End Try
OnConnectionComplete:
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONCONNECTIONSUCCESS)
    End Sub

    ''' <summary>Implements the OnDisconnection method of the IDTExtensibility2 interface. Receives notification that the Add-in is being unloaded.</summary>
    ''' <param term='disconnectMode'>Describes how the Add-in is being unloaded.</param>
    ''' <param term='custom'>Array of parameters that are host application specific.</param>
    ''' <seealso class='IDTExtensibility2' />
    Public Sub OnDisconnection(ByVal disconnectMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements IDTExtensibility2.OnDisconnection
        Try
            _addinCommand.Delete()
        Catch ex As Exception
            TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONDISCONNECTERROR)
        End Try
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONDISCONNECT)
    End Sub

    ''' <summary>Implements the OnAddInsUpdate method of the IDTExtensibility2 interface. Receives notification when the collection of Add-ins has changed.</summary>
    ''' <param term='custom'>Array of parameters that are host application specific.</param>
    ''' <seealso class='IDTExtensibility2' />
    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements IDTExtensibility2.OnAddInsUpdate
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONADDINUPDATE)
    End Sub

    ''' <summary>Implements the OnStartupComplete method of the IDTExtensibility2 interface. Receives notification that the host application has completed loading.</summary>
    ''' <param term='custom'>Array of parameters that are host application specific.</param>
    ''' <seealso class='IDTExtensibility2' />
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements IDTExtensibility2.OnStartupComplete
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONSTARTUPCOMPLETE)
    End Sub

    ''' <summary>Implements the OnBeginShutdown method of the IDTExtensibility2 interface. Receives notification that the host application is being unloaded.</summary>
    ''' <param term='custom'>Array of parameters that are host application specific.</param>
    ''' <seealso class='IDTExtensibility2' />
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements IDTExtensibility2.OnBeginShutdown
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONBEGINSHUTDOWN)
    End Sub

    ''' <summary>Implements the QueryStatus method of the IDTCommandTarget interface. This is called when the command's availability is updated</summary>
    ''' <param term='commandName'>The name of the command to determine state for.</param>
    ''' <param term='neededText'>Text that is needed for the command.</param>
    ''' <param term='status'>The state of the command in the user interface.</param>
    ''' <param term='commandText'>Text requested by the neededText parameter.</param>
    ''' <seealso class='Exec' />
    Public Sub QueryStatus(ByVal commandName As String, ByVal neededText As vsCommandStatusTextWanted, ByRef status As vsCommandStatus, ByRef commandText As Object) Implements IDTCommandTarget.QueryStatus
        If neededText = vsCommandStatusTextWanted.vsCommandStatusTextWantedNone Then
            If commandName = "TFS_DOORS_addin.Connect.TFS_DOORS_addin" Then
                status = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
            Else
                status = vsCommandStatus.vsCommandStatusUnsupported
            End If
        End If
    End Sub

    ''' <summary>Implements the Exec method of the IDTCommandTarget interface. This is called when the command is invoked.</summary>
    ''' <param term='commandName'>The name of the command to execute.</param>
    ''' <param term='executeOption'>Describes how the command should be run.</param>
    ''' <param term='varIn'>Parameters passed from the caller to the command handler.</param>
    ''' <param term='varOut'>Parameters passed from the command handler to the caller.</param>
    ''' <param term='handled'>Informs the caller if the command was handled or not.</param>
    ''' <seealso class='Exec' />
    Public Sub Exec(ByVal commandName As String, ByVal executeOption As vsCommandExecOption, ByRef varIn As Object, ByRef varOut As Object, ByRef handled As Boolean) Implements IDTCommandTarget.Exec
        Dim alreadyOpen As Boolean = False
        Dim win As Form = Nothing
        handled = False
        Try
            Try
                If executeOption = vsCommandExecOption.vsCommandExecOptionDoDefault Then
                    If commandName = "TFS_DOORS_addin.Connect.TFS_DOORS_addin" Then
                        handled = True
                        _addinManager = New AddinManager()
                        _addinManager.ApplicationObject = _applicationObject
                        _addinManager.AddinObject = _addInInstance
                        _addinManager.Connect = Me
                        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ADDINMANAGEROBJECTCREATED)
                        For Each win In System.Windows.Forms.Application.OpenForms
                            If win.Name = "DOORSTFS_MenuForm" Then
                                alreadyOpen = True
                                win.Focus()
                                win.WindowState = FormWindowState.Normal
                                Exit For
                            End If
                        Next
                        If alreadyOpen = False Then
                            If Not _addinManager.Initalize() Then
                                _addinManager = Nothing
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                If Not TypeOf ex Is AddinException Then
                    TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ONEXECUTION + ex.Message.ToString)
                End If
                Throw New AddinException(TFS_Doors_ErrorCode.DefaultSystemException, _resourceManager.GetString("ADDINEXECUTIONERROR"))
            End Try
        Catch addinEx As AddinException
            addinEx.RaiseException()
        End Try
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ADDINMANAGEROBJECTCREATED)
    End Sub
End Class
