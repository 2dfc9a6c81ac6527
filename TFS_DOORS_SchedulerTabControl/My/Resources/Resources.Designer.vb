Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TFS_DOORS_SchedulerTabControl.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Data is successfully deleted from XML..
        '''</summary>
        Friend ReadOnly Property DATADELETEDFROMXML() As String
            Get
                Return ResourceManager.GetString("DATADELETEDFROMXML", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Existing data successfully retrieved from XML..
        '''</summary>
        Friend ReadOnly Property DATARETRIEVESUCCESS() As String
            Get
                Return ResourceManager.GetString("DATARETRIEVESUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error occurred while saving data to XML..
        '''</summary>
        Friend ReadOnly Property DATASAVEERROR() As String
            Get
                Return ResourceManager.GetString("DATASAVEERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Data is successfully saved to XML..
        '''</summary>
        Friend ReadOnly Property DATASAVESUCCESS() As String
            Get
                Return ResourceManager.GetString("DATASAVESUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property Doors() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Doors", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Existing schedule status successfully retrieved from registry..
        '''</summary>
        Friend ReadOnly Property ENABLEDISABLESCHEDULE() As String
            Get
                Return ResourceManager.GetString("ENABLEDISABLESCHEDULE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fetching existing registry values..
        '''</summary>
        Friend ReadOnly Property FETCHINGREGISTRYVALUES() As String
            Get
                Return ResourceManager.GetString("FETCHINGREGISTRYVALUES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to XML File path successfully retrieved from registry..
        '''</summary>
        Friend ReadOnly Property RETRIEVEXMLPATHSUCCESS() As String
            Get
                Return ResourceManager.GetString("RETRIEVEXMLPATHSUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The To date needs to occur after From date..
        '''</summary>
        Friend ReadOnly Property SCHEDULEDATEERROR() As String
            Get
                Return ResourceManager.GetString("SCHEDULEDATEERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Schedule is disabled. Please enable schedule..
        '''</summary>
        Friend ReadOnly Property SCHEDULEDISABLED() As String
            Get
                Return ResourceManager.GetString("SCHEDULEDISABLED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Creating Current Scheduler Information..
        '''</summary>
        Friend ReadOnly Property SCHEDULEINFOCREATION() As String
            Get
                Return ResourceManager.GetString("SCHEDULEINFOCREATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Current Scheduler Information is created..
        '''</summary>
        Friend ReadOnly Property SCHEDULEINFOCREATIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("SCHEDULEINFOCREATIONSUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Displaying Scheduler Information..
        '''</summary>
        Friend ReadOnly Property SCHEDULEINFODISPLAY() As String
            Get
                Return ResourceManager.GetString("SCHEDULEINFODISPLAY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Scheduler Information is displayed on schedule window..
        '''</summary>
        Friend ReadOnly Property SCHEDULEINFODISPLAYSUCCESS() As String
            Get
                Return ResourceManager.GetString("SCHEDULEINFODISPLAYSUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Schedule information successfully stored to xml data file..
        '''</summary>
        Friend ReadOnly Property SCHEDULEINFOSAVESUCCESS() As String
            Get
                Return ResourceManager.GetString("SCHEDULEINFOSAVESUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DOORS - TFS Scheduler control initialization..
        '''</summary>
        Friend ReadOnly Property SCHEDULERCONTROLINITIALIZATION() As String
            Get
                Return ResourceManager.GetString("SCHEDULERCONTROLINITIALIZATION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Schedule Tab is set with existing values..
        '''</summary>
        Friend ReadOnly Property SCHEDULETABSETSUCCESS() As String
            Get
                Return ResourceManager.GetString("SCHEDULETABSETSUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to XML File is created on local machine at default location..
        '''</summary>
        Friend ReadOnly Property XMLFILECREATIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("XMLFILECREATIONSUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Writing XML File Data..
        '''</summary>
        Friend ReadOnly Property XMLFILEWRITING() As String
            Get
                Return ResourceManager.GetString("XMLFILEWRITING", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Reading XML File Path..
        '''</summary>
        Friend ReadOnly Property XMLPATHREADING() As String
            Get
                Return ResourceManager.GetString("XMLPATHREADING", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
