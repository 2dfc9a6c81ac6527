Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class Resources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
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
        Friend Shared ReadOnly Property AREAPATHERROR() As String
            Get
                Return ResourceManager.GetString("AREAPATHERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  Calling DOORS dll.
        '''</summary>
        Friend Shared ReadOnly Property CALLDOORS() As String
            Get
                Return ResourceManager.GetString("CALLDOORS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error occured while creating link for work item not critical, continuing with next work item..
        '''</summary>
        Friend Shared ReadOnly Property CREATELINKERROR() As String
            Get
                Return ResourceManager.GetString("CREATELINKERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Disconnecting DOORS.
        '''</summary>
        Friend Shared ReadOnly Property DISCONNECTINGDOORS() As String
            Get
                Return ResourceManager.GetString("DISCONNECTINGDOORS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DOORS connected.
        '''</summary>
        Friend Shared ReadOnly Property DOORSCONNECTED() As String
            Get
                Return ResourceManager.GetString("DOORSCONNECTED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to DOORS connection error.
        '''</summary>
        Friend Shared ReadOnly Property DOORSCONNERROR() As String
            Get
                Return ResourceManager.GetString("DOORSCONNERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Trying to open DOORS module.
        '''</summary>
        Friend Shared ReadOnly Property DOORSCONNTRIED() As String
            Get
                Return ResourceManager.GetString("DOORSCONNTRIED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Warning occured while updating work item field, continuing with next work item.
        '''</summary>
        Friend Shared ReadOnly Property DUMPWITDATAERROR() As String
            Get
                Return ResourceManager.GetString("DUMPWITDATAERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to errors.
        '''</summary>
        Friend Shared ReadOnly Property ERRORS() As String
            Get
                Return ResourceManager.GetString("ERRORS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Fetched link URL successfully from work item link.
        '''</summary>
        Friend Shared ReadOnly Property FETCHLINKURLSUCCESS() As String
            Get
                Return ResourceManager.GetString("FETCHLINKURLSUCCESS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Field.
        '''</summary>
        Friend Shared ReadOnly Property FIELD() As String
            Get
                Return ResourceManager.GetString("FIELD", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to from.
        '''</summary>
        Friend Shared ReadOnly Property FROM() As String
            Get
                Return ResourceManager.GetString("FROM", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Getting Doors Results.
        '''</summary>
        Friend Shared ReadOnly Property GETDOORSRESULTS() As String
            Get
                Return ResourceManager.GetString("GETDOORSRESULTS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No object exist in the DOORS Module.
        '''</summary>
        Friend Shared ReadOnly Property NOOBJECTAVAILABLE() As String
            Get
                Return ResourceManager.GetString("NOOBJECTAVAILABLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  not found in Proxy, next field will be chacked.
        '''</summary>
        Friend Shared ReadOnly Property NOTFOINDINPROXY() As String
            Get
                Return ResourceManager.GetString("NOTFOINDINPROXY", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error occured while running DOORS command, continuing with next task.
        '''</summary>
        Friend Shared ReadOnly Property RUNNINGDOORSCOMMANDERROR() As String
            Get
                Return ResourceManager.GetString("RUNNINGDOORSCOMMANDERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Setting Doors Result.
        '''</summary>
        Friend Shared ReadOnly Property SETTINGDOORSRESULT() As String
            Get
                Return ResourceManager.GetString("SETTINGDOORSRESULT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Error occured while setting update value.
        '''</summary>
        Friend Shared ReadOnly Property SETTINGUPDATEVALUE() As String
            Get
                Return ResourceManager.GetString("SETTINGUPDATEVALUE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS connected.
        '''</summary>
        Friend Shared ReadOnly Property TFSCONNECTED() As String
            Get
                Return ResourceManager.GetString("TFSCONNECTED", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS connection error.
        '''</summary>
        Friend Shared ReadOnly Property TFSCONNERROR() As String
            Get
                Return ResourceManager.GetString("TFSCONNERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS Info Parsing error.
        '''</summary>
        Friend Shared ReadOnly Property TFSINFOPARSEERROR() As String
            Get
                Return ResourceManager.GetString("TFSINFOPARSEERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS project error.
        '''</summary>
        Friend Shared ReadOnly Property TFSPROJECTERROR() As String
            Get
                Return ResourceManager.GetString("TFSPROJECTERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to TFS url invalid.
        '''</summary>
        Friend Shared ReadOnly Property TFSURLINVALID() As String
            Get
                Return ResourceManager.GetString("TFSURLINVALID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to times.
        '''</summary>
        Friend Shared ReadOnly Property TIMES() As String
            Get
                Return ResourceManager.GetString("TIMES", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to to.
        '''</summary>
        Friend Shared ReadOnly Property TOTEXT() As String
            Get
                Return ResourceManager.GetString("TOTEXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Updated field.
        '''</summary>
        Friend Shared ReadOnly Property UPDTEDFIELD() As String
            Get
                Return ResourceManager.GetString("UPDTEDFIELD", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
