Option Strict On
Option Explicit On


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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TFS_DOORS_BatchTaskCreation.Resources", GetType(Resources).Assembly)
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
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to One or more parent task has Area Path same as DoorProxy Wit.
        '''</summary>
        Friend ReadOnly Property AREAPATHERROR() As String
            Get
                Return ResourceManager.GetString("AREAPATHERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  Calling DOORS dll.
        '''</summary>
        Friend ReadOnly Property CALLDOORS() As String
            Get
                Return ResourceManager.GetString("CALLDOORS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error occured while creating link for work item not critical, continuing with next work item..
        '''</summary>
        Friend ReadOnly Property CREATELINKERROR() As String
            Get
                Return ResourceManager.GetString("CREATELINKERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Disconnecting DOORS.
        '''</summary>
        Friend ReadOnly Property DISCONNECTINGDOORS() As String
            Get
                Return ResourceManager.GetString("DISCONNECTINGDOORS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DOORS connected.
        '''</summary>
        Friend ReadOnly Property DOORSCONNECTED() As String
            Get
                Return ResourceManager.GetString("DOORSCONNECTED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DOORS connection error.
        '''</summary>
        Friend ReadOnly Property DOORSCONNERROR() As String
            Get
                Return ResourceManager.GetString("DOORSCONNERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Trying to open DOORS module.
        '''</summary>
        Friend ReadOnly Property DOORSCONNTRIED() As String
            Get
                Return ResourceManager.GetString("DOORSCONNTRIED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Warning occured while updating work item field, continuing with next work item.
        '''</summary>
        Friend ReadOnly Property DUMPWITDATAERROR() As String
            Get
                Return ResourceManager.GetString("DUMPWITDATAERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to errors.
        '''</summary>
        Friend ReadOnly Property ERRORS() As String
            Get
                Return ResourceManager.GetString("ERRORS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fetched link URL successfully from work item link.
        '''</summary>
        Friend ReadOnly Property FETCHLINKURLSUCCESS() As String
            Get
                Return ResourceManager.GetString("FETCHLINKURLSUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field.
        '''</summary>
        Friend ReadOnly Property FIELD() As String
            Get
                Return ResourceManager.GetString("FIELD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to from.
        '''</summary>
        Friend ReadOnly Property FROM() As String
            Get
                Return ResourceManager.GetString("FROM", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Getting Doors Results.
        '''</summary>
        Friend ReadOnly Property GETDOORSRESULTS() As String
            Get
                Return ResourceManager.GetString("GETDOORSRESULTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No object exist in the DOORS Module.
        '''</summary>
        Friend ReadOnly Property NOOBJECTAVAILABLE() As String
            Get
                Return ResourceManager.GetString("NOOBJECTAVAILABLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  not found in Proxy, next field will be chacked.
        '''</summary>
        Friend ReadOnly Property NOTFOINDINPROXY() As String
            Get
                Return ResourceManager.GetString("NOTFOINDINPROXY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error occured while running DOORS command, continuing with next task.
        '''</summary>
        Friend ReadOnly Property RUNNINGDOORSCOMMANDERROR() As String
            Get
                Return ResourceManager.GetString("RUNNINGDOORSCOMMANDERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Setting Doors Result.
        '''</summary>
        Friend ReadOnly Property SETTINGDOORSRESULT() As String
            Get
                Return ResourceManager.GetString("SETTINGDOORSRESULT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error occured while setting update value.
        '''</summary>
        Friend ReadOnly Property SETTINGUPDATEVALUE() As String
            Get
                Return ResourceManager.GetString("SETTINGUPDATEVALUE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS connected.
        '''</summary>
        Friend ReadOnly Property TFSCONNECTED() As String
            Get
                Return ResourceManager.GetString("TFSCONNECTED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS connection error.
        '''</summary>
        Friend ReadOnly Property TFSCONNERROR() As String
            Get
                Return ResourceManager.GetString("TFSCONNERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS Info Parsing error.
        '''</summary>
        Friend ReadOnly Property TFSINFOPARSEERROR() As String
            Get
                Return ResourceManager.GetString("TFSINFOPARSEERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS project error.
        '''</summary>
        Friend ReadOnly Property TFSPROJECTERROR() As String
            Get
                Return ResourceManager.GetString("TFSPROJECTERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS url invalid.
        '''</summary>
        Friend ReadOnly Property TFSURLINVALID() As String
            Get
                Return ResourceManager.GetString("TFSURLINVALID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to times.
        '''</summary>
        Friend ReadOnly Property TIMES() As String
            Get
                Return ResourceManager.GetString("TIMES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to to.
        '''</summary>
        Friend ReadOnly Property TOTEXT() As String
            Get
                Return ResourceManager.GetString("TOTEXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Updated field.
        '''</summary>
        Friend ReadOnly Property UPDTEDFIELD() As String
            Get
                Return ResourceManager.GetString("UPDTEDFIELD", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
