Imports System.Xml
Imports MSXML2

' basXMLAccess as the form builders call it: XMLLoad on a template, XMLItemWrite / XMLItemWrite2
' into its elements, XMLSave.
Public Class XMLAccessTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder, which Dispose deletes with its contents,
    ''' so parallel tests never read one another's forms.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "ikkatsu-xml-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The template is written as Shift_JIS bytes to match its own declaration, and the saved file
    ''' is decoded the same way before it is checked.
    ''' </summary>
    Private Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding("shift_jis")

    ''' <summary>
    ''' The two 明細 elements let index 2 reach the second one, leave the first one empty as a
    ''' control, and make index 3 one past the last.
    ''' </summary>
    Private Const Template As String =
        "<?xml version=""1.0"" encoding=""Shift_JIS""?>" & vbCrLf &
        "<DataRoot>" & vbCrLf &
        "  <様式>" & vbCrLf &
        "    <氏名></氏名>" & vbCrLf &
        "    <住所><郵便番号/></住所>" & vbCrLf &
        "    <明細><金額/></明細>" & vbCrLf &
        "    <明細><金額/></明細>" & vbCrLf &
        "  </様式>" & vbCrLf &
        "</DataRoot>" & vbCrLf

    Public Sub New()
        Directory.CreateDirectory(Dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Dir, True)
    End Sub

    ' The path as the builders build it: a folder, "\" and the file name.
    Private Function WriteFile(ByVal name As String, ByVal text As String) As String
        File.WriteAllBytes(Path.Combine(Dir, name), Sjis.GetBytes(text))
        ' The file is written through Path.Combine, but the returned path joins with "\" so that
        ' XMLLoad gets the same form as the builders pass.
        Return Dir & "\" & name
    End Function

    ''' <summary>
    ''' Only XMLLoad's return code and the root node come back. The document object is not kept, so
    ''' this helper suits reads and failure checks, not a later XMLSave.
    ''' </summary>
    Private Function Load(ByVal file As String, ByVal root As String, ByRef node As IXMLDOMNode) As Short
        Dim doc As New DOMDocument60
        Return basXMLAccess.XMLLoad(file, root, doc, node)
    End Function

    <Fact>
    Public Sub WritesItemsAndSavesInTheTemplatesEncoding()
        Dim file As String = WriteFile("form.xml", Template)
        Dim doc As New DOMDocument60
        Dim node As IXMLDOMNode = Nothing

        ' A code of 0 means the call succeeded. The node it returns is the root that the following
        ' item paths are relative to.
        Assert.Equal(0S, basXMLAccess.XMLLoad(file, "DataRoot", doc, node))
        Assert.Equal(0S, basXMLAccess.XMLItemWrite("山田太郎", "様式/氏名", node))
        Assert.Equal(0S, basXMLAccess.XMLItemWrite("1000001", "様式/住所/郵便番号", node))
        ' With index 2, the value goes into the 金額 of the second 明細, and the first one stays
        ' empty, as the check below shows.
        Assert.Equal(0S, basXMLAccess.XMLItemWrite2("1200", "様式/明細", 2, "金額", node))
        Assert.Equal(0S, basXMLAccess.XMLSave(file, doc))

        Dim bytes As Byte() = IO.File.ReadAllBytes(Path.Combine(Dir, "form.xml"))
        Dim text As String = Sjis.GetString(bytes)
        Assert.Contains("encoding=""Shift_JIS""", text)
        Dim saved As New XmlDocument()
        ' The text is parsed from <DataRoot on, which skips the declaration because the bytes have
        ' already been decoded.
        saved.LoadXml(text.Substring(text.IndexOf("<DataRoot", StringComparison.Ordinal)))
        Assert.Equal("山田太郎", saved.SelectSingleNode("DataRoot/様式/氏名").InnerText)
        Assert.Equal("1000001", saved.SelectSingleNode("DataRoot/様式/住所/郵便番号").InnerText)
        Assert.Equal("", saved.SelectNodes("DataRoot/様式/明細/金額")(0).InnerText)
        Assert.Equal("1200", saved.SelectNodes("DataRoot/様式/明細/金額")(1).InnerText)

        ' Loaded again, an element that holds text reads back and reports 1 on the next write.
        Dim again As IXMLDOMNode = Nothing
        Dim value As String = ""
        Assert.Equal(0S, Load(file, "DataRoot", again))
        ' XMLItemRead returns 1, not 0, when the element holds text, and the text comes back
        ' through the ByRef value.
        Assert.Equal(1S, basXMLAccess.XMLItemRead(value, "様式/氏名", again))
        Assert.Equal("山田太郎", value)
        ' A write into an element that already holds text also returns 1, so callers can tell when
        ' a value was overwritten.
        Assert.Equal(1S, basXMLAccess.XMLItemWrite("佐藤花子", "様式/氏名", again))
    End Sub

    <Fact>
    Public Sub ReportsBrokenFilesAndMissingElements()
        Dim node As IXMLDOMNode = Nothing
        ' -1 is returned for a file that does not parse, and -2 when the root element's name
        ' differs from the one requested.
        Assert.Equal(-1S, Load(WriteFile("broken.xml", "<DataRoot><様式></DataRoot>"), "DataRoot", node))
        Assert.Equal(-2S, Load(WriteFile("other.xml", Template), "Root", node))

        Assert.Equal(0S, Load(WriteFile("form.xml", Template), "DataRoot", node))
        ' An element path that matches nothing gives -2. So does an index past the number of
        ' matches: index 3 here, where there are two 明細.
        Assert.Equal(-2S, basXMLAccess.XMLItemWrite("x", "様式/無い項目", node))
        Assert.Equal(-2S, basXMLAccess.XMLItemWrite2("x", "様式/明細", 3, "金額", node))
        ' XMLItemAcc2 takes its first path whole and indexes the result.
        Assert.Equal(0S, basXMLAccess.XMLItemAcc2(basXMLAccess.XMLACC_WRITE, "500", "様式/明細", 2, "金額", node))
        Assert.Equal(-2S, basXMLAccess.XMLItemAcc2(basXMLAccess.XMLACC_WRITE, "500", "様式/明細", 3, "金額", node))
    End Sub
End Class
