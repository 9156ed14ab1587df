using System.Security.Cryptography;

namespace LorneTro
{
    /// <summary>
    /// SHA-256 support for LANRAVOCreateSig's signatures.
    /// </summary>
    public class LANRAVOSha
    {
        /// <summary>
        /// RSA PKCS#1 v1.5 with SHA-256, registered by LANRAVOCreateSig for the rsa-sha256 URI so
        /// SignedXml can sign and check with that signature method.
        /// </summary>
        public class RSAPKCS1SHA256SignatureDescription : SignatureDescription
        {
            public RSAPKCS1SHA256SignatureDescription()
            {
                KeyAlgorithm = typeof(RSACryptoServiceProvider).FullName;
                DigestAlgorithm = typeof(SHA256Managed).FullName;
                FormatterAlgorithm = typeof(RSAPKCS1SignatureFormatter).FullName;
                DeformatterAlgorithm = typeof(RSAPKCS1SignatureDeformatter).FullName;
            }

            public override AsymmetricSignatureFormatter CreateFormatter(AsymmetricAlgorithm key)
            {
                var formatter = new RSAPKCS1SignatureFormatter(key);
                formatter.SetHashAlgorithm("SHA256");
                return formatter;
            }

            public override AsymmetricSignatureDeformatter CreateDeformatter(AsymmetricAlgorithm key)
            {
                var deformatter = new RSAPKCS1SignatureDeformatter(key);
                deformatter.SetHashAlgorithm("SHA256");
                return deformatter;
            }
        }
    }
}
