Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TFS_DOORS_WitTabControl.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ACCESSINGDOORSDATA() As String
            Get
                Return ResourceManager.GetString("ACCESSINGDOORSDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AREAPATHERROR() As String
            Get
                Return ResourceManager.GetString("AREAPATHERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CALLDOORS() As String
            Get
                Return ResourceManager.GetString("CALLDOORS", resourceCulture)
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

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Decrease() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Decrease", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DELETIONCANCELLED() As String
            Get
                Return ResourceManager.GetString("DELETIONCANCELLED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPLAYLINKDATAERROR() As String
            Get
                Return ResourceManager.GetString("DISPLAYLINKDATAERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPLAYWITLINKS() As String
            Get
                Return ResourceManager.GetString("DISPLAYWITLINKS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DOCUMENTSERVICEERROR() As String
            Get
                Return ResourceManager.GetString("DOCUMENTSERVICEERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Doors() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Doors", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Doors1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Doors1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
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

        Friend ReadOnly Property DOORSDBERROR() As String
            Get
                Return ResourceManager.GetString("DOORSDBERROR", resourceCulture)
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

        Friend ReadOnly Property DOORSTYPELIBRARYEXISTS() As String
            Get
                Return ResourceManager.GetString("DOORSTYPELIBRARYEXISTS", resourceCulture)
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

        Friend ReadOnly Property EXPANDED() As String
            Get
                Return ResourceManager.GetString("EXPANDED", resourceCulture)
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

        Friend ReadOnly Property FETCHINGPROXYWIT() As String
            Get
                Return ResourceManager.GetString("FETCHINGPROXYWIT", resourceCulture)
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

        Friend ReadOnly Property GETBATCHMODEDIRECTORYERROR() As String
            Get
                Return ResourceManager.GetString("GETBATCHMODEDIRECTORYERROR", resourceCulture)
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

        Friend ReadOnly Property GETSELECTEDITEMERROR() As String
            Get
                Return ResourceManager.GetString("GETSELECTEDITEMERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Increase() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Increase", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property INVALIDDOORSURL() As String
            Get
                Return ResourceManager.GetString("INVALIDDOORSURL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LASTSYNCHRONIZATIONONERROR() As String
            Get
                Return ResourceManager.GetString("LASTSYNCHRONIZATIONONERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LINKCONTROLINITIALIZATIONERROR() As String
            Get
                Return ResourceManager.GetString("LINKCONTROLINITIALIZATIONERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LINKDELETIONPROBLEM() As String
            Get
                Return ResourceManager.GetString("LINKDELETIONPROBLEM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LINKNOTEXISTS() As String
            Get
                Return ResourceManager.GetString("LINKNOTEXISTS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LINKSNOTCOPIED() As String
            Get
                Return ResourceManager.GetString("LINKSNOTCOPIED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LINKSNOTDETERMINED() As String
            Get
                Return ResourceManager.GetString("LINKSNOTDETERMINED", resourceCulture)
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

        Friend ReadOnly Property OPERATIONCANCELLED() As String
            Get
                Return ResourceManager.GetString("OPERATIONCANCELLED", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Outlink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Outlink", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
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

        Friend ReadOnly Property RUNNINGDOORSCOMMAND() As String
            Get
                Return ResourceManager.GetString("RUNNINGDOORSCOMMAND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SELECTIONCHANGED1() As String
            Get
                Return ResourceManager.GetString("SELECTIONCHANGED1", resourceCulture)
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

        Friend ReadOnly Property STRINGTO() As String
            Get
                Return ResourceManager.GetString("STRINGTO", resourceCulture)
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

        Friend ReadOnly Property TEAMSERVICENOTRUNNING() As String
            Get
                Return ResourceManager.GetString("TEAMSERVICENOTRUNNING", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property TFS_DOORS_ErrorIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TFS_DOORS_ErrorIcon", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property THE() As String
            Get
                Return ResourceManager.GetString("THE", resourceCulture)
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

        Friend ReadOnly Property UNABLETOACCESSWIT() As String
            Get
                Return ResourceManager.GetString("UNABLETOACCESSWIT", resourceCulture)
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

        Friend ReadOnly Property UNABLETOFETCHWIT() As String
            Get
                Return ResourceManager.GetString("UNABLETOFETCHWIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNABLETOKILL() As String
            Get
                Return ResourceManager.GetString("UNABLETOKILL", resourceCulture)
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

        Friend ReadOnly Property UNABLETOSYNCHNOWRITEPERMISSION() As String
            Get
                Return ResourceManager.GetString("UNABLETOSYNCHNOWRITEPERMISSION", resourceCulture)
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

        Friend ReadOnly Property WITDOCNOTOPEN3() As String
            Get
                Return ResourceManager.GetString("WITDOCNOTOPEN3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WITTABINITIALIZATIONERROR() As String
            Get
                Return ResourceManager.GetString("WITTABINITIALIZATIONERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WITTABINITIALIZE() As String
            Get
                Return ResourceManager.GetString("WITTABINITIALIZE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
