Option Strict On
Option Explicit On


Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TFS_DOORS_SchedulerExecution.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property ADDEDETOPLAN() As String
            Get
                Return ResourceManager.GetString("ADDEDETOPLAN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AFTERSYNCHSAVINGTASK() As String
            Get
                Return ResourceManager.GetString("AFTERSYNCHSAVINGTASK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AFTERSYNCHSAVINGTASK1() As String
            Get
                Return ResourceManager.GetString("AFTERSYNCHSAVINGTASK1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AUTHENTICATIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("AUTHENTICATIONSUCCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CANTSYNCHRONIZE1() As String
            Get
                Return ResourceManager.GetString("CANTSYNCHRONIZE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CANTSYNCHRONIZE2() As String
            Get
                Return ResourceManager.GetString("CANTSYNCHRONIZE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMPLETED() As String
            Get
                Return ResourceManager.GetString("COMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DELETEDFROMSCHEDULECOLLECTION() As String
            Get
                Return ResourceManager.GetString("DELETEDFROMSCHEDULECOLLECTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESERIALIZATIONERROR() As String
            Get
                Return ResourceManager.GetString("DESERIALIZATIONERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOORSNOTCONNECTED() As String
            Get
                Return ResourceManager.GetString("DOORSNOTCONNECTED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOORSOBJECTCREATIONERROR() As String
            Get
                Return ResourceManager.GetString("DOORSOBJECTCREATIONERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALIDDOORSURL() As String
            Get
                Return ResourceManager.GetString("INVALIDDOORSURL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property INVALIDEXECPLAN() As String
            Get
                Return ResourceManager.GetString("INVALIDEXECPLAN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LINKNOTEXISTS() As String
            Get
                Return ResourceManager.GetString("LINKNOTEXISTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOLINKSTOSYNCH() As String
            Get
                Return ResourceManager.GetString("NOLINKSTOSYNCH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOTCOMPLETED() As String
            Get
                Return ResourceManager.GetString("NOTCOMPLETED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NOWITFOREXECUTION() As String
            Get
                Return ResourceManager.GetString("NOWITFOREXECUTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RUNNINGEXECTASKERROR() As String
            Get
                Return ResourceManager.GetString("RUNNINGEXECTASKERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SCHEDULEDTODAY() As String
            Get
                Return ResourceManager.GetString("SCHEDULEDTODAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SERIALIZATIONERROR() As String
            Get
                Return ResourceManager.GetString("SERIALIZATIONERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SYNCHLINKEXCEPTION() As String
            Get
                Return ResourceManager.GetString("SYNCHLINKEXCEPTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SYNCHRONIZATIONOFTASK() As String
            Get
                Return ResourceManager.GetString("SYNCHRONIZATIONOFTASK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SYNCHRONIZINGTASK() As String
            Get
                Return ResourceManager.GetString("SYNCHRONIZINGTASK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TASK() As String
            Get
                Return ResourceManager.GetString("TASK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TASKSAVESUCCESS() As String
            Get
                Return ResourceManager.GetString("TASKSAVESUCCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TFSCONNPROBLEM() As String
            Get
                Return ResourceManager.GetString("TFSCONNPROBLEM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TIMERSTART() As String
            Get
                Return ResourceManager.GetString("TIMERSTART", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNABLETOLOADXML() As String
            Get
                Return ResourceManager.GetString("UNABLETOLOADXML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNABLETORETRIEVETASK() As String
            Get
                Return ResourceManager.GetString("UNABLETORETRIEVETASK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNABLETORUNEXECPLAN() As String
            Get
                Return ResourceManager.GetString("UNABLETORUNEXECPLAN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UPDATEDPLANEXECUTEDDATE() As String
            Get
                Return ResourceManager.GetString("UPDATEDPLANEXECUTEDDATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property URLFETCHEDSUCCESS() As String
            Get
                Return ResourceManager.GetString("URLFETCHEDSUCCESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WITSTOTECREATEDSUCCESS() As String
            Get
                Return ResourceManager.GetString("WITSTOTECREATEDSUCCESS", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
