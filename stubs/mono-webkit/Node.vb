' Stands in for the DOM nodes of a browser engine for Mono's WinForms WebBrowser (Mono.WebBrowser's
' INode), over an HtmlAgilityPack node. As Mono's HtmlElement wraps only elements, the child and
' sibling links run over element children, as a browser's HtmlElement.FirstChild/NextSibling do.
Public MustInherit Class Node
    Implements INode

    Friend html As HtmlNode
    Protected ReadOnly doc As Document

    Protected Sub New(ByVal doc As Document, ByVal html As HtmlNode)
        Me.doc = If(doc, DirectCast(Me, Document))
        Me.html = html
    End Sub

    Friend Shared Function IsElement(ByVal n As HtmlNode) As Boolean
        Return n IsNot Nothing AndAlso n.NodeType = HtmlNodeType.Element
    End Function

    Protected Function Wrap(ByVal n As HtmlNode) As Element
        Return If(IsElement(n), New Element(doc, n), Nothing)
    End Function

    Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
        Get
            Return Wrap(html.ChildNodes.FirstOrDefault(AddressOf IsElement))
        End Get
    End Property

    Public ReadOnly Property [Next] As INode Implements INode.Next
        Get
            Dim n = html.NextSibling
            Do Until n Is Nothing OrElse IsElement(n)
                n = n.NextSibling
            Loop
            Return Wrap(n)
        End Get
    End Property

    ' The root element has no parent element, as in a browser.
    Public ReadOnly Property Parent As INode Implements INode.Parent
        Get
            Return Wrap(html.ParentNode)
        End Get
    End Property

    ' Descendant elements of the tag name in document order; tag names are compared case-insensitively.
    Protected Function ElementsNamed(ByVal name As String) As IElementCollection
        Return New ElementCollection(From n In html.Descendants()
                                     Where IsElement(n) AndAlso String.Equals(n.Name, name, StringComparison.OrdinalIgnoreCase)
                                     Select New Element(doc, n))
    End Function

    ' Wrappers are made afresh on every call: two are the same node when they hold the same parsed node.
    Public Overrides Function Equals(ByVal obj As Object) As Boolean Implements INode.Equals
        Return TypeOf obj Is Node AndAlso DirectCast(obj, Node).html Is html
    End Function

    Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
        Return html.GetHashCode()
    End Function

    ' What follows, WinForms' HtmlDocument and HtmlElement never ask of a page they only read.
    Private ReadOnly Property NoNode As INode Implements INode.LastChild, INode.Previous
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private Property NoText As String Implements INode.Value
        Get
            Throw New NotSupportedException()
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException()
        End Set
    End Property

    Private ReadOnly Property NoName As String Implements INode.LocalName
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoOwner As IDocument Implements INode.Owner
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoType As NodeType Implements INode.Type
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoAccessible As IntPtr Implements INode.AccessibleObject
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoAttributes As IAttributeCollection Implements INode.Attributes
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoNodes As INodeList Implements INode.ChildNodes
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    ' The page is not changed and runs no script.
    Private Function NoChange(ByVal child As INode) As INode Implements INode.AppendChild, INode.RemoveChild
        Throw New NotSupportedException()
    End Function

    Private Function NoChange(ByVal child As INode, ByVal other As INode) As INode Implements INode.InsertBefore, INode.ReplaceChild
        Throw New NotSupportedException()
    End Function

    Private Sub NoScript(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.AttachEventHandler, INode.DetachEventHandler
        Throw New NotSupportedException()
    End Sub

    Private Sub NoScript(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.AttachEventHandler, INode.DetachEventHandler
        Throw New NotSupportedException()
    End Sub

    Private Sub NoScript(ByVal eventName As String) Implements INode.FireEvent
        Throw New NotSupportedException()
    End Sub

    Private Event NoEvent As NodeEventHandler Implements INode.Click, INode.DoubleClick, INode.KeyDown, INode.KeyPress, INode.KeyUp,
        INode.MouseDown, INode.MouseEnter, INode.MouseLeave, INode.MouseMove, INode.MouseOver, INode.MouseUp, INode.OnBlur, INode.OnFocus
End Class
