' Stands in for the element lists of a browser engine for Mono's WinForms WebBrowser (Mono.WebBrowser's
' IElementCollection and INodeList): the elements in document order.
Public Class ElementCollection
    Inherits ArrayList
    Implements IElementCollection

    Friend Sub New(ByVal elements As IEnumerable(Of Element))
        MyBase.New(elements.ToList())
    End Sub

    Public Property Element(ByVal index As Integer) As IElement Implements IElementCollection.Item
        Get
            Return DirectCast(MyBase.Item(index), IElement)
        End Get
        Set(ByVal value As IElement)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Property Node(ByVal index As Integer) As INode Implements INodeList.Item
        Get
            Return DirectCast(MyBase.Item(index), INode)
        End Get
        Set(ByVal value As INode)
            MyBase.Item(index) = value
        End Set
    End Property

    Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
        Return MyBase.GetHashCode()
    End Function
End Class
