' The document model of the stand-in browser engine (see WebBrowser.vb): HtmlAgilityPack nodes
' behind Mono.WebBrowser's DOM interfaces.
Imports HtmlAgilityPack
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ' 节点的共同部分: 事件与树的修改都不用
    Friend MustInherit Class Node
        Implements INode

        Friend Doc As Document

        Public Overridable ReadOnly Property Owner As IDocument Implements INode.Owner
            Get
                Return Doc
            End Get
        End Property

        Public Function NodeEquals(ByVal obj As Object) As Boolean Implements INode.Equals
            Return Equals(obj)
        End Function
        Public Function NodeHash() As Integer Implements INode.GetHashCode
            Return GetHashCode()
        End Function
        ''' <summary>
        ''' Tree edits change nothing here and return Nothing, unlike a real DOM, where the node is
        ''' inserted, removed or replaced and returned.
        ''' </summary>
        Public Function AppendChild(ByVal child As INode) As INode Implements INode.AppendChild
            Return Nothing
        End Function
        Public Function InsertBefore(ByVal newChild As INode, ByVal refChild As INode) As INode Implements INode.InsertBefore
            Return Nothing
        End Function
        Public Function RemoveChild(ByVal child As INode) As INode Implements INode.RemoveChild
            Return Nothing
        End Function
        Public Function ReplaceChild(ByVal newChild As INode, ByVal oldChild As INode) As INode Implements INode.ReplaceChild
            Return Nothing
        End Function
        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.AttachEventHandler
        End Sub
        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.DetachEventHandler
        End Sub
        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.DetachEventHandler
        End Sub
        Public Sub FireEvent(ByVal eventName As String) Implements INode.FireEvent
        End Sub
        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
        Public ReadOnly Property LastChild As INode Implements INode.LastChild
        Public ReadOnly Property LocalName As String Implements INode.LocalName
        Public ReadOnly Property [Next] As INode Implements INode.Next
        Public ReadOnly Property Parent As INode Implements INode.Parent
        Public ReadOnly Property Previous As INode Implements INode.Previous
        Public ReadOnly Property Type As NodeType Implements INode.Type
        Public Property Value As String Implements INode.Value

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
    End Class

    Friend Class Elements
        Inherits ArrayList
        Implements IElementCollection

        Public Sub New(ByVal doc As Document, ByVal nodes As IEnumerable(Of HtmlNode))
            For Each n As HtmlNode In nodes
                If n.NodeType = HtmlNodeType.Element Then Add(New Element(doc, n))
            Next
        End Sub

        Public Property Element(ByVal index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal value As IElement)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Property Node(ByVal index As Integer) As INode Implements INodeList.Item
            Get
                Return MyBase.Item(index)
            End Get
            Set(ByVal value As INode)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Function Hash() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
            Return GetHashCode()
        End Function
    End Class

    Friend Class Element
        Inherits Node
        Implements IElement

        Friend ReadOnly N As HtmlNode

        Public Sub New(ByVal doc As Document, ByVal node As HtmlNode)
            Me.Doc = doc
            N = node
        End Sub

        ' HtmlElement.InvokeMember 经由 Owner 调用脚本: 记下是哪个元素
        Public Overrides ReadOnly Property Owner As IDocument
            Get
                Doc.Target = Me
                Return Doc
            End Get
        End Property

        Public Function GetAttribute(ByVal name As String) As String Implements IElement.GetAttribute
            Return N.GetAttributeValue(name, "")
        End Function

        Public Sub SetAttribute(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
            N.SetAttributeValue(name, value)
        End Sub

        Public Function HasAttribute(ByVal name As String) As Boolean Implements IElement.HasAttribute
            Return N.Attributes.Contains(name)
        End Function

        Public ReadOnly Property All As IElementCollection Implements IElement.All
            Get
                Return New Elements(Doc, N.DescendantsAndSelf())
            End Get
        End Property

        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
            Get
                Return New Elements(Doc, N.ChildNodes)
            End Get
        End Property

        Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IElement.GetElementsByTagName
            Return New Elements(Doc, N.Descendants(name.ToLower()))
        End Function

        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                Return N.InnerHtml
            End Get
            Set(ByVal value As String)
                N.InnerHtml = value
            End Set
        End Property

        Public Property InnerText As String Implements IElement.InnerText
            Get
                Return HtmlEntity.DeEntitize(N.InnerText)
            End Get
            Set(ByVal value As String)
                N.InnerHtml = HtmlDocument.HtmlEncode(value)
            End Set
        End Property

        ''' <summary>
        ''' Setting OuterHTML or OuterText is ignored here, while a real engine replaces the element
        ''' with the new markup or text.
        ''' </summary>
        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                Return N.OuterHtml
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        Public Property OuterText As String Implements IElement.OuterText
            Get
                Return InnerText
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        Public ReadOnly Property TagName As String Implements IElement.TagName
            Get
                Return N.Name.ToUpper()
            End Get
        End Property

        Public Function ElementHash() As Integer Implements IElement.GetHashCode
            Return GetHashCode()
        End Function
        Public Function AppendChild(ByVal child As IElement) As IElement Implements IElement.AppendChild
            Return Nothing
        End Function
        Public Sub Blur() Implements IElement.Blur
        End Sub
        Public Sub Focus() Implements IElement.Focus
        End Sub
        Public Sub ScrollIntoView(ByVal alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub
        ''' <summary>
        ''' Every size, offset and scroll value stays 0 here because nothing is laid out, unlike a
        ''' rendering engine, which reports the element's real geometry.
        ''' </summary>
        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public Property Style As String Implements IElement.Style
        Public Property TabIndex As Integer Implements IElement.TabIndex
    End Class

    Friend Class Document
        Inherits Node
        Implements IDocument

        Private ReadOnly Browser As Browser
        Private ReadOnly Html As New HtmlDocument()
        Private ReadOnly Address As String
        Friend Target As Element

        Public Sub New(ByVal browser As Browser, ByVal url As String, ByVal text As String)
            Me.Browser = browser
            Address = url
            Doc = Me
            Html.LoadHtml(text)
            ' 属性值一次解码, 此后按原文读写
            For Each n As HtmlNode In Html.DocumentNode.Descendants()
                For Each a As HtmlAttribute In n.Attributes
                    a.Value = HtmlEntity.DeEntitize(a.Value)
                Next
            Next
        End Sub

        ' 提交 Target 所在的表单: 有 name 的字段以其当前值按 UTF-8 编码, 依 method 与 action 发出
        Public Function InvokeScript(ByVal script As String) As String Implements IDocument.InvokeScript
            ' No JavaScript runs here: a script that does not contain submit() returns "" without
            ' effect, while a real engine executes any script it is given.
            If Not script.Contains("submit()") OrElse Target Is Nothing Then Return ""
            Dim form As HtmlNode = Target.N.AncestorsAndSelf("form").FirstOrDefault()
            If form Is Nothing Then Return ""
            Dim fields As New List(Of String)
            For Each n As HtmlNode In form.Descendants()
                If n.Attributes.Contains("name") AndAlso {"input", "textarea", "select"}.Contains(n.Name) Then
                    ' A select sends its value attribute rather than the chosen option, and every
                    ' named input is sent whatever its type, while a browser sends the selected
                    ' option and only checked boxes.
                    Dim v As String = If(n.Attributes.Contains("value") OrElse n.Name <> "textarea", n.GetAttributeValue("value", ""), HtmlEntity.DeEntitize(n.InnerText))
                    fields.Add(Uri.EscapeDataString(n.GetAttributeValue("name", "")) & "=" & Uri.EscapeDataString(v))
                End If
            Next
            Dim query As String = String.Join("&", fields)
            Dim action As New Uri(New Uri(Address), form.GetAttributeValue("action", ""))
            If form.GetAttributeValue("method", "get").ToLower() = "post" Then
                Browser.Open(action.ToString(), query)
            Else
                Browser.Open(action.GetLeftPart(UriPartial.Path) & "?" & query)
            End If
            Return ""
        End Function

        Public ReadOnly Property Url As String Implements IDocument.Url
            Get
                Return Address
            End Get
        End Property

        Public Function GetElementById(ByVal id As String) As IElement Implements IDocument.GetElementById
            Dim n As HtmlNode = Html.GetElementbyId(id)
            Return If(n Is Nothing, Nothing, New Element(Me, n))
        End Function

        Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Return New Elements(Me, Html.DocumentNode.Descendants(name.ToLower()))
        End Function

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Return New Element(Me, If(Html.DocumentNode.Element("html"), Html.DocumentNode))
            End Get
        End Property

        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                Return GetElementsByTagName("body").Cast(Of IElement).FirstOrDefault()
            End Get
        End Property

        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
            Get
                Return GetElementsByTagName("form")
            End Get
        End Property

        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
            Get
                Return GetElementsByTagName("a")
            End Get
        End Property

        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
            Get
                Return GetElementsByTagName("img")
            End Get
        End Property

        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
            Get
                Return GetElementsByTagName("a")
            End Get
        End Property

        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
            Get
                Return GetElementsByTagName("applet")
            End Get
        End Property

        ''' <summary>
        ''' Setting Title is ignored here, while a real document changes its title element.
        ''' </summary>
        Public Property Title As String Implements IDocument.Title
            Get
                Dim t As HtmlNode = Html.DocumentNode.Descendants("title").FirstOrDefault()
                Return If(t Is Nothing, "", HtmlEntity.DeEntitize(t.InnerText))
            End Get
            Set(ByVal value As String)
            End Set
        End Property

        Public Function DocumentHash() As Integer Implements IDocument.GetHashCode
            Return GetHashCode()
        End Function
        ''' <summary>
        ''' Nothing can be created or hit-tested here: these return Nothing and Write discards its
        ''' text, where a real engine builds nodes, finds the element at a point and writes into the
        ''' page.
        ''' </summary>
        Public Function CreateAttribute(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
            Return Nothing
        End Function
        Public Function CreateElement(ByVal tagName As String) As IElement Implements IDocument.CreateElement
            Return Nothing
        End Function
        Public Function GetElement(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
            Return Nothing
        End Function
        Public Sub Write(ByVal text As String) Implements IDocument.Write
        End Sub
        ''' <summary>
        ''' Colors, cookie, charset, window and the other members below are always empty here,
        ''' unlike a live page.
        ''' </summary>
        Public ReadOnly Property Active As IElement Implements IDocument.Active
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Background As String Implements IDocument.Background
        Public Property Charset As String Implements IDocument.Charset
        Public Property Cookie As String Implements IDocument.Cookie
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Domain As String Implements IDocument.Domain
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
    End Class

End Namespace
