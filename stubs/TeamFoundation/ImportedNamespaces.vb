' Stand-in for two Team Foundation Server client namespaces that the scheduler (003 Execution.vb)
' imports and uses nothing from. They only have to exist.
Option Strict On
Option Explicit On

Namespace Global.Microsoft.TeamFoundation.Common
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace

Namespace Global.Microsoft.TeamFoundation.TestManagement.Client
    Friend NotInheritable Class NamespaceMarker
    End Class
End Namespace
