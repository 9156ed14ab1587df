/*
 * Signs an XML file with an XML signature made from a certificate in the current user's personal
 * store, then writes the file back to disk with the signature added. The entry method a calls
 * CreateSig. CreateSig finds the certificate through GetX509, loads the input into xDocument,
 * signs one element of the document by id plus each listed attachment file, and leaves the result
 * in xSigElement. When that returns 0, a wraps a copy of xSigElement in a new element under the
 * document root and saves the document as UTF-8. CreateSig must run first because it fills both
 * shared properties. Exceptions are swallowed and reported as -2.
 */
using System;
using System.IO;
using System.IO.IsolatedStorage;
using System.Security;
using System.Security.Permissions;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using RalnoZo;
using System.Xml;
using System.Xml.Schema;
using System.Web;
using System.IO.Compression;
using System.Net.Sockets;
using System.Text;

namespace LorneTro
{
    public class LANRAVOCreateSig
    {
  
        /// <summary>
        /// Holds the document that CreateSig loads and a later extends and saves.
        /// </summary>
        private XmlDocument _xDocument;
        public XmlDocument xDocument
        {
            get { return _xDocument; }
            set { _xDocument = value; }
        }

        private XmlElement _xDataSig;
        public XmlElement xDataSig
        {
            get { return _xDataSig; }
            set { _xDataSig = value; }
        }

        private XmlElement _xSigElement;
        public XmlElement xSigElement
        {
            get { return _xSigElement; }
            set { _xSigElement = value; }
        }

        /// <summary>
        /// Fname2 is the input XML, Fname1 the output path, Fname3 the attachment names and sigDate
        /// the Signature Id. Returns CreateSig's code, or -2 if saving fails. The output is written
        /// only when signing returned 0.
        /// </summary>
        public int a(string sigkey,string sigDate, string Fname1, string Fname2, string[] Fname3 )
        {
            var retValue = -1;
            try
            {
                var ret = CreateSig(sigkey, sigDate, Fname2, Fname3);
                if (ret == 0)
                {
                    var xWkSigElement = xDocument.CreateElement("署名情報");
                    xWkSigElement.AppendChild(xDocument.ImportNode(xSigElement, true));
                    xDocument.DocumentElement.AppendChild(xDocument.ImportNode(xWkSigElement, true));
                    var encoding = new System.Text.UTF8Encoding();
                    //文書ファイル＋署名情報
                    var sw = new StreamWriter(Fname1, false, encoding);
                    xDocument.Save(sw);
                    sw.Dispose();
                    sw = null;
                    encoding = null;
                }

                retValue = ret;
            }
            catch (Exception ex)
            {

                // Records the exception in the Visual Basic Err object and clears it again, so the
                // exception goes no further and only the -2 code remains.
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                retValue = -2;

                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }


            return retValue;
        }





        private int CreateSig(string sigkey, string sigDate, string Fname2, string[] Fname3)
        {

            CspParameters cspParams = new CspParameters();
            var retValue = -1;

            try
            {
                X509Certificate2 x509 = default(X509Certificate2);
                // The return code is not checked. If no subject matches, x509 stays null, the next
                // property access throws, and the method returns -2.
                GetX509(sigkey, ref x509);

                // Maps the rsa-sha256 URI to the description type so that SignedXml can create it
                // both when signing and when checking.
                CryptoConfig.AddAlgorithm(typeof(LANRAVOSha.RSAPKCS1SHA256SignatureDescription), new[] { "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256" });


                xDocument = new XmlDocument();
                // Whitespace is kept so the saved file has the same canonical bytes that the
                // digests were computed over.
                xDocument.PreserveWhitespace = true;
                xDocument.Load(Fname2);

                LANRAVOSignedXml signedXml = new LANRAVOSignedXml(xDocument);
                signedXml.Signature.Id = sigDate;
                signedXml.SignedInfo.CanonicalizationMethod = SignedXml.XmlDsigC14NTransformUrl;

                // SHA-256 URIs are set only for certificates whose algorithm name is exactly
                // sha256RSA. Otherwise the SignedXml defaults stay.
                if (x509.SignatureAlgorithm.FriendlyName == "sha256RSA")
                {
                    signedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256";
                }

                Reference remoteReference = new Reference();
                // This id is percent-encoded. It resolves through the URL-decoding fallback in
                // LANRAVOSignedXml.GetIdElement.
                remoteReference.Uri = "#%E6%A7%8B%E6%88%90%E6%83%85%E5%A0%B1";

                // The referenced element is canonicalized before its digest is taken.
                remoteReference.AddTransform(new XmlDsigC14NTransform());
                if (x509.SignatureAlgorithm.FriendlyName == "sha256RSA")
                {
                    remoteReference.DigestMethod = "http://www.w3.org/2001/04/xmlenc#sha256";
                }

                signedXml.AddReference(remoteReference);

                // Each attachment gets a detached reference. With an empty array, only the element
                // reference is signed.
                for (int i = 0, loopTo = Fname3.Length - 1; i <= loopTo; i++)
                {

                    // Mono's SignedXml resolves no file URI, so the attachment is read here, a relative
                    // name from the document's folder as .NET resolves it; the URI stays the name.
                    Reference remoteReference2 = new Reference(File.OpenRead(new Uri(new Uri(xDocument.BaseURI), Fname3[i]).LocalPath));
                    remoteReference2.Uri = Fname3[i];
                    if (x509.SignatureAlgorithm.FriendlyName == "sha256RSA")
                    {
                        remoteReference2.DigestMethod = "http://www.w3.org/2001/04/xmlenc#sha256";
                    }
                    signedXml.SignedInfo.AddReference(remoteReference2);
                }

                // The cast throws if the key is not an RSACryptoServiceProvider, which ends in -2.
                // The new provider reopens the same key container by name and key number, with
                // provider type 24, and that provider does the signing.
                RSACryptoServiceProvider csp = (RSACryptoServiceProvider)x509.PrivateKey;
                cspParams = new CspParameters();
                cspParams.ProviderName = "";
                cspParams.ProviderType = 24;
                cspParams.KeyNumber = (int)csp.CspKeyContainerInfo.KeyNumber;
                cspParams.KeyContainerName = csp.CspKeyContainerInfo.KeyContainerName;
                RSACryptoServiceProvider rsaProvider = new RSACryptoServiceProvider(cspParams);
                signedXml.SigningKey = rsaProvider;

                KeyInfo keyInfo = new KeyInfo();
                // Embeds the certificate so a verifier can take the public key from the signature
                // itself.
                keyInfo.AddClause(new KeyInfoX509Data(x509));
                signedXml.KeyInfo = keyInfo;

                signedXml.ComputeSignature();
                xSigElement = signedXml.GetXml();
                // Prints whether the new signature verifies. The result does not change the return
                // code.
                Console.WriteLine(signedXml.CheckSignature());

                x509 = null;
                signedXml = null;
                remoteReference = null;
                cspParams = null;
                csp = null;
                rsaProvider = null;
                keyInfo = null;

                retValue = 0;
            }
            catch (Exception ex)
            {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                retValue = -2;

                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }


            return retValue;

        }



        /// <summary>
        /// Sets x509 to the first certificate in the store whose Subject equals sigkey and returns
        /// 0. Returns -1 with x509 unchanged when nothing matches, and -2 on an exception.
        /// </summary>
        private int GetX509(string sigkey, ref X509Certificate2 x509)
        {

            int retValue = -1;

            try
            {

                X509Store store = new X509Store("My", StoreLocation.CurrentUser);

                // OpenExistingOnly makes a missing store throw instead of creating it.
                store.Open(OpenFlags.OpenExistingOnly);


                X509Certificate2Collection collection = new X509Certificate2Collection();
                store.AddRange(collection);

                foreach (X509Certificate2 cert in store.Certificates)
                {
                    // Exact ordinal comparison of the full distinguished name, so spacing or case
                    // differences do not match.
                    if (cert.Subject == sigkey)
                    {
                        x509 = cert;
                        retValue = 0;
                        break;
                    }
                }

                store.RemoveRange(collection);
                store.Close();
                store = null;
                collection = null;

            }
            catch (Exception ex)
            {
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                retValue = -2;

                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }

            return retValue;
        }




    }
}
