' Stand-in for mshtml (Internet Explorer's HTML document object model, a COM library not to be had
' here). Only the members HtmlCnv.Html2Csv calls; HtmlAgilityPack parses the HTML.

Public Interface IHTMLDocument2
    Sub write(ByVal html As String)
    Function getElementsByTagName(ByVal tagName As String) As HTMLElementCollection
End Interface

Public Interface IHTMLElement2
    ReadOnly Property id As String
    ReadOnly Property innerText As String
    ReadOnly Property rows As HTMLElementCollection
    ReadOnly Property cells As HTMLElementCollection
    Function getElementsByTagName(ByVal tagName As String) As HTMLElementCollection
End Interface

''' <summary>A document: what write hands it is parsed as one page, as IE builds it.</summary>
Public Class HTMLDocument
    Implements IHTMLDocument2

    Private _html As String = ""
    Private ReadOnly _doc As New HtmlAgilityPack.HtmlDocument

    Public Sub write(ByVal html As String) Implements IHTMLDocument2.write
        _html &= html
        _doc.LoadHtml(_html)
    End Sub

    Public Function getElementsByTagName(ByVal tagName As String) As HTMLElementCollection Implements IHTMLDocument2.getElementsByTagName
        Return New HTMLElementCollection(_doc.DocumentNode.Descendants(tagName.ToLowerInvariant()))
    End Function
End Class

''' <summary>Elements in document order, counted by length and indexed from 0.</summary>
Public Class HTMLElementCollection
    Implements IEnumerable

    Private ReadOnly _items As List(Of IHTMLElement2)

    Friend Sub New(ByVal nodes As IEnumerable(Of HtmlNode))
        _items = nodes.Select(Function(n) CType(New HTMLElement(n), IHTMLElement2)).ToList()
    End Sub

    Public ReadOnly Property length As Integer
        Get
            Return _items.Count
        End Get
    End Property

    Default Public ReadOnly Property item(ByVal index As Integer) As IHTMLElement2
        Get
            Return _items(index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return _items.GetEnumerator()
    End Function
End Class

Friend Class HTMLElement
    Implements IHTMLElement2

    Private ReadOnly _node As HtmlNode

    Friend Sub New(ByVal node As HtmlNode)
        _node = node
    End Sub

    Public ReadOnly Property id As String Implements IHTMLElement2.id
        Get
            Return _node.GetAttributeValue("id", "")
        End Get
    End Property

    ' As IE shows it: entities decoded, runs of white space as one space, trimmed.
    Public ReadOnly Property innerText As String Implements IHTMLElement2.innerText
        Get
            Return Text.RegularExpressions.Regex.Replace(HtmlEntity.DeEntitize(_node.InnerText), "\s+", " ").Trim()
        End Get
    End Property

    ' A table's own rows (also those in thead, tbody, tfoot), not those of tables inside it.
    Public ReadOnly Property rows As HTMLElementCollection Implements IHTMLElement2.rows
        Get
            Dim parts = _node.ChildNodes.Where(Function(n) n.Name = "thead" OrElse n.Name = "tbody" OrElse n.Name = "tfoot")
            Return New HTMLElementCollection(_node.ChildNodes.Concat(parts.SelectMany(Function(p) p.ChildNodes)).Where(Function(n) n.Name = "tr").OrderBy(Function(n) n.StreamPosition))
        End Get
    End Property

    Public ReadOnly Property cells As HTMLElementCollection Implements IHTMLElement2.cells
        Get
            Return New HTMLElementCollection(_node.ChildNodes.Where(Function(n) n.Name = "td" OrElse n.Name = "th"))
        End Get
    End Property

    Public Function getElementsByTagName(ByVal tagName As String) As HTMLElementCollection Implements IHTMLElement2.getElementsByTagName
        Return New HTMLElementCollection(_node.Descendants(tagName.ToLowerInvariant()))
    End Function
End Class
