Imports System.Security.Cryptography.Xml

' The work of diflmk.dll's diflmk and diflmk_s (stubs/native/diflmk.c, diflmk_s.c), both alike:
' from the signature data Vc_sig.exe left in WKdata\ssig.xml, the signed information (with the
' digests of the 構成情報 and of the files WKdata\Xlink.txt names) goes to WKdata\dig.txt in
' canonical form, the one sinsei.exe signs and xmlmk puts in the signature, and the certificate
' (base64) to WKdata\shou.txt.
Module Diflmk

    Const DsigNs As String = "http://www.w3.org/2000/09/xmldsig#"

    ' 0 ok; 1 link file bad, 2 signature data cannot be opened, 3 signature data bad, 4 a file
    ' named in the link file has no digest in it.
    Function Diflmk() As Integer
        Dim files() As String = LinkFiles()
        If files Is Nothing Then Return 1

        Dim doc As New XmlDocument()
        doc.PreserveWhitespace = True
        Try
            doc.Load("WKdata/ssig.xml")
        Catch ex As Exception
            Return 2
        End Try
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("ds", DsigNs)
        Dim info As XmlElement = CType(doc.SelectSingleNode("//ds:Signature/ds:SignedInfo", ns), XmlElement)
        Dim cert As XmlNode = doc.SelectSingleNode("//ds:Signature/ds:KeyInfo/ds:X509Data/ds:X509Certificate", ns)
        If info Is Nothing OrElse cert Is Nothing Then Return 3

        ' Every file Xlink.txt names must be signed: a Reference of that URI with its digest.
        For Each name As String In files
            Dim digest As XmlNode = Nothing
            For Each r As XmlElement In info.SelectNodes("ds:Reference", ns)
                If r.GetAttribute("URI") = name Then digest = r.SelectSingleNode("ds:DigestValue", ns)
            Next
            If digest Is Nothing OrElse digest.InnerText.Trim() = "" Then Return 4
        Next

        Dim one As New XmlDocument()
        one.PreserveWhitespace = True
        one.AppendChild(one.ImportNode(info, True))
        Dim c14n As New XmlDsigC14NTransform()
        c14n.LoadInput(one)
        Using s As Stream = CType(c14n.GetOutput(GetType(Stream)), Stream), f As FileStream = File.Create("WKdata/dig.txt")
            s.CopyTo(f)
        End Using
        File.WriteAllText("WKdata/shou.txt", cert.InnerText.Trim(), Utf8)
        Return 0
    End Function

    ' The file names of WKdata\Xlink.txt (its lines from the third on: line 1 is the certificate's
    ' Subject, line 2 the time); Nothing when the file cannot be read or names none.
    Function LinkFiles() As String()
        Dim lines() As String
        Try
            lines = File.ReadAllLines("WKdata/Xlink.txt", Utf8)
        Catch ex As Exception
            Return Nothing
        End Try
        Dim files() As String = lines.Skip(2).Select(Function(l) l.Trim(Chr(0), " "c)).Where(Function(l) l <> "").ToArray()
        If files.Length = 0 Then Return Nothing
        Return files
    End Function

    ' Line n (1-based) of WKdata\Xlink.txt, "" when there is none.
    Function LinkLine(ByVal n As Integer) As String
        Try
            Dim lines() As String = File.ReadAllLines("WKdata/Xlink.txt", Utf8)
            If lines.Length >= n Then Return lines(n - 1).Trim(Chr(0), " "c)
        Catch ex As Exception
        End Try
        Return ""
    End Function

End Module
