' Stand-in for the Team Foundation Server work item form's custom control contract
' (Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl), which the form (the host)
' calls on the controls it shows.
Option Strict On
Option Explicit On

Imports System.Collections.Specialized

Namespace Global.Microsoft.TeamFoundation.WorkItemTracking.Controls

    ''' <summary>A control the work item form hosts and binds to a work item.</summary>
    Public Interface IWorkItemControl

        ''' <summary>Raised before the control writes into the work item.</summary>
        Event BeforeUpdateDatasource As EventHandler
        ''' <summary>Raised after the control has written into the work item.</summary>
        Event AfterUpdateDatasource As EventHandler

        ''' <summary>Empties the control.</summary>
        Sub Clear()
        ''' <summary>Writes the control's value into the work item.</summary>
        Sub FlushToDatasource()
        ''' <summary>Shows the work item's current value again.</summary>
        Sub InvalidateDatasource()
        ''' <summary>Hands the control the form's services.</summary>
        Sub SetSite(ByVal serviceProvider As IServiceProvider)

        ''' <summary>The control's attributes from the form definition.</summary>
        Property Properties As StringDictionary
        Property [ReadOnly] As Boolean
        ''' <summary>The work item the control is bound to.</summary>
        Property WorkItemDatasource As Object
        ''' <summary>The field the control is bound to.</summary>
        Property WorkItemFieldName As String

    End Interface

End Namespace
