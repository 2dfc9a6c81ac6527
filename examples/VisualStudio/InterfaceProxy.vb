Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies

''' <summary>
''' An object of Visual Studio's automation model (EnvDTE's interfaces are large): a transparent proxy
''' for one or more interfaces that serves the members the add-in calls from a table of handlers,
''' keyed by member name (a property read is "get_Name", a write "put_Name" or "set_Name", an event
''' subscription "add_Name"). A handler gets the call's arguments and returns its result; it may set
''' ByRef arguments in the array. Any other member throws NotImplementedException.
''' </summary>
Public Class InterfaceProxy
    Inherits RealProxy
    Implements IRemotingTypeInfo

#Region "Fields"
    Private ReadOnly _handlers As Dictionary(Of String, Func(Of Object(), Object))
    Private ReadOnly _interfaces As Type()
#End Region

#Region "Construction"
    ''' <summary>
    ''' Creates the object: it is of the first interface given and can be cast to the others.
    ''' </summary>
    ''' <param name="handlers">Member name to handler</param>
    ''' <param name="interfaces">The interfaces the object implements</param>
    Public Shared Function Create(ByVal handlers As Dictionary(Of String, Func(Of Object(), Object)), ByVal ParamArray interfaces() As Type) As Object
        Return New InterfaceProxy(handlers, interfaces).GetTransparentProxy()
    End Function

    Private Sub New(ByVal handlers As Dictionary(Of String, Func(Of Object(), Object)), ByVal interfaces() As Type)
        MyBase.New(interfaces(0))
        _handlers = handlers
        _interfaces = interfaces
    End Sub
#End Region

#Region "RealProxy"
    ''' <summary>
    ''' Serves one call from the handler table.
    ''' </summary>
    Public Overrides Function Invoke(ByVal message As IMessage) As IMessage
        Dim methodCall As IMethodCallMessage = CType(message, IMethodCallMessage)
        Dim handler As Func(Of Object(), Object) = Nothing
        Dim arguments() As Object = methodCall.Args
        If Not _handlers.TryGetValue(methodCall.MethodName, handler) Then
            Return New ReturnMessage(New NotImplementedException(_interfaces(0).Name + "." + methodCall.MethodName), methodCall)
        End If
        Try
            Dim result As Object = handler(arguments)
            Return New ReturnMessage(result, arguments, arguments.Length, methodCall.LogicalCallContext, methodCall)
        Catch ex As Exception
            Return New ReturnMessage(ex, methodCall)
        End Try
    End Function
#End Region

#Region "IRemotingTypeInfo"
    Public Property TypeName As String Implements IRemotingTypeInfo.TypeName
        Get
            Return _interfaces(0).FullName
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' The object can be cast to each of its interfaces and to the interfaces they inherit.
    ''' </summary>
    Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
        For Each implemented As Type In _interfaces
            If fromType.IsAssignableFrom(implemented) Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

End Class
