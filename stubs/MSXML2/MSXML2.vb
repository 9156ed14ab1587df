' Stand-in for Microsoft XML Core Services 6.0 (MSXML2, a COM library not to be had here), over
' System.Xml: only the members 一括申請処理2 calls. Whitespace-only text is dropped on load
' (preserveWhiteSpace False), XPath as in MSXML 6.0, the encoding a file declares is honoured on
' load and on save.

Public Interface IXMLDOMNode
    Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList
    Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode
    Function removeChild(ByVal childNode As IXMLDOMNode) As IXMLDOMNode
    Function hasChildNodes() As Boolean
    ' The whole text of the node and its descendants; setting it replaces the children by one text node.
    Property text() As String
End Interface

Public Interface IXMLDOMElement
    Inherits IXMLDOMNode
End Interface

Public Interface IXMLDOMNodeList
    ReadOnly Property length() As Integer
    Default ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode
End Interface

' One DOM node over its System.Xml node.
Public Class DOMNode
    Implements IXMLDOMElement

    Friend Node As XmlNode

    Friend Sub New(ByVal n As XmlNode)
        Node = n
    End Sub

    Friend Shared Function Wrap(ByVal n As XmlNode) As IXMLDOMNode
        If n Is Nothing Then Return Nothing
        Return New DOMNode(n)
    End Function

    Friend Shared Function Unwrap(ByVal n As IXMLDOMNode) As XmlNode
        Return CType(n, DOMNode).Node
    End Function

    Public Function selectNodes(ByVal queryString As String) As IXMLDOMNodeList Implements IXMLDOMNode.selectNodes
        Return New DOMNodeList(Node.SelectNodes(queryString))
    End Function

    Public Function selectSingleNode(ByVal queryString As String) As IXMLDOMNode Implements IXMLDOMNode.selectSingleNode
        Return Wrap(Node.SelectSingleNode(queryString))
    End Function

    Public Function removeChild(ByVal childNode As IXMLDOMNode) As IXMLDOMNode Implements IXMLDOMNode.removeChild
        Return Wrap(Node.RemoveChild(Unwrap(childNode)))
    End Function

    Public Function hasChildNodes() As Boolean Implements IXMLDOMNode.hasChildNodes
        Return Node.HasChildNodes
    End Function

    Public Property text() As String Implements IXMLDOMNode.text
        Get
            Return Node.InnerText
        End Get
        Set(ByVal value As String)
            Node.InnerText = value
        End Set
    End Property
End Class

Friend Class DOMNodeList
    Implements IXMLDOMNodeList

    Private ReadOnly List As XmlNodeList

    Friend Sub New(ByVal l As XmlNodeList)
        List = l
    End Sub

    Public ReadOnly Property length() As Integer Implements IXMLDOMNodeList.length
        Get
            Return List.Count
        End Get
    End Property

    ' Out of range gives Nothing, as MSXML's item does.
    Default Public ReadOnly Property item(ByVal index As Integer) As IXMLDOMNode Implements IXMLDOMNodeList.item
        Get
            If index < 0 OrElse index >= List.Count Then Return Nothing
            Return DOMNode.Wrap(List(index))
        End Get
    End Property
End Class

' The document is a node too: its members act on the XmlDocument (a document's text is read-only).
Public Class DOMDocument60
    Inherits DOMNode

    Public Sub New()
        MyBase.New(New XmlDocument())
    End Sub

    Friend ReadOnly Property Doc As XmlDocument
        Get
            Return CType(Node, XmlDocument)
        End Get
    End Property

    Public Property validateOnParse As Boolean = True
    Public Property async As Boolean = True

    ' Loads a file; False (and an empty document) when it is missing or not well-formed.
    Public Function load(ByVal xmlSource As String) As Boolean
        Dim d As New XmlDocument()
        Try
            Using s As New FileStream(xmlSource, FileMode.Open, FileAccess.Read)
                d.Load(s)
            End Using
        Catch ex As Exception
            Node = New XmlDocument()
            Return False
        End Try
        Node = d
        Return True
    End Function

    ' Writes the document in the encoding its declaration names (UTF-8, no BOM, without one),
    ' the declaration as it stands.
    Public Sub save(ByVal destination As String)
        Dim enc As Encoding = New UTF8Encoding(False)
        Dim decl As XmlDeclaration = TryCast(Doc.FirstChild, XmlDeclaration)
        If decl IsNot Nothing AndAlso decl.Encoding <> "" AndAlso
           String.Compare(decl.Encoding, "UTF-8", StringComparison.OrdinalIgnoreCase) <> 0 Then
            enc = Encoding.GetEncoding(decl.Encoding)
        End If
        Using s As New FileStream(destination, FileMode.Create, FileAccess.Write)
            Dim settings As New XmlWriterSettings()
            settings.Encoding = enc
            settings.Indent = True
            settings.IndentChars = vbTab
            settings.NewLineChars = vbCrLf
            settings.OmitXmlDeclaration = True
            Dim w As XmlWriter = XmlWriter.Create(s, settings)
            For Each n As XmlNode In Doc.ChildNodes
                If n Is decl Then
                    w.WriteRaw(decl.OuterXml & vbCrLf)
                Else
                    n.WriteTo(w)
                End If
            Next
            w.Flush()
        End Using
    End Sub
End Class

Public Class DOMDocument60Class
    Inherits DOMDocument60
End Class
