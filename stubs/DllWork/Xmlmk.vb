' The work of xmlmk.dll's xmlmk and xmlmk_s (stubs/native/xmlmk.c, xmlmk_s.c): WKdata\kousei.xml,
' the structure file with its signature(s) after its 構成情報, in a 署名情報 element whose closing
' tag shares the last line with the root's. Each signature is Dssig.xml's ds:Signature filled with
' the signed information of WKdata\dig.txt, a signature value sigdt_n.txt and its certificate
' shou_n.txt; its Id is "ID" and the time of WKdata\Xlink.txt. xmlmk (separate layout) takes the
' structure file kousei_01.xml and one signature, xmlmk_s (single layout) WKdata\kousei_01.xml and
' one signature for every certificate used (shou_1.txt ... shou_5.txt).
Module Xmlmk

    Const DsigNs As String = "http://www.w3.org/2000/09/xmldsig#"

    ' 0 ok; 1 structure file, 2 digest file, 3 certificate file, 4 signature value file (or
    ' Dssig.xml) cannot be read, 5 WKdata\kousei.xml cannot be written.
    Function Xmlmk(ByVal singleLayout As Boolean) As Integer
        Dim structureFile As String = If(singleLayout AndAlso File.Exists("WKdata/kousei_01.xml"), "WKdata/kousei_01.xml", "kousei_01.xml")
        Dim text As String
        Try
            text = File.ReadAllText(structureFile, Utf8)
        Catch ex As Exception
            Return 1
        End Try
        Dim rootEnd As Integer = text.LastIndexOf("</DataRoot>")
        If rootEnd < 0 Then Return 1

        Dim info As New XmlDocument()
        info.PreserveWhitespace = True
        Try
            info.Load("WKdata/dig.txt")
        Catch ex As Exception
            Return 2
        End Try

        Dim form As New XmlDocument()
        form.PreserveWhitespace = True
        Try
            form.Load("Dssig.xml")
        Catch ex As Exception
            Return 4
        End Try
        Dim ns As New XmlNamespaceManager(form.NameTable)
        ns.AddNamespace("ds", DsigNs)
        Dim template As XmlElement = CType(form.SelectSingleNode("//ds:Signature", ns), XmlElement)
        If template Is Nothing Then Return 4

        Dim count As Integer = 1
        If singleLayout Then
            count = 0
            While count < 5 AndAlso File.Exists("WKdata/shou_" & (count + 1) & ".txt")
                count += 1
            End While
            If count = 0 Then Return 3
        End If

        Dim id As String = "ID" & LinkLine(2)
        Dim sigs As New StringBuilder()
        For n As Integer = 1 To count
            Dim cert As String = ReadPart("shou", n)
            If cert Is Nothing Then Return 3
            Dim value As String = ReadPart("sigdt", n)
            If value Is Nothing Then Return 4
            Dim sig As XmlElement = CType(template.CloneNode(True), XmlElement)
            sig.SetAttribute("Id", If(count > 1, id & "_" & n, id))
            Dim oldInfo As XmlNode = sig.SelectSingleNode("ds:SignedInfo", ns)
            Dim newInfo As XmlElement = CType(form.ImportNode(info.DocumentElement, True), XmlElement)
            newInfo.RemoveAttribute("xmlns")
            If oldInfo Is Nothing Then sig.PrependChild(newInfo) Else sig.ReplaceChild(newInfo, oldInfo)
            sig.SelectSingleNode("ds:SignatureValue", ns).InnerText = value
            sig.SelectSingleNode("ds:KeyInfo/ds:X509Data/ds:X509Certificate", ns).InnerText = cert
            sigs.Append(sig.OuterXml)
        Next

        Try
            File.WriteAllText("WKdata/kousei.xml", text.Substring(0, rootEnd) & "<署名情報>" & sigs.ToString() & vbCrLf &
                              "</署名情報></DataRoot>" & vbCrLf, Utf8)
        Catch ex As Exception
            Return 5
        End Try
        Return 0
    End Function

    ' WKdata\<name>_<n>.txt, or WKdata\<name>.txt for the first when that is missing; Nothing when
    ' neither can be read.
    Function ReadPart(ByVal name As String, ByVal n As Integer) As String
        For Each f As String In {"WKdata/" & name & "_" & n & ".txt", "WKdata/" & name & ".txt"}
            If File.Exists(f) Then
                Try
                    Return File.ReadAllText(f, Utf8).Trim()
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
            If n > 1 Then Exit For
        Next
        Return Nothing
    End Function

End Module
