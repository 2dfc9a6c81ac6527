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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TFS_DOORS_addin.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property ACCESSINGDOORSDATA() As String
            Get
                Return ResourceManager.GetString("ACCESSINGDOORSDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINGWITDOC() As String
            Get
                Return ResourceManager.GetString("ADDINGWITDOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINGWITDOCERROR() As String
            Get
                Return ResourceManager.GetString("ADDINGWITDOCERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINGWITDOCSUCCESS() As String
            Get
                Return ResourceManager.GetString("ADDINGWITDOCSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINMANAGERINITIALIZE() As String
            Get
                Return ResourceManager.GetString("ADDINMANAGERINITIALIZE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINMANAGERINITIALIZEERROR1() As String
            Get
                Return ResourceManager.GetString("ADDINMANAGERINITIALIZEERROR1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINMANAGERINITIALIZEERROR2() As String
            Get
                Return ResourceManager.GetString("ADDINMANAGERINITIALIZEERROR2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINMANAGERINITIALIZEERROR3() As String
            Get
                Return ResourceManager.GetString("ADDINMANAGERINITIALIZEERROR3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ADDINMANAGEROBJECTCREATED() As String
            Get
                Return ResourceManager.GetString("ADDINMANAGEROBJECTCREATED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property AREAPATHERROR() As String
            Get
                Return ResourceManager.GetString("AREAPATHERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ASSIGNINGWITREV() As String
            Get
                Return ResourceManager.GetString("ASSIGNINGWITREV", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CALLDOORS() As String
            Get
                Return ResourceManager.GetString("CALLDOORS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CANNOTFINDTOOLS() As String
            Get
                Return ResourceManager.GetString("CANNOTFINDTOOLS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COLON() As String
            Get
                Return ResourceManager.GetString("COLON", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CONNECTDOORSINBATCHMODE() As String
            Get
                Return ResourceManager.GetString("CONNECTDOORSINBATCHMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COPIEDLINK() As String
            Get
                Return ResourceManager.GetString("COPIEDLINK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COPYWIT() As String
            Get
                Return ResourceManager.GetString("COPYWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property COPYWITLINKS() As String
            Get
                Return ResourceManager.GetString("COPYWITLINKS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATELINKAFTERDRAGDROP() As String
            Get
                Return ResourceManager.GetString("CREATELINKAFTERDRAGDROP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATELINKERROR1() As String
            Get
                Return ResourceManager.GetString("CREATELINKERROR1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATELINKERROR2() As String
            Get
                Return ResourceManager.GetString("CREATELINKERROR2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATELINKERROR3() As String
            Get
                Return ResourceManager.GetString("CREATELINKERROR3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWLINKCANCELED() As String
            Get
                Return ResourceManager.GetString("CREATENEWLINKCANCELED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWLINKERROR1() As String
            Get
                Return ResourceManager.GetString("CREATENEWLINKERROR1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWLINKERROR2() As String
            Get
                Return ResourceManager.GetString("CREATENEWLINKERROR2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWLINKERROR3() As String
            Get
                Return ResourceManager.GetString("CREATENEWLINKERROR3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWLINKERROR4() As String
            Get
                Return ResourceManager.GetString("CREATENEWLINKERROR4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWTASKCANCELED() As String
            Get
                Return ResourceManager.GetString("CREATENEWTASKCANCELED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWTASKERROR1() As String
            Get
                Return ResourceManager.GetString("CREATENEWTASKERROR1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWTASKERROR2() As String
            Get
                Return ResourceManager.GetString("CREATENEWTASKERROR2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWTASKERROR3() As String
            Get
                Return ResourceManager.GetString("CREATENEWTASKERROR3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATENEWTASKERROR4() As String
            Get
                Return ResourceManager.GetString("CREATENEWTASKERROR4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATETASKERROR() As String
            Get
                Return ResourceManager.GetString("CREATETASKERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATEWITLINK() As String
            Get
                Return ResourceManager.GetString("CREATEWITLINK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATEWITLINKAFTERDRAGDROP() As String
            Get
                Return ResourceManager.GetString("CREATEWITLINKAFTERDRAGDROP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATEWITLINKAFTERDRAGDROPERROR() As String
            Get
                Return ResourceManager.GetString("CREATEWITLINKAFTERDRAGDROPERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATEWITLINKINBATCHMODE() As String
            Get
                Return ResourceManager.GetString("CREATEWITLINKINBATCHMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CREATEWITLINKINBATCHMODEERROR1() As String
            Get
                Return ResourceManager.GetString("CREATEWITLINKINBATCHMODEERROR1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOCADDED() As String
            Get
                Return ResourceManager.GetString("DOCADDED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOCADDEVENT() As String
            Get
                Return ResourceManager.GetString("DOCADDEVENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOCUMENTREMOVED() As String
            Get
                Return ResourceManager.GetString("DOCUMENTREMOVED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Doors_TFS_Icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Doors_TFS_Icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSCONNCREATEDINBATCHMODE() As String
            Get
                Return ResourceManager.GetString("DOORSCONNCREATEDINBATCHMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSCONNECTEDINBATCHMODE() As String
            Get
                Return ResourceManager.GetString("DOORSCONNECTEDINBATCHMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSCONNECTEDINBATCHMODEERROR() As String
            Get
                Return ResourceManager.GetString("DOORSCONNECTEDINBATCHMODEERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSCONNECTIONTRIED() As String
            Get
                Return ResourceManager.GetString("DOORSCONNECTIONTRIED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSCONNTRIEDINBATCHMODE() As String
            Get
                Return ResourceManager.GetString("DOORSCONNTRIEDINBATCHMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSDISCONNECT() As String
            Get
                Return ResourceManager.GetString("DOORSDISCONNECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSLINKCOPIED() As String
            Get
                Return ResourceManager.GetString("DOORSLINKCOPIED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSLINKEXISTS() As String
            Get
                Return ResourceManager.GetString("DOORSLINKEXISTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSNOTCONNECTED() As String
            Get
                Return ResourceManager.GetString("DOORSNOTCONNECTED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSOBJECTCREATION() As String
            Get
                Return ResourceManager.GetString("DOORSOBJECTCREATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSPROCESSSTOPPED() As String
            Get
                Return ResourceManager.GetString("DOORSPROCESSSTOPPED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSPROXYWITCREATED() As String
            Get
                Return ResourceManager.GetString("DOORSPROXYWITCREATED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSTFSMENUINITIALIZATION() As String
            Get
                Return ResourceManager.GetString("DOORSTFSMENUINITIALIZATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSTFSMENUINITIALIZATIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("DOORSTFSMENUINITIALIZATIONSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSTFSMENULOADSUCCESS() As String
            Get
                Return ResourceManager.GetString("DOORSTFSMENULOADSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DOORSTYPELIBRARYEXISTS() As String
            Get
                Return ResourceManager.GetString("DOORSTYPELIBRARYEXISTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRAGDROPERROR() As String
            Get
                Return ResourceManager.GetString("DRAGDROPERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRAGENTEREDEFFECT() As String
            Get
                Return ResourceManager.GetString("DRAGENTEREDEFFECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRAGGEDENTERED() As String
            Get
                Return ResourceManager.GetString("DRAGGEDENTERED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRAGRESULT() As String
            Get
                Return ResourceManager.GetString("DRAGRESULT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DRAGWITEXCEPTION() As String
            Get
                Return ResourceManager.GetString("DRAGWITEXCEPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EXCEPTION() As String
            Get
                Return ResourceManager.GetString("EXCEPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EXCEPTIONINRUNCOMMAND() As String
            Get
                Return ResourceManager.GetString("EXCEPTIONINRUNCOMMAND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property EXCEPTIONWHILENEVIGATING() As String
            Get
                Return ResourceManager.GetString("EXCEPTIONWHILENEVIGATING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGLASTSYNCHVALUE() As String
            Get
                Return ResourceManager.GetString("FETCHINGLASTSYNCHVALUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGLASTSYNCHVALUEERROR() As String
            Get
                Return ResourceManager.GetString("FETCHINGLASTSYNCHVALUEERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGPROJECTNAME() As String
            Get
                Return ResourceManager.GetString("FETCHINGPROJECTNAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGPROJECTNAMEERROR() As String
            Get
                Return ResourceManager.GetString("FETCHINGPROJECTNAMEERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGPROJECTNAMESUCCESS() As String
            Get
                Return ResourceManager.GetString("FETCHINGPROJECTNAMESUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGPROXYWIT() As String
            Get
                Return ResourceManager.GetString("FETCHINGPROXYWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGSELECTEDRADIOBUTTON() As String
            Get
                Return ResourceManager.GetString("FETCHINGSELECTEDRADIOBUTTON", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGSELECTEDRADIOBUTTONSUCCESS() As String
            Get
                Return ResourceManager.GetString("FETCHINGSELECTEDRADIOBUTTONSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGTEAMPROJECTCOLLECTION() As String
            Get
                Return ResourceManager.GetString("FETCHINGTEAMPROJECTCOLLECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FETCHINGWITTRACKINGDOC() As String
            Get
                Return ResourceManager.GetString("FETCHINGWITTRACKINGDOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FIELD() As String
            Get
                Return ResourceManager.GetString("FIELD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FILLREQUIREDINFO() As String
            Get
                Return ResourceManager.GetString("FILLREQUIREDINFO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FORLINK() As String
            Get
                Return ResourceManager.GetString("FORLINK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FROM() As String
            Get
                Return ResourceManager.GetString("FROM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GETACTIVEDOCUMENTSUCCESS() As String
            Get
                Return ResourceManager.GetString("GETACTIVEDOCUMENTSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GETBATCHMODEDIRECTORYERROR() As String
            Get
                Return ResourceManager.GetString("GETBATCHMODEDIRECTORYERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GETDOCUMENTSUCCESS() As String
            Get
                Return ResourceManager.GetString("GETDOCUMENTSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GETDOORSSELECTION() As String
            Get
                Return ResourceManager.GetString("GETDOORSSELECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GETREQUIREMENTINFOERROR() As String
            Get
                Return ResourceManager.GetString("GETREQUIREMENTINFOERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property INVALIDDOORSURL() As String
            Get
                Return ResourceManager.GetString("INVALIDDOORSURL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property INVALIDNUMBEROFTASKS1() As String
            Get
                Return ResourceManager.GetString("INVALIDNUMBEROFTASKS1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property INVALIDNUMBEROFTASKS2() As String
            Get
                Return ResourceManager.GetString("INVALIDNUMBEROFTASKS2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property INVALIDNUMBEROFTASKS3() As String
            Get
                Return ResourceManager.GetString("INVALIDNUMBEROFTASKS3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property INVALIDTFSURL() As String
            Get
                Return ResourceManager.GetString("INVALIDTFSURL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LASTSYNCHRONIZATIONONERROR() As String
            Get
                Return ResourceManager.GetString("LASTSYNCHRONIZATIONONERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LINKCREATIONTFSTODOORS() As String
            Get
                Return ResourceManager.GetString("LINKCREATIONTFSTODOORS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LINKNOTEXISTS() As String
            Get
                Return ResourceManager.GetString("LINKNOTEXISTS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LINKROLLBACK() As String
            Get
                Return ResourceManager.GetString("LINKROLLBACK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property LINKSNOTCOPIED() As String
            Get
                Return ResourceManager.GetString("LINKSNOTCOPIED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MULTIPLETASKCREATION() As String
            Get
                Return ResourceManager.GetString("MULTIPLETASKCREATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NOTFOUNDINPROXYWIT() As String
            Get
                Return ResourceManager.GetString("NOTFOUNDINPROXYWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OBJECTCREATIONERROR() As String
            Get
                Return ResourceManager.GetString("OBJECTCREATIONERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OFWITID() As String
            Get
                Return ResourceManager.GetString("OFWITID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONADDINUPDATE() As String
            Get
                Return ResourceManager.GetString("ONADDINUPDATE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONBEGINSHUTDOWN() As String
            Get
                Return ResourceManager.GetString("ONBEGINSHUTDOWN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONCONNECTION() As String
            Get
                Return ResourceManager.GetString("ONCONNECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONCONNECTIONERROR() As String
            Get
                Return ResourceManager.GetString("ONCONNECTIONERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONCONNECTIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("ONCONNECTIONSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONDISCONNECT() As String
            Get
                Return ResourceManager.GetString("ONDISCONNECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONDISCONNECTERROR() As String
            Get
                Return ResourceManager.GetString("ONDISCONNECTERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONETASKWITCREATIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("ONETASKWITCREATIONSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONEXECUTION() As String
            Get
                Return ResourceManager.GetString("ONEXECUTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ONSTARTUPCOMPLETE() As String
            Get
                Return ResourceManager.GetString("ONSTARTUPCOMPLETE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OPERATIONCANCELLED() As String
            Get
                Return ResourceManager.GetString("OPERATIONCANCELLED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROCCESSINGWIT() As String
            Get
                Return ResourceManager.GetString("PROCCESSINGWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROCESSINGLINK() As String
            Get
                Return ResourceManager.GetString("PROCESSINGLINK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROGRESSBARCLOSEERROR() As String
            Get
                Return ResourceManager.GetString("PROGRESSBARCLOSEERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROGRESSBARCLOSESUCCESS() As String
            Get
                Return ResourceManager.GetString("PROGRESSBARCLOSESUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROGRESSBARINITIALIZATIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("PROGRESSBARINITIALIZATIONSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROGRESSBARRUNNINGSUCCESS() As String
            Get
                Return ResourceManager.GetString("PROGRESSBARRUNNINGSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROGRESSSTEP() As String
            Get
                Return ResourceManager.GetString("PROGRESSSTEP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROXYWITNOTAVAILABLE() As String
            Get
                Return ResourceManager.GetString("PROXYWITNOTAVAILABLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROXYWITNOTAVAILABLEFORSYNCH() As String
            Get
                Return ResourceManager.GetString("PROXYWITNOTAVAILABLEFORSYNCH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROXYWITSAVEDSUCCESS() As String
            Get
                Return ResourceManager.GetString("PROXYWITSAVEDSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROXYWITSYNCHRONIZESUCCESS1() As String
            Get
                Return ResourceManager.GetString("PROXYWITSYNCHRONIZESUCCESS1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROXYWITSYNCHRONIZESUCCESS2() As String
            Get
                Return ResourceManager.GetString("PROXYWITSYNCHRONIZESUCCESS2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PROXYWITURLNOTFOUND() As String
            Get
                Return ResourceManager.GetString("PROXYWITURLNOTFOUND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RECEIVEDURI() As String
            Get
                Return ResourceManager.GetString("RECEIVEDURI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RELOADDOORSOBJECTDATA() As String
            Get
                Return ResourceManager.GetString("RELOADDOORSOBJECTDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RELOADINGWITERROR() As String
            Get
                Return ResourceManager.GetString("RELOADINGWITERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RELOADOCCURRED1() As String
            Get
                Return ResourceManager.GetString("RELOADOCCURRED1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RELOADOCCURRED2() As String
            Get
                Return ResourceManager.GetString("RELOADOCCURRED2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RELOADWITDOCSUCCESS() As String
            Get
                Return ResourceManager.GetString("RELOADWITDOCSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RETRIEVEDOORSINFOERROR() As String
            Get
                Return ResourceManager.GetString("RETRIEVEDOORSINFOERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RETRIEVEDOORSINFOERROR1() As String
            Get
                Return ResourceManager.GetString("RETRIEVEDOORSINFOERROR1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property REV() As String
            Get
                Return ResourceManager.GetString("REV", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ROLLBACKSTARTED() As String
            Get
                Return ResourceManager.GetString("ROLLBACKSTARTED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ROLLBACKSUCCESS() As String
            Get
                Return ResourceManager.GetString("ROLLBACKSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RUNNINGDOORSCOMMAND() As String
            Get
                Return ResourceManager.GetString("RUNNINGDOORSCOMMAND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SAVEOCCURRED1() As String
            Get
                Return ResourceManager.GetString("SAVEOCCURRED1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SAVEOCCURRED2() As String
            Get
                Return ResourceManager.GetString("SAVEOCCURRED2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SAVEOCCURRED3() As String
            Get
                Return ResourceManager.GetString("SAVEOCCURRED3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SAVESUCCESS() As String
            Get
                Return ResourceManager.GetString("SAVESUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SELECTIONCHANGED1() As String
            Get
                Return ResourceManager.GetString("SELECTIONCHANGED1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SELECTIONCHANGED2() As String
            Get
                Return ResourceManager.GetString("SELECTIONCHANGED2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SELECTIONCHANGEDERROR() As String
            Get
                Return ResourceManager.GetString("SELECTIONCHANGEDERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SELECTWITS() As String
            Get
                Return ResourceManager.GetString("SELECTWITS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SETACTIVEDOCUMENT() As String
            Get
                Return ResourceManager.GetString("SETACTIVEDOCUMENT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SETACTIVEDOCUMENTERROR() As String
            Get
                Return ResourceManager.GetString("SETACTIVEDOCUMENTERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SETACTIVEDOCUMENTSUCCESS() As String
            Get
                Return ResourceManager.GetString("SETACTIVEDOCUMENTSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SETCHANGEDFIELDVALUE() As String
            Get
                Return ResourceManager.GetString("SETCHANGEDFIELDVALUE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SETRESULT() As String
            Get
                Return ResourceManager.GetString("SETRESULT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property STARTDRAGDROP() As String
            Get
                Return ResourceManager.GetString("STARTDRAGDROP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property STRINGTO() As String
            Get
                Return ResourceManager.GetString("STRINGTO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHALLWIT() As String
            Get
                Return ResourceManager.GetString("SYNCHALLWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHALLWITERROR() As String
            Get
                Return ResourceManager.GetString("SYNCHALLWITERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHCANCELLED() As String
            Get
                Return ResourceManager.GetString("SYNCHCANCELLED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHCOMPLETEDFORWIT() As String
            Get
                Return ResourceManager.GetString("SYNCHCOMPLETEDFORWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHCOMPLTEDFORWIT() As String
            Get
                Return ResourceManager.GetString("SYNCHCOMPLTEDFORWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHLINKCOMPLETE() As String
            Get
                Return ResourceManager.GetString("SYNCHLINKCOMPLETE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHLINKERROR() As String
            Get
                Return ResourceManager.GetString("SYNCHLINKERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHNOTCOMPLETED() As String
            Get
                Return ResourceManager.GetString("SYNCHNOTCOMPLETED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHNOTCOMPLETEDFORWIT() As String
            Get
                Return ResourceManager.GetString("SYNCHNOTCOMPLETEDFORWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHPROXYWIT() As String
            Get
                Return ResourceManager.GetString("SYNCHPROXYWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHRONIZINGDATA() As String
            Get
                Return ResourceManager.GetString("SYNCHRONIZINGDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHWITRESULTDOC() As String
            Get
                Return ResourceManager.GetString("SYNCHWITRESULTDOC", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHWITRESULTDOCID() As String
            Get
                Return ResourceManager.GetString("SYNCHWITRESULTDOCID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SYNCHWITRESULTDOCSUCCESS() As String
            Get
                Return ResourceManager.GetString("SYNCHWITRESULTDOCSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TABCONTROLSELCTIONCHANGED() As String
            Get
                Return ResourceManager.GetString("TABCONTROLSELCTIONCHANGED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TASKCREATION() As String
            Get
                Return ResourceManager.GetString("TASKCREATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEAMPROJECTCOLLECTIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("TEAMPROJECTCOLLECTIONSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEAMSERVICEMESSAGE() As String
            Get
                Return ResourceManager.GetString("TEAMSERVICEMESSAGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEAMSERVICENOTRUNNING() As String
            Get
                Return ResourceManager.GetString("TEAMSERVICENOTRUNNING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXTVALIDATION() As String
            Get
                Return ResourceManager.GetString("TEXTVALIDATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TFSCONTEXTNOTCHANGEERROR() As String
            Get
                Return ResourceManager.GetString("TFSCONTEXTNOTCHANGEERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TFSDOORSADDIN() As String
            Get
                Return ResourceManager.GetString("TFSDOORSADDIN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TFSNOTCONNECTED() As String
            Get
                Return ResourceManager.GetString("TFSNOTCONNECTED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TIMES() As String
            Get
                Return ResourceManager.GetString("TIMES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TITLE() As String
            Get
                Return ResourceManager.GetString("TITLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOCONNECT() As String
            Get
                Return ResourceManager.GetString("UNABLETOCONNECT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOCREATENOWRITEPERMISSION() As String
            Get
                Return ResourceManager.GetString("UNABLETOCREATENOWRITEPERMISSION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOCREATESOFTDELETED() As String
            Get
                Return ResourceManager.GetString("UNABLETOCREATESOFTDELETED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETODELETELINK() As String
            Get
                Return ResourceManager.GetString("UNABLETODELETELINK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETODETERMINEDOORSURL() As String
            Get
                Return ResourceManager.GetString("UNABLETODETERMINEDOORSURL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOFETCHFIELD() As String
            Get
                Return ResourceManager.GetString("UNABLETOFETCHFIELD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOKILL() As String
            Get
                Return ResourceManager.GetString("UNABLETOKILL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOSAVECONFIGDATA() As String
            Get
                Return ResourceManager.GetString("UNABLETOSAVECONFIGDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOSAVEWIT() As String
            Get
                Return ResourceManager.GetString("UNABLETOSAVEWIT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOSYNCHNOWRITEACCESS() As String
            Get
                Return ResourceManager.GetString("UNABLETOSYNCHNOWRITEACCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UNABLETOSYNCHSOFTDELETED() As String
            Get
                Return ResourceManager.GetString("UNABLETOSYNCHSOFTDELETED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UPDATEDFIELD() As String
            Get
                Return ResourceManager.GetString("UPDATEDFIELD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property UPDATEDLASTSYNCHRONIZEON() As String
            Get
                Return ResourceManager.GetString("UPDATEDLASTSYNCHRONIZEON", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property URL() As String
            Get
                Return ResourceManager.GetString("URL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property URLFETCHEDSUCCESS() As String
            Get
                Return ResourceManager.GetString("URLFETCHEDSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property VSCLOSED() As String
            Get
                Return ResourceManager.GetString("VSCLOSED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITCREATEDWITHID() As String
            Get
                Return ResourceManager.GetString("WITCREATEDWITHID", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITDELETIONERROR() As String
            Get
                Return ResourceManager.GetString("WITDELETIONERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITDOCNOTOPEN() As String
            Get
                Return ResourceManager.GetString("WITDOCNOTOPEN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITDOCNOTOPEN1() As String
            Get
                Return ResourceManager.GetString("WITDOCNOTOPEN1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITDOCNOTOPEN3() As String
            Get
                Return ResourceManager.GetString("WITDOCNOTOPEN3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITDROPPINGPROBLEM() As String
            Get
                Return ResourceManager.GetString("WITDROPPINGPROBLEM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITEXCEPTION() As String
            Get
                Return ResourceManager.GetString("WITEXCEPTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITNOTAVAILABLE() As String
            Get
                Return ResourceManager.GetString("WITNOTAVAILABLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITSYNCHRONIZATION() As String
            Get
                Return ResourceManager.GetString("WITSYNCHRONIZATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITSYNCHSUCCESS() As String
            Get
                Return ResourceManager.GetString("WITSYNCHSUCCESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITTITLE() As String
            Get
                Return ResourceManager.GetString("WITTITLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITTRACKINGDOCEVENTERROR() As String
            Get
                Return ResourceManager.GetString("WITTRACKINGDOCEVENTERROR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property WITTRACKINGDOCEVENTSUCCESS() As String
            Get
                Return ResourceManager.GetString("WITTRACKINGDOCEVENTSUCCESS", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
