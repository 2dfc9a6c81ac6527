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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TFS_DOORS_Migration.Resources", GetType(Resources).Assembly)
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

        '''<summary>
        '''  Looks up a localized string similar to for DOORS object.
        '''</summary>
        Friend ReadOnly Property CORRESPONDINGOBJECT() As String
            Get
                Return ResourceManager.GetString("CORRESPONDINGOBJECT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error while migrating the DOORS link of work item.
        '''</summary>
        Friend ReadOnly Property DOORSEXTERNALLINKMIGRATIONERROR() As String
            Get
                Return ResourceManager.GetString("DOORSEXTERNALLINKMIGRATIONERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error while fetching team project collection.
        '''</summary>
        Friend ReadOnly Property FETCHINGTFSCOLLECTIONERROR() As String
            Get
                Return ResourceManager.GetString("FETCHINGTFSCOLLECTIONERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to from collection.
        '''</summary>
        Friend ReadOnly Property FROMCOLLECTION() As String
            Get
                Return ResourceManager.GetString("FROMCOLLECTION", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Migrated the DOORS link of work item.
        '''</summary>
        Friend ReadOnly Property LINKMIGRATIONSUCCESS() As String
            Get
                Return ResourceManager.GetString("LINKMIGRATIONSUCCESS", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error while migrating team project collection.
        '''</summary>
        Friend ReadOnly Property MIGRATINGCOLLECTIONERROR() As String
            Get
                Return ResourceManager.GetString("MIGRATINGCOLLECTIONERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Error while migrating work item.
        '''</summary>
        Friend ReadOnly Property MIGRATINGWITERROR() As String
            Get
                Return ResourceManager.GetString("MIGRATINGWITERROR", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to for DOORS object.
        '''</summary>
        Friend ReadOnly Property STRINGOBJECT() As String
            Get
                Return ResourceManager.GetString("STRINGOBJECT", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to work item.
        '''</summary>
        Friend ReadOnly Property WIT() As String
            Get
                Return ResourceManager.GetString("WIT", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
