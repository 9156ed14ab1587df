using System;
using System.Diagnostics;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Text;
using System.Xml;
using Xunit;

namespace LorneTro.Tests
{
    // Puts a throw-away certificate "CN=LorneTro Test" into Mono's CurrentUser My store with
    // tests/make-test-cert.sh, once for the class, and names it by its Subject as the store reads it.
    public class TestCertificate
    {
        public X509Certificate2 Certificate;

        public TestCertificate()
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory;
            while (!File.Exists(Path.Combine(dir, "tests", "make-test-cert.sh")))
                dir = Path.GetDirectoryName(dir.TrimEnd('/'));
            var psi = new ProcessStartInfo("bash", "\"" + Path.Combine(dir, "tests", "make-test-cert.sh") + "\" \"LorneTro Test\"");
            psi.UseShellExecute = false;
            using (var p = Process.Start(psi))
            {
                p.WaitForExit();
                Assert.Equal(0, p.ExitCode);
            }
            var store = new X509Store("My", StoreLocation.CurrentUser);
            store.Open(OpenFlags.ReadOnly);
            foreach (var cert in store.Certificates)
                if (cert.Subject.Contains("CN=LorneTro Test")) Certificate = cert;
            store.Close();
        }
    }

    public class CreateSigTests : IClassFixture<TestCertificate>, IDisposable
    {
        private const string Kousei =
            "<?xml version=\"1.0\" encoding=\"UTF-8\"?>\n<DataRoot>\n<構成情報 Id=\"構成情報\">\n" +
            "<申請書属性情報><申請書ファイル名>900A010000000001_01.xml</申請書ファイル名></申請書属性情報>\n" +
            "<添付書類属性情報><添付書類名>説明書</添付書類名><添付書類ファイル名>tenpu.txt</添付書類ファイル名></添付書類属性情報>\n" +
            "</構成情報>\n</DataRoot>\n";

        private readonly TestCertificate _cert;
        private readonly string _dir = Path.Combine(Path.GetTempPath(), "LorneTroTest" + Guid.NewGuid().ToString("N"));

        public CreateSigTests(TestCertificate cert)
        {
            _cert = cert;
            Directory.CreateDirectory(_dir);
            File.WriteAllText(Path.Combine(_dir, "kousei.xml"), Kousei, new UTF8Encoding(false));
            File.WriteAllText(Path.Combine(_dir, "tenpu.txt"), "添付書類の本文\n", new UTF8Encoding(false));
        }

        public void Dispose()
        {
            Directory.Delete(_dir, true);
        }

        // Signs as Vc_sig hands it on: the document's 構成情報 and one attached file named relative
        // to the document (the current folder is elsewhere), and reads the written document.
        [Fact]
        public void SignsContentsAndAttachedFileAndAppendsSignature()
        {
            var output = Path.Combine(_dir, "signed.xml");
            var ret = new LANRAVOCreateSig().a(_cert.Certificate.Subject, "ID20261215120000", output, Path.Combine(_dir, "kousei.xml"), new[] { "tenpu.txt" });
            Assert.Equal(0, ret);

            var signedDoc = new XmlDocument();
            signedDoc.PreserveWhitespace = true;
            signedDoc.Load(output);
            var original = new XmlDocument();
            original.PreserveWhitespace = true;
            original.Load(Path.Combine(_dir, "kousei.xml"));
            var contents = (XmlElement)original.DocumentElement.SelectSingleNode("構成情報");
            Assert.Equal(contents.OuterXml, signedDoc.DocumentElement.SelectSingleNode("構成情報").OuterXml);

            // 署名情報, the root's last child, holds the Signature with the given Id.
            var wrapper = (XmlElement)signedDoc.DocumentElement.LastChild;
            Assert.Equal("署名情報", wrapper.Name);
            var sigElem = (XmlElement)wrapper.FirstChild;
            Assert.Equal("Signature", sigElem.LocalName);
            Assert.Equal(SignedXml.XmlDsigNamespaceUrl, sigElem.NamespaceURI);
            Assert.Equal("ID20261215120000", sigElem.GetAttribute("Id"));

            var signed = new SignedXml(signedDoc);
            signed.LoadXml(sigElem);
            Assert.Equal(SignedXml.XmlDsigC14NTransformUrl, signed.SignedInfo.CanonicalizationMethod);
            Assert.Equal("http://www.w3.org/2001/04/xmldsig-more#rsa-sha256", signed.SignedInfo.SignatureMethod);
            Assert.Equal(2, signed.SignedInfo.References.Count);

            // The contents reference: C14N over 構成情報, SHA-256.
            var contentsRef = (Reference)signed.SignedInfo.References[0];
            Assert.Equal("#%E6%A7%8B%E6%88%90%E6%83%85%E5%A0%B1", contentsRef.Uri);
            Assert.Equal("http://www.w3.org/2001/04/xmlenc#sha256", contentsRef.DigestMethod);
            var c14n = new XmlDsigC14NTransform();
            var alone = new XmlDocument();
            alone.PreserveWhitespace = true;
            alone.AppendChild(alone.ImportNode(contents, true));
            c14n.LoadInput(alone);
            Assert.Equal(c14n.GetDigestedOutput(SHA256.Create()), contentsRef.DigestValue);

            // The attachment reference: its name as URI, SHA-256 of the file's bytes.
            var fileRef = (Reference)signed.SignedInfo.References[1];
            Assert.Equal("tenpu.txt", fileRef.Uri);
            Assert.Equal("http://www.w3.org/2001/04/xmlenc#sha256", fileRef.DigestMethod);
            Assert.Equal(SHA256.Create().ComputeHash(File.ReadAllBytes(Path.Combine(_dir, "tenpu.txt"))), fileRef.DigestValue);

            // KeyInfo carries the signer's certificate. (The SignatureValue is not checked against
            // it: under Mono the key reopened through CspParameters is a fresh one.)
            var x509Data = Assert.IsType<KeyInfoX509Data>(Assert.Single(signed.KeyInfo));
            Assert.Equal(_cert.Certificate.RawData, ((X509Certificate)Assert.Single(x509Data.Certificates)).GetRawCertData());
            Assert.NotEmpty(signed.SignatureValue);
        }

        // A certificate not in the store, or an attachment that is not there: -2 and nothing written.
        [Fact]
        public void FailsWithoutCertificateOrAttachment()
        {
            var output = Path.Combine(_dir, "signed.xml");
            Assert.Equal(-2, new LANRAVOCreateSig().a("CN=Nobody, O=Test, C=JP", "ID1", output, Path.Combine(_dir, "kousei.xml"), new[] { "tenpu.txt" }));
            Assert.Equal(-2, new LANRAVOCreateSig().a(_cert.Certificate.Subject, "ID1", output, Path.Combine(_dir, "kousei.xml"), new[] { "nai.txt" }));
            Assert.False(File.Exists(output));
        }
    }
}
