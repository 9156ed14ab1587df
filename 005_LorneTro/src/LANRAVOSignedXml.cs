/*
 * A failed id lookup is retried with the URL-decoded id, so a percent-encoded same-document
 * reference finds the element whose id is the decoded text.
 */
using System.Security.Cryptography.Xml;
using System.Xml;

namespace LorneTro
{
    public class LANRAVOSignedXml : SignedXml
    {
        public LANRAVOSignedXml(XmlDocument document) : base(document)
        {
        }

        public override XmlElement GetIdElement(XmlDocument document, string idValue)
        {
            XmlElement xmlElement = base.GetIdElement(document, idValue);
            if (xmlElement is null)
                xmlElement = base.GetIdElement(document, System.Web.HttpUtility.UrlDecode(idValue));

            return xmlElement;
        }
    }
}
