Imports System.Diagnostics
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text.RegularExpressions
Imports System.Xml

' Runs the sample (001_2/sample: three cases, two of the single-signature layout, one of the
' separate layout with an attachment) through the program from its start, as the README starts it,
' and reads the ZIP: one folder per case with its forms, attachments and signed structure files.
' Then the same cases as amendments (data/amendments.dat).
Public Class SampleRunTest

    Private Const Dsig As String = "http://www.w3.org/2000/09/xmldsig#"

    ' A run folder holding the sample (its data file and attachments), the certificate it names made.
    Private Shared Function SampleRun() As ProgramRun
        Dim dir As String = Path.GetDirectoryName(GetType(basXMLAccess).Assembly.Location)
        While Not Directory.Exists(Path.Combine(dir, "001_2", "sample"))
            dir = Path.GetDirectoryName(dir)
        End While
        Process.Start("bash", """" & Path.Combine(dir, "tests", "make-test-cert.sh") & """ ""Ikkatsu Sample""").WaitForExit()
        Dim sample As String = Path.Combine(dir, "001_2", "sample")
        Dim r As New ProgramRun()
        For Each f As String In Directory.GetFiles(sample, "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(r.Dir, f.Substring(sample.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        Return r
    End Function

    <Fact>
    Public Sub TheSampleBecomesTheBatchZipWithSignedStructureFiles()
        Using r As ProgramRun = SampleRun()

            Assert.Equal(0, r.Run())
            Assert.Equal({"0,全申請書のZIPファイルを作成しました。,申請書 3 件作成"}, r.ErrorLines())

            Using zip As ZipArchive = ZipFile.OpenRead(Path.Combine(r.Dir, "ikkatsu2.zip"))
                Dim names As String() = zip.Entries.Select(Function(e) e.FullName).ToArray()
                Assert.Equal({"4950000005895000(1)", "4950000005898000(3)", "4950000020415000(2)"},
                             names.Select(Function(n) n.Split("/"c)(0)).Distinct().OrderBy(Function(n) n).ToArray())
                Assert.Subset(New HashSet(Of String)(names), New HashSet(Of String) From {
                    "4950000005895000(1)/kousei.xml", "4950000005895000(1)/495000005895005592_01.xml",
                    "4950000020415000(2)/kousei.xml", "4950000020415000(2)/495000020415029955_01.xml", "4950000020415000(2)/santei.csv",
                    "4950000005898000(3)/kousei.xml", "4950000005898000(3)/495000005898005595_01.xml", "4950000005898000(3)/setsumei.txt"})

                ' Single layout: kousei.xml is signed. Separate layout: kousei.xml lists the form, the
                ' attachment and their structure files, each of which is signed.
                Dim signed As String() = names.Where(Function(n) Not n.StartsWith("4950000020415000(2)/kousei.xml") AndAlso
                                                         n.Split("/"c)(1).StartsWith("kousei")).ToArray()
                Assert.Equal(4, signed.Length)
                Dim listed As String = Read(zip, "4950000020415000(2)/kousei.xml")
                For Each n As String In signed.Where(Function(s) s.StartsWith("4950000020415000(2)/"))
                    Assert.Contains("<添付書類ファイル名称>" & n.Split("/"c)(1) & "</添付書類ファイル名称>", listed)
                Next
                For Each n As String In signed
                    AssertSigned(zip, n)
                Next
            End Using
        End Using
    End Sub

    ' Line A field 74 (申請種別) 部分補正 of the separate layout and 補正 of the single layout, where the
    ' program adds no attachment tags with TagAdds, and 部分補正２ (written as 部分補正): each case is
    ' zipped with its attachment, which its kousei.xml names beside its 申請種別 and 初回受付番号 (field 73).
    <Fact>
    Public Sub AmendmentsAreZippedWithTheirAttachments()
        Using r As ProgramRun = SampleRun()
            File.Copy(Path.Combine(Path.GetDirectoryName(GetType(SampleRunTest).Assembly.Location), "..", "..", "data", "amendments.dat"),
                      Path.Combine(r.Dir, "ikkatsubase2.dat"), True)

            Assert.Equal(0, r.Run())
            Assert.Equal({"0,全申請書のZIPファイルを作成しました。,申請書 3 件作成"}, r.ErrorLines())

            Using zip As ZipArchive = ZipFile.OpenRead(Path.Combine(r.Dir, "ikkatsu2.zip"))
                ' The last case (部分補正２) leaves its form out; the others keep theirs.
                For Each c As String() In {New String() {"4950000020415000(1)", "部分補正", "000000000000000011", "santei.csv", "495000020415029955_01.xml"},
                                           New String() {"4950000005898000(2)", "補正", "000000000000000012", "setsumei.txt", "495000005898005595_01.xml"},
                                           New String() {"4950000020415000(3)", "部分補正", "000000000000000013", "santei.csv", ""}}
                    Dim kousei As String = Read(zip, c(0) & "/kousei.xml")
                    Assert.Contains("<申請種別>" & c(1) & "</申請種別>", kousei)
                    Assert.Contains("<初回受付番号>" & c(2) & "</初回受付番号>", kousei)
                    Assert.Contains("<添付書類ファイル名称>" & c(3) & "</添付書類ファイル名称>", kousei)
                    Assert.NotNull(zip.GetEntry(c(0) & "/" & c(3)))
                    If c(4) <> "" Then Assert.NotNull(zip.GetEntry(c(0) & "/" & c(4)))
                Next
                Assert.Null(zip.GetEntry("4950000020415000(3)/495000020415029955_01.xml"))
            End Using
        End Using
    End Sub

    ' Line A's certificate 2 (field 32) empty and certificate 3 (field 33) filled: every case is
    ' built, and a single-layout structure file is signed twice, the second time with certificate 3.
    <Fact>
    Public Sub ALaterCertificateAfterAnEmptyOneSignsToo()
        Using r As ProgramRun = SampleRun()
            Dim dat As String = Path.Combine(r.Dir, "ikkatsubase2.dat")
            File.WriteAllText(dat, File.ReadAllText(dat).Replace("""CN=Ikkatsu Sample, O=Test, C=JP"",,,,,", """CN=Ikkatsu Sample, O=Test, C=JP"",,""CN=Ikkatsu Sample, O=Test, C=JP"",,,"), New UTF8Encoding(False))

            Assert.Equal(0, r.Run())
            Assert.Equal({"0,全申請書のZIPファイルを作成しました。,申請書 3 件作成"}, r.ErrorLines())
            Using zip As ZipArchive = ZipFile.OpenRead(Path.Combine(r.Dir, "ikkatsu2.zip"))
                Assert.Equal(2, Regex.Matches(Read(zip, "4950000005895000(1)/kousei.xml"), "<Signature ").Count)
            End Using
        End Using
    End Sub

    ' The first case's form left in RootData(1) by a run that did not end: the new form can't be
    ' moved onto it, so the run stops with -41 instead of zipping the old one.
    <Fact>
    Public Sub AFormLeftByAnEarlierRunIsNotZipped()
        Using r As ProgramRun = SampleRun()
            Directory.CreateDirectory(Path.Combine(r.Dir, "RootData(1)"))
            File.WriteAllText(Path.Combine(r.Dir, "RootData(1)", "495000005895005592_01.xml"), "<old/>")

            Assert.Equal(0, r.Run())
            Assert.StartsWith("-41,", r.ErrorLines()(0))
            Assert.False(File.Exists(Path.Combine(r.Dir, "ikkatsu2.zip")))
        End Using
    End Sub

    ' The structure file's signature holds: its value is the certificate's over the signed
    ' information, whose digests are those of the 構成情報 and of the files beside it in the ZIP.
    Private Shared Sub AssertSigned(ByVal zip As ZipArchive, ByVal name As String)
        Dim doc As New XmlDocument()
        doc.PreserveWhitespace = True
        doc.LoadXml(Read(zip, name).Replace(vbCrLf, vbLf))
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("ds", Dsig)
        Dim sig As XmlElement = CType(doc.SelectSingleNode("/DataRoot/署名情報/ds:Signature", ns), XmlElement)
        Assert.NotNull(sig)
        Dim cert As New X509Certificate2(Convert.FromBase64String(sig.SelectSingleNode("ds:KeyInfo/ds:X509Data/ds:X509Certificate", ns).InnerText))
        Assert.Equal("CN=Ikkatsu Sample, O=Test, C=JP", cert.Subject)
        Dim info As XmlElement = CType(sig.SelectSingleNode("ds:SignedInfo", ns), XmlElement)
        Dim rsa As RSACryptoServiceProvider = CType(cert.PublicKey.Key, RSACryptoServiceProvider)
        Assert.True(rsa.VerifyData(Canonical(info), "SHA256", Convert.FromBase64String(sig.SelectSingleNode("ds:SignatureValue", ns).InnerText)), name)

        Dim refs As XmlNodeList = info.SelectNodes("ds:Reference", ns)
        Assert.True(refs.Count >= 2, name)
        For Each ref As XmlElement In refs
            Dim uri As String = ref.GetAttribute("URI")
            Dim data As Byte()
            If uri.StartsWith("#") Then
                data = Canonical(CType(doc.SelectSingleNode("//*[@Id='" & System.Uri.UnescapeDataString(uri.Substring(1)) & "']"), XmlElement))
            Else
                Using s As Stream = zip.GetEntry(name.Split("/"c)(0) & "/" & uri).Open(), m As New MemoryStream()
                    s.CopyTo(m)
                    data = m.ToArray()
                End Using
            End If
            Assert.Equal(ref.SelectSingleNode("ds:DigestValue", ns).InnerText, Convert.ToBase64String(SHA256.Create().ComputeHash(data)))
        Next
    End Sub

    Private Shared Function Canonical(ByVal el As XmlElement) As Byte()
        Dim one As New XmlDocument()
        one.PreserveWhitespace = True
        one.AppendChild(one.ImportNode(el, True))
        Dim c14n As New XmlDsigC14NTransform()
        c14n.LoadInput(one)
        Using m As New MemoryStream()
            CType(c14n.GetOutput(GetType(Stream)), Stream).CopyTo(m)
            Return m.ToArray()
        End Using
    End Function

    Private Shared Function Read(ByVal zip As ZipArchive, ByVal name As String) As String
        Using s As New StreamReader(zip.GetEntry(name).Open(), New UTF8Encoding(False))
            Return s.ReadToEnd()
        End Using
    End Function

End Class
