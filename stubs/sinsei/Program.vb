Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml

' Stand-in for sinsei.exe, the program 一括申請処理2 starts (Shell "<appdir>\sinsei.exe", no
' arguments, the program's folder current) to make a signature value. It signs WKdata\dig.txt, the
' signed information diflmk wrote, with the private key of the certificate in WKdata\shou.txt (found
' in the CurrentUser "My" store), by the signature method the signed information names (RSA with
' SHA-256 or SHA-1), and writes the value (base64) to WKdata\sigdt.txt. WKdata\siglog.txt gets
' "ok", or "ng" and the reason on the next line.
Module Program

    Function Main() As Integer
        Dim work As String = Path.Combine(Directory.GetCurrentDirectory(), "WKdata")
        Dim status As String
        Try
            Dim data() As Byte = File.ReadAllBytes(Path.Combine(work, "dig.txt"))
            Dim info As New XmlDocument()
            info.Load(New MemoryStream(data))
            Dim method As String = CType(info.GetElementsByTagName("SignatureMethod", "http://www.w3.org/2000/09/xmldsig#")(0), XmlElement).GetAttribute("Algorithm")
            Dim hashName As String = If(method.EndsWith("sha256"), "SHA256", "SHA1")
            Dim cert As New X509Certificate2(Convert.FromBase64String(File.ReadAllText(Path.Combine(work, "shou.txt")).Trim()))
            Dim key As AsymmetricAlgorithm = Nothing
            Dim store As New X509Store("My", StoreLocation.CurrentUser)
            store.Open(OpenFlags.ReadOnly)
            For Each c As X509Certificate2 In store.Certificates
                If c.Thumbprint = cert.Thumbprint AndAlso c.HasPrivateKey Then key = c.PrivateKey
            Next
            store.Close()
            If key Is Nothing Then
                status = "ng" & vbCrLf & "証明書の秘密鍵が見つかりません（" & cert.Subject & "）"
            Else
                Dim formatter As New RSAPKCS1SignatureFormatter(key)
                formatter.SetHashAlgorithm(hashName)
                Dim hash As HashAlgorithm = If(hashName = "SHA256", CType(SHA256.Create(), HashAlgorithm), SHA1.Create())
                File.WriteAllText(Path.Combine(work, "sigdt.txt"), Convert.ToBase64String(formatter.CreateSignature(hash.ComputeHash(data))))
                status = "ok" & vbCrLf
            End If
        Catch ex As Exception
            status = "ng" & vbCrLf & ex.Message
        End Try
        File.WriteAllText(Path.Combine(work, "siglog.txt"), status, New UTF8Encoding(False))
        Return If(status.StartsWith("ok"), 0, 1)
    End Function

End Module
