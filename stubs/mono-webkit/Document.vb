' Stands in for the loaded page of a browser engine for Mono's WinForms WebBrowser (Mono.WebBrowser's
' IDocument), parsed by HtmlAgilityPack. One per browser: a new page is parsed into the same object.
Public Class Document
    Inherits Node
    Implements IDocument

    Friend Sub New()
        MyBase.New(Nothing, Nothing)
    End Sub

    ' Like a browser, a page written without its HTML and BODY elements gets them.
    Friend Sub Load(ByVal text As String)
        Dim page As New HtmlDocument
        page.LoadHtml(text)
        If Not page.DocumentNode.ChildNodes.Any(Function(n) n.Name = "html") Then
            page.LoadHtml("<html><body>" & text & "</body></html>")
        End If
        html = page.DocumentNode
    End Sub

    Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
        Get
            Return DirectCast(FirstChild, IElement)
        End Get
    End Property

    Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IDocument.GetElementsByTagName
        Return ElementsNamed(name)
    End Function

    ' Ids are read when asked for, so an id set after loading is found.
    Public Function GetElementById(ByVal id As String) As IElement Implements IDocument.GetElementById
        Return Wrap(html.Descendants().FirstOrDefault(Function(n) IsElement(n) AndAlso n.GetAttributeValue("id", "") = id))
    End Function

    Public Overrides Function GetHashCode() As Integer Implements IDocument.GetHashCode
        Return MyBase.GetHashCode()
    End Function

    ' What follows, WinForms' HtmlDocument never asks of a page it only reads.
    Private Property NoText As String Implements IDocument.Title, IDocument.ActiveLinkColor, IDocument.BackColor, IDocument.Background,
        IDocument.Charset, IDocument.Cookie, IDocument.ForeColor, IDocument.LinkColor, IDocument.VisitedLinkColor
        Get
            Throw New NotSupportedException()
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException()
        End Set
    End Property

    Private ReadOnly Property NoName As String Implements IDocument.Domain, IDocument.Url
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoElement As IElement Implements IDocument.Active, IDocument.Body
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoList As IElementCollection Implements IDocument.Anchors, IDocument.Applets, IDocument.Forms, IDocument.Images, IDocument.Links
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoDocType As IDocumentType Implements IDocument.DocType
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoImplementation As IDOMImplementation Implements IDocument.Implementation
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoStylesheets As IStylesheetList Implements IDocument.Stylesheets
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    Private ReadOnly Property NoWindow As IWindow Implements IDocument.Window
        Get
            Throw New NotSupportedException()
        End Get
    End Property

    ' The page is not changed and runs no script.
    Private Function NoAttribute(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
        Throw New NotSupportedException()
    End Function

    Private Function NoChange(ByVal tagName As String) As IElement Implements IDocument.CreateElement
        Throw New NotSupportedException()
    End Function

    Private Function NoPoint(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
        Throw New NotSupportedException()
    End Function

    Private Function NoScript(ByVal script As String) As String Implements IDocument.InvokeScript
        Throw New NotSupportedException()
    End Function

    Private Sub NoWrite(ByVal text As String) Implements IDocument.Write
        Throw New NotSupportedException()
    End Sub

    Private Event NoEvent As EventHandler Implements IDocument.LoadStopped
End Class
