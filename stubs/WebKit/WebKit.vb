' Stand-in for a browser engine behind Mono's System.Windows.Forms.WebBrowser, which has none on
' Debian. Mono creates Mono.WebKit.WebBrowser from the assembly mono-webkit when
' MONO_BROWSER_ENGINE=webkit. It fetches pages over HTTP, parses them with HtmlAgilityPack and runs
' their scripts in Jint; it renders nothing. Members the WebBrowser control never calls return
' nothing or throw NotSupportedException.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Runtime.Remoting.Activation
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Remoting.Services
Imports System.Runtime.Remoting
Imports System.Threading
Imports HtmlAgilityPack
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Global.Mono.WebKit

    ''' <summary>
    ''' What Mono creates. Visual Basic can't declare IWebBrowser.CreateNewWindow (its delegate
    ''' returns a value), so the object handed to Mono is a proxy that implements IWebBrowser by
    ''' keeping the event handlers itself and passing every other call to an Engine.
    ''' </summary>
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class EngineProxyAttribute
        Inherits ProxyAttribute
        Public Overrides Function CreateInstance(serverType As Type) As MarshalByRefObject
            Return New EngineProxy(serverType).GetTransparentProxy()
        End Function
    End Class

    Friend Class EngineProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly Engine As Engine
        Private ReadOnly Handlers As New Dictionary(Of String, [Delegate])

        Friend Sub New(serverType As Type)
            MyBase.New(serverType)
            Engine = New Engine(Me)
        End Sub

        Public Property TypeName As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(fromType As Type, o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType.IsAssignableFrom(GetType(IWebBrowser)) OrElse fromType.IsAssignableFrom(GetType(WebBrowser))
        End Function

        ''' <summary>Raises the IWebBrowser event name with args.</summary>
        Friend Sub Raise(name As String, ParamArray args() As Object)
            Dim d As [Delegate] = Nothing
            If Handlers.TryGetValue(name, d) AndAlso d IsNot Nothing Then d.DynamicInvoke(args)
        End Sub

        Public Overrides Function Invoke(msg As IMessage) As IMessage
            If TypeOf msg Is IConstructionCallMessage Then
                Return EnterpriseServicesHelper.CreateConstructionReturnMessage(msg, GetTransparentProxy())
            End If
            Dim mcall As IMethodCallMessage = msg
            Dim name As String = mcall.MethodName
            Try
                Dim result As Object = Nothing
                If name.StartsWith("add_") OrElse name.StartsWith("remove_") Then
                    Dim ev As String = name.Substring(name.IndexOf("_"c) + 1)
                    Dim d As [Delegate] = Nothing
                    Handlers.TryGetValue(ev, d)
                    Handlers(ev) = If(name.StartsWith("add_"), [Delegate].Combine(d, mcall.Args(0)), [Delegate].Remove(d, mcall.Args(0)))
                Else
                    Dim types() As Type = CType(mcall.MethodBase, Reflection.MethodInfo).GetParameters().Select(Function(p) p.ParameterType).ToArray()
                    result = GetType(Engine).GetMethod(name, types).Invoke(Engine, mcall.Args)
                End If
                Return New ReturnMessage(result, Nothing, 0, mcall.LogicalCallContext, mcall)
            Catch ex As Reflection.TargetInvocationException
                Return New ReturnMessage(ex.InnerException, mcall)
            Catch ex As Exception
                Return New ReturnMessage(ex, mcall)
            End Try
        End Function
    End Class

    ''' <summary>The browser: IWebBrowser's members (called through EngineProxy) and its navigation.</summary>
    Public Class Engine
        Implements INavigation

        Private ReadOnly Proxy As EngineProxy
        Private ReadOnly Page As New Page(Me)
        Private Generation As Integer

        Friend Sub New(proxy As EngineProxy)
            Me.Proxy = proxy
        End Sub

        Public ReadOnly Property Document As IDocument 
            Get
                Return Page
            End Get
        End Property
        Public ReadOnly Property Navigation As INavigation 
            Get
                Return Me
            End Get
        End Property
        Public ReadOnly Property Initialized As Boolean = True
        Public Property Offline As Boolean
        Public ReadOnly Property Window As IWindow
        ''' <summary>
        ''' No history is kept in this stub, so CanGoBack and CanGoForward stay false and
        ''' HistoryCount stays 0, while a browser engine counts the pages it has visited.
        ''' </summary>
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount

        ''' <summary>
        ''' The window handle and size are ignored and nothing is ever drawn, where a real engine
        ''' would render the page into that window.
        ''' </summary>
        Public Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            Return True
        End Function
        Public Sub Activate()
        End Sub
        Public Sub Deactivate()
        End Sub
        Public Sub FocusIn(focus As FocusOption)
        End Sub
        Public Sub FocusOut()
        End Sub
        Public Sub Resize(width As Integer, height As Integer)
        End Sub
        Public Sub Shutdown()
            [Stop]()
        End Sub
        Public Sub ExecuteScript(script As String)
            Page.InvokeScript(script)
        End Sub
        Public Sub Render(data As Byte())
            Render(Encoding.UTF8.GetString(data))
        End Sub
        Public Sub Render(html As String)
            Render(html, "about:blank", "text/html")
        End Sub
        ''' <summary>
        ''' contentType is ignored, so any text is parsed as HTML, while a browser shows plain text
        ''' and other types as what they are.
        ''' </summary>
        Public Sub Render(html As String, uri As String, contentType As String)
            Show(uri, html)
        End Sub

        ''' <summary>Loads url (about:blank is an empty page), following redirects.</summary>
        Public Sub Go(url As String) Implements INavigation.Go
            If url = "about:blank" Then
                Show(url, "<html><body></body></html>")
            Else
                Fetch(url, Nothing)
            End If
        End Sub
        ''' <summary>
        ''' flags is dropped, so no load flag changes how the page is fetched.
        ''' </summary>
        Public Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
            Go(url)
        End Sub
        ''' <summary>
        ''' Mono's WebBrowser reloads whenever its Enabled changes, as when a message box opens; a
        ''' reload would submit the shown answer again, so it does nothing.
        ''' </summary>
        Public Sub Reload() Implements INavigation.Reload
        End Sub
        Public Sub Reload(opt As ReloadOption) Implements INavigation.Reload
        End Sub
        ''' <summary>A page still being loaded raises no LoadFinished.</summary>
        Public Sub [Stop]() Implements INavigation.Stop
            Interlocked.Increment(Generation)
        End Sub
        ''' <summary>
        ''' Back and Forward never navigate and always report false, unlike an engine that keeps a
        ''' history list.
        ''' </summary>
        Public Function Back() As Boolean Implements INavigation.Back
            Return False
        End Function
        Public Function Forward() As Boolean Implements INavigation.Forward
            Return False
        End Function
        Public Sub Go(index As Integer) Implements INavigation.Go
            Throw New NotSupportedException()
        End Sub
        Public Sub Go(index As Integer, relative As Boolean) Implements INavigation.Go
            Throw New NotSupportedException()
        End Sub
        Public Sub Home() Implements INavigation.Home
            Throw New NotSupportedException()
        End Sub

        ''' <summary>Requests url (a POST when body is set, url-encoded UTF-8) and shows the answer.</summary>
        Friend Sub Fetch(url As String, body As String)
            Dim html As String
            Dim finalUrl As String = url
            Try
                Dim req As HttpWebRequest = WebRequest.Create(url)
                req.AllowAutoRedirect = True
                If body IsNot Nothing Then
                    req.Method = "POST"
                    req.ContentType = "application/x-www-form-urlencoded; charset=utf-8"
                    Dim data As Byte() = Encoding.UTF8.GetBytes(body)
                    Using s As Stream = req.GetRequestStream()
                        s.Write(data, 0, data.Length)
                    End Using
                End If
                Using resp As WebResponse = req.GetResponse(), r As New StreamReader(resp.GetResponseStream(), Encoding.UTF8)
                    finalUrl = resp.ResponseUri.ToString()
                    html = r.ReadToEnd()
                End Using
            Catch ex As WebException
                html = "<html><body>" & WebUtility.HtmlEncode(ex.Message) & "</body></html>"
                If ex.Response IsNot Nothing Then
                    Using r As New StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                        html = r.ReadToEnd()
                    End Using
                End If
            End Try
            Show(finalUrl, html)
        End Sub

        ''' <summary>
        ''' Makes html the page, runs its scripts, then raises LoadFinished through the calling
        ''' thread's SynchronizationContext, so a handler that navigates again is not nested in this one.
        ''' </summary>
        Private Sub Show(url As String, html As String)
            Dim gen As Integer = Interlocked.Increment(Generation)
            Page.Load(url, html)
            Dim ctx As SynchronizationContext = If(SynchronizationContext.Current, New Windows.Forms.WindowsFormsSynchronizationContext())
            ctx.Post(Sub(state)
                         If gen = Generation Then Proxy.Raise("LoadFinished", Proxy.GetTransparentProxy(), New LoadFinishedEventArgs(url))
                     End Sub, Nothing)
        End Sub
    End Class

    ''' <summary>What the page's scripts see as document.</summary>
    Public Class ScriptDocument
        Private ReadOnly Page As Page
        Friend Sub New(page As Page)
            Me.Page = page
        End Sub
        Public Function getElementById(id As String) As ScriptElement
            Dim el As Element = Page.Find(id)
            Return If(el Is Nothing, Nothing, New ScriptElement(el))
        End Function
    End Class

    ''' <summary>An element as the page's scripts see it: its value, and submit() on a form.</summary>
    Public Class ScriptElement
        Private ReadOnly El As Element
        Friend Sub New(el As Element)
            Me.El = el
        End Sub
        Public Property value As String
            Get
                Return El.GetAttribute("value")
            End Get
            Set(v As String)
                El.SetAttribute("value", v)
            End Set
        End Property
        ''' <summary>Posts the form's named inputs to its action and loads the answer.</summary>
        Public Sub submit()
            Dim fields As New List(Of String)
            For Each input As HtmlNode In El.Node.Descendants()
                Dim name As String = input.GetAttributeValue("name", "")
                If name <> "" AndAlso (input.Name = "input" OrElse input.Name = "textarea") Then
                    fields.Add(Uri.EscapeDataString(name) & "=" & Uri.EscapeDataString(New Element(El.Page, input).GetAttribute("value")))
                End If
            Next
            Dim action As New Uri(New Uri(El.Page.Url), El.Node.GetAttributeValue("action", ""))
            El.Page.Browser.Fetch(action.ToString(), String.Join("&", fields))
        End Sub
    End Class

    ''' <summary>The parts of a DOM node the WebBrowser control reaches; the rest is not supported.</summary>
    Public MustInherit Class NodeBase
        Implements INode

        Public Event Click As NodeEventHandler Implements INode.Click
        Public Event DoubleClick As NodeEventHandler Implements INode.DoubleClick
        Public Event KeyDown As NodeEventHandler Implements INode.KeyDown
        Public Event KeyPress As NodeEventHandler Implements INode.KeyPress
        Public Event KeyUp As NodeEventHandler Implements INode.KeyUp
        Public Event MouseDown As NodeEventHandler Implements INode.MouseDown
        Public Event MouseEnter As NodeEventHandler Implements INode.MouseEnter
        Public Event MouseLeave As NodeEventHandler Implements INode.MouseLeave
        Public Event MouseMove As NodeEventHandler Implements INode.MouseMove
        Public Event MouseOver As NodeEventHandler Implements INode.MouseOver
        Public Event MouseUp As NodeEventHandler Implements INode.MouseUp
        Public Event OnBlur As NodeEventHandler Implements INode.OnBlur
        Public Event OnFocus As NodeEventHandler Implements INode.OnFocus

        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
        Public ReadOnly Property LastChild As INode Implements INode.LastChild
        Public ReadOnly Property LocalName As String Implements INode.LocalName
        Public ReadOnly Property [Next] As INode Implements INode.Next
        Public MustOverride ReadOnly Property Owner As IDocument Implements INode.Owner
        Public ReadOnly Property Parent As INode Implements INode.Parent
        Public ReadOnly Property Previous As INode Implements INode.Previous
        Public ReadOnly Property Type As NodeType Implements INode.Type
        Public Property Value As String Implements INode.Value

        ''' <summary>
        ''' Attached handlers are discarded and never called, unlike a DOM node, which invokes them
        ''' when the named event fires.
        ''' </summary>
        Public Sub AttachEventHandler(eventName As String, handler As [Delegate]) Implements INode.AttachEventHandler
        End Sub
        Public Sub AttachEventHandler(eventName As String, handler As EventHandler) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(eventName As String, handler As [Delegate]) Implements INode.DetachEventHandler
        End Sub
        Public Sub DetachEventHandler(eventName As String, handler As EventHandler) Implements INode.DetachEventHandler
        End Sub
        Public Overrides Function Equals(obj As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(obj)
        End Function
        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Function AppendChild(child As INode) As INode Implements INode.AppendChild
            Throw New NotSupportedException()
        End Function
        Public Sub FireEvent(eventName As String) Implements INode.FireEvent
            Throw New NotSupportedException()
        End Sub
        Public Function InsertBefore(newChild As INode, refChild As INode) As INode Implements INode.InsertBefore
            Throw New NotSupportedException()
        End Function
        Public Function RemoveChild(child As INode) As INode Implements INode.RemoveChild
            Throw New NotSupportedException()
        End Function
        Public Function ReplaceChild(newChild As INode, oldChild As INode) As INode Implements INode.ReplaceChild
            Throw New NotSupportedException()
        End Function
    End Class

    ''' <summary>The loaded page, one object for the browser's whole life; each load replaces its content.</summary>
    Public Class Page
        Inherits NodeBase
        Implements IDocument

        Friend ReadOnly Browser As Engine
        Private Html As New HtmlDocument
        Private Engine As Jint.Engine

        Friend Sub New(browser As Engine)
            Me.Browser = browser
        End Sub

        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped

        Public ReadOnly Property Url As String = "about:blank" Implements IDocument.Url
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Background As String Implements IDocument.Background
        Public Property Charset As String = "UTF-8" Implements IDocument.Charset
        ''' <summary>
        ''' Cookie is only stored here. Fetch sends no cookies and keeps none from responses, unlike
        ''' a browser, whose document.cookie reads and writes its cookie store.
        ''' </summary>
        Public Property Cookie As String = "" Implements IDocument.Cookie
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public ReadOnly Property Active As IElement Implements IDocument.Active
        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Domain As String Implements IDocument.Domain
        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public ReadOnly Property Window As IWindow Implements IDocument.Window

        Public Overrides ReadOnly Property Owner As IDocument
            Get
                Return Me
            End Get
        End Property

        Public Property Title As String Implements IDocument.Title
            Get
                Dim t As HtmlNode = Html.DocumentNode.SelectSingleNode("//title")
                Return If(t Is Nothing, "", HtmlEntity.DeEntitize(t.InnerText))
            End Get
            Set(v As String)
                ' Assigning a title throws in this stub, whereas a DOM document replaces the text
                ' of its title.
                Throw New NotSupportedException()
            End Set
        End Property

        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                Dim b As HtmlNode = Html.DocumentNode.SelectSingleNode("//body")
                Return If(b Is Nothing, Nothing, New Element(Me, b))
            End Get
        End Property

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Return New Element(Me, If(Html.DocumentNode.SelectSingleNode("/html"), Html.DocumentNode))
            End Get
        End Property

        ''' <summary>Parses html as the page at url and runs its script blocks.</summary>
        Friend Sub Load(url As String, text As String)
            _Url = url
            Html = New HtmlDocument
            Html.LoadHtml(text)
            Engine = New Jint.Engine()
            Engine.SetValue("document", New ScriptDocument(Me))
            Dim scripts As HtmlNodeCollection = Html.DocumentNode.SelectNodes("//script")
            If scripts IsNot Nothing Then
                For Each s As HtmlNode In scripts
                    Engine.Execute(s.InnerText)
                Next
            End If
        End Sub

        ''' <summary>The element whose id is id, matched without regard to case as IE7 did.</summary>
        Friend Function Find(id As String) As Element
            ' A standards DOM matches getElementById case-sensitively, so this lookup can return
            ' an element such an engine would not find.
            Dim n As HtmlNode = Html.DocumentNode.Descendants().FirstOrDefault(Function(d) String.Equals(d.Id, id, StringComparison.OrdinalIgnoreCase))
            Return If(n Is Nothing, Nothing, New Element(Me, n))
        End Function

        Public Function GetElementById(id As String) As IElement Implements IDocument.GetElementById
            Return Find(id)
        End Function

        ''' <summary>Runs script in the page's engine and gives back its value as text.</summary>
        Public Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
            Dim result As Jint.Native.JsValue = Engine.Evaluate(script)
            Return If(result.Type = Jint.Runtime.Types.Undefined OrElse result.Type = Jint.Runtime.Types.Null, Nothing, result.ToString())
        End Function

        Public Overrides Function GetHashCode() As Integer Implements IDocument.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Function CreateAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute
            Throw New NotSupportedException()
        End Function
        Public Function CreateElement(tagName As String) As IElement Implements IDocument.CreateElement
            Throw New NotSupportedException()
        End Function
        Public Function GetElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement
            Throw New NotSupportedException()
        End Function
        Public Function GetElementsByTagName(id As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Throw New NotSupportedException()
        End Function
        Public Sub Write(text As String) Implements IDocument.Write
            Throw New NotSupportedException()
        End Sub
    End Class

    ''' <summary>An element of the page; its attributes are the ones the page's scripts read and write.</summary>
    Public Class Element
        Inherits NodeBase
        Implements IElement

        Friend ReadOnly Page As Page
        Friend ReadOnly Node As HtmlNode

        Friend Sub New(page As Page, node As HtmlNode)
            Me.Page = page
            Me.Node = node
        End Sub

        Public Overrides ReadOnly Property Owner As IDocument
            Get
                Return Page
            End Get
        End Property

        Public Function GetAttribute(name As String) As String Implements IElement.GetAttribute
            Return HtmlEntity.DeEntitize(Node.GetAttributeValue(name, ""))
        End Function
        Public Sub SetAttribute(name As String, value As String) Implements IElement.SetAttribute
            Node.SetAttributeValue(name, HtmlEntity.Entitize(value, True, True))
        End Sub
        Public Function HasAttribute(name As String) As Boolean Implements IElement.HasAttribute
            Return Node.Attributes.Contains(name)
        End Function

        Public ReadOnly Property TagName As String Implements IElement.TagName
            Get
                Return Node.Name.ToUpperInvariant()
            End Get
        End Property
        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                Return Node.InnerHtml
            End Get
            Set(v As String)
                Node.InnerHtml = v
            End Set
        End Property
        Public Property InnerText As String Implements IElement.InnerText
            Get
                Return HtmlEntity.DeEntitize(Node.InnerText)
            End Get
            Set(v As String)
                Node.InnerHtml = WebUtility.HtmlEncode(v)
            End Set
        End Property
        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                Return Node.OuterHtml
            End Get
            Set(v As String)
                Throw New NotSupportedException()
            End Set
        End Property

        Public Property Disabled As Boolean Implements IElement.Disabled
        Public Property OuterText As String Implements IElement.OuterText
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop
        Public Property Style As String Implements IElement.Style
        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public ReadOnly Property All As IElementCollection Implements IElement.All
        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property ContentStream As Stream Implements IElement.ContentStream
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth

        Public Sub Blur() Implements IElement.Blur
        End Sub
        Public Sub Focus() Implements IElement.Focus
        End Sub
        Public Sub ScrollIntoView(alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub
        Public Overrides Function GetHashCode() As Integer Implements IElement.GetHashCode
            Return MyBase.GetHashCode()
        End Function
        Public Overloads Function AppendChild(child As IElement) As IElement Implements IElement.AppendChild
            Throw New NotSupportedException()
        End Function
        Public Function GetElementsByTagName(id As String) As IElementCollection Implements IElement.GetElementsByTagName
            Throw New NotSupportedException()
        End Function
    End Class

End Namespace
