' Stand-in for the browser engine behind Mono's System.Windows.Forms.WebBrowser (Internet Explorer
' on Windows; Mono has none here). Mono loads this assembly, mono-webkit, when
' MONO_BROWSER_ENGINE=webkit, and casts a new Mono.WebKit.WebBrowser to IWebBrowser. It renders
' nothing: it fetches pages with System.Net (so http_proxy applies), parses them with
' HtmlAgilityPack, and hands the program the document, its elements and form submission.
' IWebBrowser has an event whose delegate returns a value, which Visual Basic cannot declare, so
' WebBrowser is a proxy (Engine) that passes each interface call to the member of Browser with the
' same name; members Browser lacks do nothing and return empty values.
Imports System.Net
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ' Mono 创建的对象: 经 EngineAttribute 成为 Engine 的代理
    <Engine>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Friend Class EngineAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return CType(New Engine(serverType).GetTransparentProxy(), MarshalByRefObject)
        End Function
    End Class

    ' 把 IWebBrowser 的调用转给 Browser 的同名成员
    Friend Class Engine
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly Target As New Browser()

        Public Sub New(ByVal serverType As Type)
            MyBase.New(serverType)
        End Sub

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(ByVal t As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return t.IsAssignableFrom(GetType(IWebBrowser))
        End Function

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            Dim ctor As IConstructionCallMessage = TryCast(msg, IConstructionCallMessage)
            If ctor IsNot Nothing Then Return EnterpriseServicesHelper.CreateConstructionReturnMessage(ctor, CType(GetTransparentProxy(), MarshalByRefObject))
            Dim c As IMethodCallMessage = DirectCast(msg, IMethodCallMessage)
            Dim m As Reflection.MethodInfo = Target.GetType().GetMethod(c.MethodName, CType(c.MethodSignature, Type()))
            Dim result As Object = Nothing
            If m IsNot Nothing Then
                result = m.Invoke(Target, c.Args)
            Else
                Dim t As Type = DirectCast(c.MethodBase, Reflection.MethodInfo).ReturnType
                If t.IsValueType AndAlso t IsNot GetType(Void) Then result = Activator.CreateInstance(t)
            End If
            Return New ReturnMessage(result, Nothing, 0, c.LogicalCallContext, c)
        End Function
    End Class

    ' 引擎的实际部分
    Friend Class Browser
        Implements INavigation

        Private Doc As Document

        ' 取得网页 (body 为 Nothing 时用 GET), 建立文档后发出加载事件; 取不到时网页保持未加载
        Friend Sub Open(ByVal url As String, Optional ByVal body As String = Nothing)
            Dim started As New LoadStartedEventArgs(url, "")
            RaiseEvent LoadStarted(Me, started)
            If started.Cancel Then Return
            Dim html As String
            Try
                Using c As New WebClient()
                    c.Encoding = Text.Encoding.UTF8
                    If body Is Nothing Then
                        html = c.DownloadString(url)
                    Else
                        c.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                        html = c.UploadString(url, body)
                    End If
                End Using
            Catch ex As WebException
                Return
            End Try
            Doc = New Document(Me, url, html)
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
        End Sub

        Public Sub Go(ByVal url As String) Implements INavigation.Go
            Open(url)
        End Sub

        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
            Open(url)
        End Sub

        Public Sub Reload() Implements INavigation.Reload
            If Doc IsNot Nothing Then Open(Doc.Url)
        End Sub

        Public Sub Reload(ByVal opt As ReloadOption) Implements INavigation.Reload
            Reload()
        End Sub

        Public ReadOnly Property Document As IDocument
            Get
                Return Doc
            End Get
        End Property

        Public ReadOnly Property Navigation As INavigation
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Initialized As Boolean
            Get
                Return True
            End Get
        End Property

        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            Return True
        End Function

        Public Function Back() As Boolean Implements INavigation.Back
            Return False
        End Function
        Public Function Forward() As Boolean Implements INavigation.Forward
            Return False
        End Function
        Public Sub Go(ByVal index As Integer) Implements INavigation.Go
        End Sub
        Public Sub Go(ByVal index As Integer, ByVal relative As Boolean) Implements INavigation.Go
        End Sub
        Public Sub Home() Implements INavigation.Home
        End Sub
        Public Sub [Stop]() Implements INavigation.Stop
        End Sub
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount

        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler
        Public Event LoadStarted As LoadStartedEventHandler
    End Class

End Namespace
