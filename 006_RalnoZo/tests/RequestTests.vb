Imports System.Diagnostics
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml

' Puts a throw-away certificate "CN=RalnoZo Test" into Mono's CurrentUser My store with
' tests/make-test-cert.sh, once for the class, and names it by its Subject as the store reads it.
Public Class TestCertificate
    ''' <summary>
    ''' Set only by the fixture constructor to the Subject of a store certificate whose Subject
    ''' contains "CN=RalnoZo Test", spelled exactly as the store reports it, so CreateSig receives
    ''' that exact string; if several match, the last one enumerated wins, and if none match it
    ''' stays Nothing.
    ''' </summary>
    Public Shared Subject As String

    ''' <summary>
    ''' xUnit builds this fixture once, before the first test of RequestTests, so the script runs
    ''' once per test class, not once per test.
    ''' </summary>
    Public Sub New()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up one folder per pass from the test binary's folder; TrimEnd drops a trailing "/"
        ' so that GetDirectoryName really moves to the parent instead of returning the same
        ' folder.
        Do Until File.Exists(Path.Combine(dir, "tests", "make-test-cert.sh"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        ' Both the script path and the name argument are wrapped in double quotes, so paths
        ' containing spaces and the two-word "RalnoZo Test" each reach bash as a single argument.
        Dim psi As New ProcessStartInfo("bash", """" & Path.Combine(dir, "tests", "make-test-cert.sh") & """ ""RalnoZo Test""")
        psi.UseShellExecute = False
        Using p As Process = Process.Start(psi)
            p.WaitForExit()
            ' A nonzero exit from the script fails the fixture, and with it every test in the
            ' class.
            Assert.Equal(0, p.ExitCode)
        End Using
        Dim store As New X509Store("My", StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)
        For Each cert As X509Certificate2 In store.Certificates
            If cert.Subject.Contains("CN=RalnoZo Test") Then Subject = cert.Subject
        Next
        store.Close()
    End Sub
End Class

Public Class RequestTests
    Implements IClassFixture(Of TestCertificate)

    ' Builds, signs and attaches the signature the way HttpUser / HttpSignature* do, then reads the
    ' sent text back as the server would.
    Private Shared Function SignAndSend(builder As XmlBaseS, sigDate As String) As XmlDocument
        ' Signing comes first and attaching second; both return 0 on success, and
        ' UnknownCertificateFailsSignAndAttach shows that XmlSigAdd also fails when CreateSig did.
        Assert.Equal(0, builder.CreateSig(TestCertificate.Subject, sigDate))
        Assert.Equal(0, builder.XmlSigAdd())
        Dim sent As New XmlDocument()
        ' Keeping whitespace means the reloaded document is checked as it was written, without
        ' whitespace being dropped.
        sent.PreserveWhitespace = True
        ' Reparsing OuterXml, rather than using builder.xDocument directly, tests the serialized
        ' text a receiver would actually get.
        sent.LoadXml(builder.xDocument.OuterXml)
        Return sent
    End Function

    <Fact>
    Public Sub SignedRequestsCarryAVerifyingSignatureOverApplData()
        Dim user As New XmlUserS
        Assert.Equal(0, user.XmlCreate(New DataRootUser With {.ApplData_Id = "ApplData", .ApplData_UserID = "user01"}))
        Dim append As New XmlSignatureAppendS
        Assert.Equal(0, append.XmlCreate(New DataRootSignatureAppend With {.ApplData_Id = "ApplData", .ApplData_UserID = "user01", .ApplData_AddX509Certificate = "QUJD"}))
        Dim update As New XmlSignatureUpdateS
        Assert.Equal(0, update.XmlCreate(New DataRootSignatureUpdate With {.ApplData_Id = "ApplData", .ApplData_UserID = "user01", .ApplData_X509Certificate = "REVG"}))
        Dim delete As New XmlSignatureDeleteS
        Assert.Equal(0, delete.XmlCreate(New DataRootSignatureDelete With {.ApplData_Id = "ApplData", .ApplData_UserID = "user01", .ApplData_DelX509Certificate = "R0hJ"}))

        ' Each entry pairs a built request with the exact ApplData markup expected for it; the
        ' base64 certificate values come through unchanged in that markup.
        Dim cases = New Object() {
            New Object() {user, "<ApplData Id=""ApplData""><UserID>user01</UserID></ApplData>"},
            New Object() {append, "<ApplData Id=""ApplData""><UserID>user01</UserID><AddX509Certificate>QUJD</AddX509Certificate></ApplData>"},
            New Object() {update, "<ApplData Id=""ApplData""><UserID>user01</UserID><X509Certificate>REVG</X509Certificate></ApplData>"},
            New Object() {delete, "<ApplData Id=""ApplData""><UserID>user01</UserID><DelX509Certificate>R0hJ</DelX509Certificate></ApplData>"}}

        For Each c As Object() In cases
            Dim sent As XmlDocument = SignAndSend(CType(c(0), XmlBaseS), "ID20261215120000123")
            Assert.Equal("utf-8", CType(sent.FirstChild, XmlDeclaration).Encoding)
            Dim root As XmlElement = sent.DocumentElement
            Assert.Equal("DataRoot", root.Name)
            ' Exactly two children are expected, ApplData first and Signature last; a stray
            ' whitespace node would also break this count.
            Assert.Equal(2, root.ChildNodes.Count)
            ' OuterXml is compared as a string, so element order, attribute quoting and the
            ' absence of extra whitespace all count.
            Assert.Equal(CStr(c(1)), root.FirstChild.OuterXml)

            ' The Signature is DataRoot's last child, with the given Id, C14N, one SHA-256
            ' reference to #ApplData and the signer's certificate in KeyInfo.
            Dim sigElem As XmlElement = CType(root.LastChild, XmlElement)
            Assert.Equal("Signature", sigElem.LocalName)
            Assert.Equal(SignedXml.XmlDsigNamespaceUrl, sigElem.NamespaceURI)
            Assert.Equal("ID20261215120000123", sigElem.GetAttribute("Id"))

            ' The SignedXml is built over the whole document so that the "#ApplData" reference
            ' resolves to the element whose Id attribute is "ApplData".
            Dim signed As New SignedXml(sent)
            signed.LoadXml(sigElem)
            Assert.Equal(SignedXml.XmlDsigC14NTransformUrl, signed.SignedInfo.CanonicalizationMethod)
            Assert.Equal(1, signed.SignedInfo.References.Count)
            Dim ref As Reference = CType(signed.SignedInfo.References(0), Reference)
            Assert.Equal("#ApplData", ref.Uri)
            Assert.Equal(EncryptedXml.XmlEncSHA256Url, ref.DigestMethod)
            Dim certs As New List(Of X509Certificate2)
            ' The cast throws for any KeyInfo clause that is not X509Data, so the test also
            ' requires KeyInfo to hold only X509Data clauses.
            For Each clause As KeyInfoClause In signed.KeyInfo
                For Each cert As X509Certificate In CType(clause, KeyInfoX509Data).Certificates
                    certs.Add(New X509Certificate2(cert))
                Next
            Next
            Assert.Equal(TestCertificate.Subject, Assert.Single(certs).Subject)
            ' With True, only the signature is checked against the certificate's public key and
            ' the chain is not built, which lets the self-signed test certificate pass.
            Assert.True(signed.CheckSignature(certs(0), True))

            ' A changed ApplData no longer verifies.
            root.FirstChild.FirstChild.InnerText = "user02"
            ' A fresh SignedXml is loaded from the same element, so verification runs again
            ' against the edited document.
            Dim tampered As New SignedXml(sent)
            tampered.LoadXml(sigElem)
            Assert.False(tampered.CheckSignature(certs(0), True))
        Next
    End Sub

    <Fact>
    Public Sub UnknownCertificateFailsSignAndAttach()
        Dim user As New XmlUserS
        ' The return value is not asserted here; only the signing steps below are under test.
        user.XmlCreate(New DataRootUser With {.ApplData_Id = "ApplData", .ApplData_UserID = "user01"})
        ' A subject that no store certificate has gives -2 from CreateSig, and -2 again from
        ' XmlSigAdd.
        Assert.Equal(-2, user.CreateSig("C=JP, O=Test, CN=Nobody", "ID1"))
        Assert.Equal(-2, user.XmlSigAdd())
        ' After the failed attach, DataRoot holds only its ApplData child and no Signature.
        Assert.Equal(1, user.xDocument.DocumentElement.ChildNodes.Count)
    End Sub

    <Fact>
    Public Sub AccessKeyRequestsHaveTheirBodyLayout()
        Dim apply As New XmlApplyS
        Assert.Equal(0, apply.XmlCreate(New DataRootApply With {.ApplData_Upload_FileName = "a.zip", .ApplData_Upload_FileData = "UEsD"}))
        Dim withdrawal As New XmlWithdrawalS
        Assert.Equal(0, withdrawal.XmlCreate(New DataRootWithdrawal With {.ApplData_ArriveID = "A1", .ApplData_Upload_FileData = "UEsD"}))
        Dim partamend As New XmlPartamendS
        Assert.Equal(0, partamend.XmlCreate(New DataRootPartamend With {.ApplData_ArriveID = "A1", .ApplData_Target_BasicFormFlag = "1", .ApplData_Target_AttachedFlag = "0", .ApplData_Upload_FileData = "UEsD"}))
        Dim verify As New XmlVerifyS
        Assert.Equal(0, verify.XmlCreate(New DataRootVerify With {.ApplData_ArriveID = "A1", .ApplData_Upload_FileName = "d.zip", .ApplData_Upload_FileData = "UEsD", .ApplData_Upload_SigVerificationXMLFileName = "s.xml"}))
        Dim completed As New XmlOfficialDocumentCompletedS
        Assert.Equal(0, completed.XmlCreate(New DataRootOfficialDocumentCompleted With {.ApplData_ArriveID = "A1", .ApplData_NoticeSubID = "2"}))

        ' The declaration must match exactly, including the lowercase "utf-8".
        Dim decl As String = "<?xml version=""1.0"" encoding=""utf-8""?>"
        ' These bodies are compared unsigned: ApplData has no Id attribute and DataRoot has no
        ' Signature, and each string fixes the order of that request's elements.
        Assert.Equal(decl & "<DataRoot><ApplData><Upload><FileName>a.zip</FileName><FileData>UEsD</FileData></Upload></ApplData></DataRoot>", apply.xDocument.OuterXml)
        Assert.Equal(decl & "<DataRoot><ApplData><ArriveID>A1</ArriveID><Upload><FileData>UEsD</FileData></Upload></ApplData></DataRoot>", withdrawal.xDocument.OuterXml)
        Assert.Equal(decl & "<DataRoot><ApplData><ArriveID>A1</ArriveID><Target><BasicFormFlag>1</BasicFormFlag><AttachedFlag>0</AttachedFlag></Target><Upload><FileData>UEsD</FileData></Upload></ApplData></DataRoot>", partamend.xDocument.OuterXml)
        Assert.Equal(decl & "<DataRoot><ApplData><ArriveID>A1</ArriveID><Upload><FileName>d.zip</FileName><FileData>UEsD</FileData><SigVerificationXMLFileName>s.xml</SigVerificationXMLFileName></Upload></ApplData></DataRoot>", verify.xDocument.OuterXml)
        Assert.Equal(decl & "<DataRoot><ApplData><ArriveID>A1</ArriveID><NoticeSubID>2</NoticeSubID></ApplData></DataRoot>", completed.xDocument.OuterXml)
    End Sub
End Class
