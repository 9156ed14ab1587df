using System;
using LorneTro;

namespace LorneTroExample
{
    /// <summary>
    /// Example: signs kousei.xml (a small 構成情報 document naming one attached file, tenpu.txt)
    /// with the certificate in the CurrentUser "My" store whose Subject is given, and writes the
    /// signed document to signed.xml. Run it from its folder.
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            var subject = args.Length > 0 ? args[0] : "CN=LorneTro Example, O=Test, C=JP";
            var sigDate = "ID" + DateTime.Now.ToString("yyyyMMddHHmmss");
            var ret = new LANRAVOCreateSig().a(subject, sigDate, "signed.xml", "kousei.xml", new[] { "tenpu.txt" });
            Console.WriteLine(ret == 0 ? "signed.xml written" : "LANRAVOCreateSig.a returned " + ret);
            return ret;
        }
    }
}
