Imports System.Resources
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DOORSTFS_MenuForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form still releases its child controls and window handle
        ' even if disposing the component container throws.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the container is only touched on an explicit
            ' Dispose. The container stays Nothing when no components were added to it, hence the
            ' check.
            If disposing AndAlso components IsNot Nothing Then
                ' Components held by the container are not in the form's control collection, so
                ' base disposal does not reach them and only this call releases them.
                components.Dispose()
            End If
        Finally
            ' This must run on every path because it disposes the child controls and destroys the
            ' window handle.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TFSTest As System.Windows.Forms.Button
    Friend WithEvents DOORSPanel As System.Windows.Forms.Panel
    Friend WithEvents DOORSPassword As System.Windows.Forms.TextBox
    Friend WithEvents DOORSUserName As System.Windows.Forms.TextBox
    Friend WithEvents DOORSDatabaseLocation As System.Windows.Forms.TextBox
    Friend WithEvents DOORSNext As System.Windows.Forms.Button
    Friend WithEvents DOORSTest As System.Windows.Forms.Button
    Friend WithEvents DOORS_Password As System.Windows.Forms.Label
    Friend WithEvents DOORS_UserName As System.Windows.Forms.Label
    Friend WithEvents DOORS_DatabaseLocation As System.Windows.Forms.Label
    Friend WithEvents DOORSCredientials As System.Windows.Forms.Label
    Friend WithEvents TFSBack As System.Windows.Forms.Button
    Friend WithEvents TFSPassword As System.Windows.Forms.TextBox
    Friend WithEvents TFS_UserName As System.Windows.Forms.Label
    ''' <summary>
    ''' One ErrorProvider keeps a separate message for each control, so flagging one field does not
    ''' clear the message on another.
    ''' </summary>
    Friend WithEvents DOORSTFS_ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents DOORSBack As System.Windows.Forms.Button

#Region "Fields"

    'Current active document
    Private _activeDocument As IWorkItemTrackingDocument

    'Addin manager object
    Private _addinManager As AddinManager

    'Is cancel button pressed

    'Item selection option

    'Item Direction

    'Number of creating item

    'List of selected workitem.
    Private _selectedWorkItemList As List(Of WorkItem)

    'Variable for selecting one new item created

    'Resource manager instance
    Private _addinUIResourceManager As ResourceManager

    'Is TFSTab localized?

    'Is CreateLink Tab menu items localized?

    'Is CreateTask Tab menu items localized?

    'Is DragDropTab menu items localized?

    'Is ConfigureScheduler menu items localized?

    'Tab page index

    'Is Visual Studio closed?

    'Is TFS closed?

    'Is operation started?

    'Is active document closed

    'Credentials for logging in DOORS

    'Credentials for logging in TFS

    'Is testing of TFS credentials finished

    'Is testing of DOORS credentials finished

    'TFS server url

    'TFS User name

    'TFS User domain

    'TFS User password

    'DOORS database

    'DOORS User

    'DOORS User password

    'DOORS type library
    Private _doorsTypeLibrary As DoorsTypeLibrary.DoorsDXL

#End Region

End Class
