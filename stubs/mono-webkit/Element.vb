' Stands in for the HTML elements of a browser engine for Mono's WinForms WebBrowser (Mono.WebBrowser's
' IElement), over an HtmlAgilityPack element: tag names upper-case, attributes by any case of their
' name, InnerText as the text shown, Style as the style attribute's text.
Public Class Element
    Inherits Node
    Implements IElement

    Friend Sub New(ByVal doc As Document, ByVal html As HtmlNode)
        MyBase.New(doc, html)
    End Sub

    Public ReadOnly Property TagName As String Implements IElement.TagName
        Get
            Return html.Name.ToUpperInvariant()
        End Get
    End Property

    ' A missing attribute reads as "", as in a browser's HtmlElement.
    Public Function GetAttribute(ByVal name As String) As String Implements IElement.GetAttribute
        Return HtmlEntity.DeEntitize(html.GetAttributeValue(name.ToLowerInvariant(), ""))
    End Function

    Public Sub SetAttribute(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
        html.SetAttributeValue(name.ToLowerInvariant(), value)
    End Sub

    Public Property Style As String Implements IElement.Style
        Get
            Return GetAttribute("style")
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException()
        End Set
    End Property

    Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IElement.GetElementsByTagName
        Return ElementsNamed(name)
    End Function

    ' The text as a browser shows it: entities decoded, runs of white space as one space, BR as a line
    ' break, no comments, scripts or styles, trimmed at both ends.
    Public Property InnerText As String Implements IElement.InnerText
        Get
            Return ShownText(html).Trim(" "c)
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException()
        End Set
    End Property

    Private Shared Function ShownText(ByVal n As HtmlNode) As String
        Select Case n.NodeType
            Case HtmlNodeType.Text
                Return Text.RegularExpressions.Regex.Replace(HtmlEntity.DeEntitize(n.InnerHtml), "[ \t\r\n]+", " ")
            Case HtmlNodeType.Element
                Select Case n.Name
                    Case "br" : Return vbCrLf
                    Case "script", "style" : Return ""
                End Select
                Return String.Concat(n.ChildNodes.Select(AddressOf ShownText))
        End Select
        Return ""
    End Function

    ' Mono's WebBrowser.DocumentText is the document element's OuterHTML; setting it loads a new page.
    Public Property OuterHTML As String Implements IElement.OuterHTML
        Get
            Return html.OuterHtml
        End Get
        Set(ByVal value As String)
            If html.ParentNode IsNot doc.html Then Throw New NotSupportedException()
            doc.Load(value)
        End Set
    End Property

    Public Overrides Function GetHashCode() As Integer Implements IElement.GetHashCode
        Return MyBase.GetHashCode()
    End Function

    ' What follows, WinForms' HtmlElement never asks of a page it only reads.
    Private Function NoChange(ByVal child As IElement) As IElement Implements IElement.AppendChild
        Throw New NotSupportedException()
    End Function

    Private Property NoText As String Implements IElement.InnerHTML, IElement.OuterText
        Get
            Throw New NotSupportedException()
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException()
        End Set
    End Property

    Private Function NoCheck(ByVal name As String) As Boolean Implements IElement.HasAttribute
        Throw New NotSupportedException()
    End Function

    Private ReadOnly Property NoList As IElementCollection Implements IElement.All, IElement.Children
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoStream As IO.Stream Implements IElement.ContentStream
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    ' Nothing is shown, laid out or focused.
    Private Sub NoFocus() Implements IElement.Blur, IElement.Focus
        Throw New NotSupportedException()
    End Sub

    Private Sub NoScroll(ByVal alignWithTop As Boolean) Implements IElement.ScrollIntoView
        Throw New NotSupportedException()
    End Sub

    Private Property NoState As Boolean Implements IElement.Disabled
        Get
            Throw New NotSupportedException()
        End Get
        Set(ByVal value As Boolean)
            Throw New NotSupportedException()
        End Set
    End Property

    Private ReadOnly Property NoParent As IElement Implements IElement.OffsetParent
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoSize As Integer Implements IElement.ClientHeight, IElement.ClientWidth, IElement.OffsetHeight,
        IElement.OffsetLeft, IElement.OffsetTop, IElement.OffsetWidth, IElement.ScrollHeight, IElement.ScrollWidth
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private Property NoPlace As Integer Implements IElement.ScrollLeft, IElement.ScrollTop, IElement.TabIndex
        Get
            Throw New NotSupportedException()
        End Get
        Set(ByVal value As Integer)
            Throw New NotSupportedException()
        End Set
    End Property
End Class
