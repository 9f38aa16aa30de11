' Stands in for a browser engine of Mono's WinForms WebBrowser, which has none on these machines. With
' MONO_BROWSER_ENGINE=webkit, Mono.WebBrowser's Manager loads the assembly named mono-webkit by partial
' name (from the program's folder, or the GAC) and makes this class, which it takes as an IWebBrowser.
' VB cannot declare an event whose delegate returns a value, as IWebBrowser.CreateNewWindow's does, so
' no VB class can implement IWebBrowser itself: making this class gives instead, through its
' ProxyAttribute, a proxy that answers as an IWebBrowser and hands each call to the member of the same
' name and parameters of an Engine. A member the Engine lacks throws NotSupportedException.
<WebBrowser.Host>
Public Class WebBrowser
    Inherits ContextBoundObject

    Friend Class HostAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return New EngineProxy().GetTransparentProxy()
        End Function
    End Class

    Private Class EngineProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly engine As New Engine

        ' Not GetType(WebBrowser): Mono calls a proxy of a context-bound class straight, past Invoke, on a
        ' thread outside any context, such as the finalizer's that disposes the WinForms control.
        Public Sub New()
            MyBase.New(GetType(MarshalByRefObject))
        End Sub

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType Is GetType(IWebBrowser)
        End Function

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(msg, GetTransparentProxy())
            End If
            Dim c = DirectCast(msg, IMethodCallMessage)
            Dim m = GetType(Engine).GetMethod(c.MethodName, DirectCast(c.MethodSignature, Type()))
            If m Is Nothing Then Return New ReturnMessage(New NotSupportedException(c.MethodName), c)
            Try
                Return New ReturnMessage(m.Invoke(engine, c.Args), Nothing, 0, c.LogicalCallContext, c)
            Catch ex As Reflection.TargetInvocationException
                Return New ReturnMessage(ex.InnerException, c)
            End Try
        End Function
    End Class
End Class
