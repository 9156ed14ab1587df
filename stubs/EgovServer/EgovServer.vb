' EgovServer: stand-in for the e-Gov electronic application API server (the government's, not to be had
' here). It answers the calls 003_TalroTia makes on a loopback port.
'
' Usage: mono EgovServer.exe <port>
'   Listens on http://127.0.0.1:<port>/ until stopped; the part of the path before "1/" is free, so
'   TalroTia.ini's [EGOV] URL=http://127.0.0.1:<port>/shinsei/ reaches it. Everything is kept in memory;
'   one line per request goes to the console. Replies are <DataRoot><Result><Code/><Message/></Result>
'   <ApplData>…</ApplData></DataRoot>: Code 0 is success; a refusal has the HTTP status as its Code and
'   says why in Message.
'
' What it checks and keeps:
' - 1, 2, 21, 22, 23: the body's <ApplData Id="ApplData"> must carry a valid XML signature (one reference,
'   #ApplData) with its X509 certificate. 1 registers a new UserID with that certificate. 2 logs in only a
'   certificate registered for that UserID and hands out a fresh access key. 21 (signed by a registered
'   certificate) adds AddX509Certificate; 22 (signed by the new certificate) puts it in the place of the
'   registered X509Certificate; 23 (signed by a registered certificate) removes DelX509Certificate.
' - Every call but 20 needs an x-eGovAPI-SoftwareID header. Every 1/access call needs an
'   x-eGovAPI-AccessKey handed out by 2 (20: the AccessKey form field), and sees only its user's sends
'   and applications: an unknown send number, arrive ID or notice is refused.
' - 3: the upload is a ZIP. It is kept under a new send number, and each top-level folder in it (a case
'   folder) becomes one application with a new arrive ID, its procedure name and its applicant's names
'   (申請者連絡先情報/申請者情報: 氏名, 法人団体名, 部門名) read from the folder's management file (the XML
'   holding 構成情報/管理情報). A folder without one is an error of the
'   send: an Error item, and ErrorCount and ErrorFile (base64 of an HTML error report) in 4 and 5.
' - 7 withdraws (取下げ済), 9 re-submits (a new application under NewArriveID; the old one 再提出済),
'   10 and 11 answer the open amend request (審査中). Each needs a ZIP upload and adds a history row (6).
'   A withdrawn or re-submitted application takes none of them; 10 and 11 need an open amend request,
'   and 10 at least one of BasicFormFlag and AttachedFlag set to 1.
' - 15 checks every XML signature of the uploaded document: the ZIP entry SigVerificationXMLFileName, or
'   the upload itself when it is not a ZIP.
' Its own rule: each accepted application gets at once one amend request (notice 3), one official
' document (notice 1: an XML document signed with the stand-in's own key and certificate, made at start,
' in a ZIP), one comment (notice 2: a text file in a ZIP) and one payment item (1000 yen, due in 30 days).
' 14 and 17 mark the document downloaded and the comment read. 18 answers banks.xml (beside this program).
' 20, the payment form the browser posts, pays the item at a bank named in banks.xml and answers a page.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml

Module Program
    Const Ministry As String = "e-Gov stand-in"
    Const Fee As String = "1000"
    Const Facility As String = "00001"

    Class User
        Public UserID As String
        Public Certs As New List(Of String)
        Public LastAuth As String
    End Class

    Class Send
        Public SendNumber, SendDate, UserID, FileName As String
        Public Zip As Byte()
        Public Apps As New List(Of App)
        Public Errors As New List(Of String())         ' folder, content
    End Class

    Class App
        Public ArriveID, UserID, Folder, ProcName, Applicant, Corporation, Department As String
        Public Status, StatusDate, ArriveDate As String
        Public History As New List(Of XElement)
        Public Uploads As New List(Of Byte())
        Public AmendRequested, AmendExpired, AmendCompleted As String
        Public DocZip, CommentZip As Byte()
        Public DocDate, DocDownloaded, CommentRead As String
        Public PayNumber, ConfirmNumber, PayExpired, PayDate, PayMemo As String
    End Class

    Class Refused : Inherits Exception
        Public Status As Integer
        Sub New(status As Integer, message As String)
            MyBase.New(message)
            Me.Status = status
        End Sub
    End Class

    Private Users As New Dictionary(Of String, User)
    Private Keys As New Dictionary(Of String, User)
    Private Sends As New List(Of Send)
    Private Apps As New Dictionary(Of String, App)
    Private Counter As Long
    Private OwnKey As New RSACryptoServiceProvider(2048)
    Private OwnCert As X509Certificate2

    Sub Main(args() As String)
        Dim port As Integer = CInt(args(0))
        Dim b As New Mono.Security.X509.X509CertificateBuilder(3)
        b.SerialNumber = BitConverter.GetBytes(Date.Now.Ticks)
        ' The certificate made here is self-signed, with the same issuer and subject, so no
        ' certification authority stands behind the official documents it signs; e-Gov's official
        ' documents are signed with government-issued certificates.
        b.IssuerName = "C=JP, O=Test, CN=e-Gov stand-in"
        b.SubjectName = b.IssuerName
        b.NotBefore = Date.Now.AddDays(-1)
        b.NotAfter = Date.Now.AddYears(1)
        b.SubjectPublicKey = OwnKey
        b.Hash = "SHA256"
        OwnCert = New X509Certificate2(b.Sign(OwnKey))

        Dim listener As New HttpListener
        ' Serves plain HTTP on the loopback address only, with no TLS, whereas the e-Gov
        ' electronic application API is reached over HTTPS.
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Console.WriteLine("EgovServer listening on http://127.0.0.1:" & port & "/")
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim status As Integer = 200, code As String = "0", message As String = "正常終了"
            Dim reply As Object = Nothing
            Try
                reply = Handle(ctx.Request)
            Catch ex As Refused
                status = ex.Status : code = CStr(ex.Status) : message = ex.Message
            Catch ex As Exception
                status = 500 : code = "500" : message = ex.Message
            End Try
            Dim text As String
            If TypeOf reply Is String Then
                ctx.Response.ContentType = "text/html; charset=utf-8"
                text = reply
            Else
                ctx.Response.ContentType = "application/xml; charset=utf-8"
                text = "<?xml version=""1.0"" encoding=""utf-8""?>" &
                    (<DataRoot><Result><Code><%= code %></Code><Message><%= message %></Message></Result><%= reply %></DataRoot>).ToString(SaveOptions.DisableFormatting)
            End If
            Dim bytes As Byte() = New UTF8Encoding(False).GetBytes(text)
            ctx.Response.StatusCode = status
            ctx.Response.ContentLength64 = bytes.Length
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
            ctx.Response.Close()
            Console.WriteLine(Date.Now.ToString("HH:mm:ss ") & ctx.Request.HttpMethod & " " & ctx.Request.RawUrl & " -> " & code & " " & message)
        Loop
    End Sub

    ' ---- routing ----
    Function Handle(req As HttpListenerRequest) As Object
        Dim i As Integer = req.RawUrl.IndexOf("/1/")
        If i < 0 Then Throw New Refused(404, "パスがありません: " & req.RawUrl)
        Dim path As String = Uri.UnescapeDataString(req.RawUrl.Substring(i + 3))
        Dim body As String = New StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd()
        Dim m As String = req.HttpMethod
        If m = "POST" AndAlso path = "access/payment" Then Return PaymentPage(body)
        If String.IsNullOrEmpty(req.Headers("x-eGovAPI-SoftwareID")) Then Throw New Refused(400, "x-eGovAPI-SoftwareID がありません")
        Dim doc As XmlDocument = Nothing
        If m = "POST" OrElse m = "PUT" Then
            doc = New XmlDocument With {.PreserveWhitespace = True}
            Try
                doc.LoadXml(body)
            Catch ex As XmlException
                Throw New Refused(400, "要求の XML を読めません: " & ex.Message)
            End Try
        End If

        Select Case m & " " & path
            Case "POST authentication/user" : Return UserRegister(doc)
            Case "POST authentication/login" : Return Login(doc)
            Case "POST authentication/certificate/append", "POST authentication/certificate/update",
                 "POST authentication/certificate/delete" : Return Certificate(path.Substring(27), doc)
        End Select

        Dim user As User = Nothing
        If Not Keys.TryGetValue(If(req.Headers("x-eGovAPI-AccessKey"), ""), user) Then Throw New Refused(401, "アクセスキーが無効です")
        Dim p() As String = path.Split("/"c)
        Dim name As String = p(1).Split(";"c)(0)
        Dim arg As String = If(p.Length > 2, p(2), "")
        Select Case m & " " & name
            Case "POST apply" : If p.Length = 2 Then Return Apply(user, doc)
            Case "GET apply"
                If p(1).Contains(";") Then Return SendList(user, p(1).Substring(p(1).IndexOf(";"c) + 1))
                If p.Length = 3 Then Return ApplyList(user, arg)
            Case "GET reference" : Return Reference(FindApp(user, arg))
            Case "POST withdrawal", "POST reamend", "POST partamend", "POST amendapply" : Return Change(user, name, doc)
            Case "GET amend" : Return Amend(FindApp(user, arg))
            Case "GET notice" : Return Notice(FindApp(user, arg))
            Case "GET officialdocument", "GET comment"
                If p.Length = 4 Then Return Download(FindApp(user, arg), name, p(3))
            Case "PUT officialdocument", "PUT comment" : Return Completed(user, name, doc)
            Case "POST officialdocument" : If arg = "verify" Then Return Verify(user, doc)
            Case "GET bank" : Return <ApplData><%= XElement.Load(BanksFile).Elements() %></ApplData>
            Case "GET payment" : Return Payment(FindApp(user, arg))
        End Select
        Throw New Refused(404, "パスがありません: " & m & " " & path)
    End Function

    ' ---- 1, 2, 21-23: users and certificates ----
    Function UserRegister(doc As XmlDocument) As XElement
        Dim cert As String = Signer(doc), id As String = Item(doc, "UserID")
        If id = "" Then Throw New Refused(400, "UserID がありません")
        If Users.ContainsKey(id) Then Throw New Refused(409, "利用者 " & id & " は登録済みです")
        Dim u As New User With {.UserID = id, .LastAuth = Stamp()}
        u.Certs.Add(cert)
        Users.Add(id, u)
        Return UserReply(u)
    End Function

    Function Login(doc As XmlDocument) As XElement
        Dim u As User = SignedUser(doc, Signer(doc))
        u.LastAuth = Stamp()
        Dim key As String = Guid.NewGuid().ToString("N")
        Keys.Add(key, u)
        Return <ApplData><UserID><%= u.UserID %></UserID><AccessKey><%= key %></AccessKey><LastAuthenticationDate><%= u.LastAuth %></LastAuthenticationDate></ApplData>
    End Function

    Function Certificate(kind As String, doc As XmlDocument) As XElement
        Dim signerCert As String = Signer(doc)
        If kind = "update" Then
            Dim u As User = FindUser(doc)
            Dim old As String = Norm(Item(doc, "X509Certificate"))
            If Not u.Certs.Contains(old) Then Throw New Refused(404, "X509Certificate は登録されていません")
            If u.Certs.Contains(signerCert) Then Throw New Refused(409, "署名の証明書は登録済みです")
            u.Certs(u.Certs.IndexOf(old)) = signerCert
            Return UserReply(u)
        End If
        Dim user As User = SignedUser(doc, signerCert)
        If kind = "append" Then
            Dim add As String = Norm(Item(doc, "AddX509Certificate"))
            If user.Certs.Contains(add) Then Throw New Refused(409, "AddX509Certificate は登録済みです")
            user.Certs.Add(add)
        Else
            If Not user.Certs.Remove(Norm(Item(doc, "DelX509Certificate"))) Then Throw New Refused(404, "DelX509Certificate は登録されていません")
        End If
        Return UserReply(user)
    End Function

    Function UserReply(u As User) As XElement
        Return <ApplData><UserID><%= u.UserID %></UserID><LastAuthenticationDate><%= u.LastAuth %></LastAuthenticationDate></ApplData>
    End Function

    Function FindUser(doc As XmlDocument) As User
        Dim u As User = Nothing
        If Not Users.TryGetValue(Item(doc, "UserID"), u) Then Throw New Refused(404, "利用者 " & Item(doc, "UserID") & " は登録されていません")
        Return u
    End Function

    ' The user named in the request, when cert is one of its registered certificates.
    Function SignedUser(doc As XmlDocument, cert As String) As User
        Dim u As User = FindUser(doc)
        If Not u.Certs.Contains(cert) Then Throw New Refused(401, "署名の証明書は利用者 " & u.UserID & " に登録されていません")
        Return u
    End Function

    ' The certificate (base64) of a valid signature over <ApplData Id="ApplData">.
    Function Signer(doc As XmlDocument) As String
        Dim sig As XmlElement = TryCast(doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl).Item(0), XmlElement)
        If sig Is Nothing Then Throw New Refused(401, "署名がありません")
        Dim sx As New SignedXml(doc)
        Dim cert As X509Certificate2 = Nothing
        Try
            sx.LoadXml(sig)
            cert = SignerCert(sx)
            If cert IsNot Nothing AndAlso sx.SignedInfo.References.Count = 1 AndAlso
               CType(sx.SignedInfo.References(0), Reference).Uri = "#ApplData" AndAlso sx.CheckSignature(cert, True) Then
                Return Convert.ToBase64String(cert.RawData)
            End If
        Catch ex As CryptographicException
        End Try
        Throw New Refused(401, "署名を検証できません")
    End Function

    Function SignerCert(sx As SignedXml) As X509Certificate2
        For Each clause As KeyInfoClause In sx.KeyInfo
            Dim xd As KeyInfoX509Data = TryCast(clause, KeyInfoX509Data)
            If xd IsNot Nothing AndAlso xd.Certificates IsNot Nothing AndAlso xd.Certificates.Count > 0 Then Return CType(xd.Certificates(0), X509Certificate2)
        Next
        Return Nothing
    End Function

    Function Norm(b64 As String) As String
        Try
            Return Convert.ToBase64String(New X509Certificate2(Convert.FromBase64String(b64)).RawData)
        Catch ex As Exception
            Throw New Refused(400, "証明書を読めません")
        End Try
    End Function

    ' ---- 3-6: sends and applications ----
    Function Apply(user As User, doc As XmlDocument) As XElement
        Dim s As New Send With {.SendNumber = NewNumber(10), .SendDate = Stamp(), .UserID = user.UserID,
                                .FileName = Item(doc, "FileName"), .Zip = Upload(doc)}
        Dim folders As New SortedDictionary(Of String, List(Of ZipArchiveEntry))
        Using z As ZipArchive = OpenZip(s.Zip)
            For Each e As ZipArchiveEntry In z.Entries
                Dim parts() As String = e.FullName.Replace("\"c, "/"c).Split("/"c)
                If parts.Length < 2 Then Continue For
                If Not folders.ContainsKey(parts(0)) Then folders.Add(parts(0), New List(Of ZipArchiveEntry))
                folders(parts(0)).Add(e)
            Next
            If folders.Count = 0 Then Throw New Refused(400, s.FileName & " に申請フォルダがありません")
            For Each f As KeyValuePair(Of String, List(Of ZipArchiveEntry)) In folders
                Dim kanri As XmlElement = ManagementInfo(f.Value)
                If kanri Is Nothing Then
                    s.Errors.Add({f.Key, "構成管理情報ファイル（構成情報/管理情報）がありません"})
                Else
                    Dim applicant As XmlNode = If(kanri.SelectSingleNode("申請者連絡先情報/申請者情報"), New XmlDocument)
                    s.Apps.Add(NewApp(user, f.Key, Item(kanri, "手続名称"), Item(applicant, "氏名"), Item(applicant, "法人団体名"), Item(applicant, "部門名")))
                End If
            Next
        End Using
        Sends.Add(s)
        Return <ApplData><SendNumber><%= s.SendNumber %></SendNumber><SendDate><%= s.SendDate %></SendDate>
                   <%= From e In s.Errors Select <Error><FileName><%= e(0) %></FileName><Content><%= e(1) %></Content></Error> %>
               </ApplData>
    End Function

    Function ManagementInfo(entries As List(Of ZipArchiveEntry)) As XmlElement
        ' kousei.xml first: the separate layout's structure files hold a 構成情報/管理情報 too.
        For Each e As ZipArchiveEntry In entries.OrderBy(Function(x) x.Name <> "kousei.xml")
            If Not e.Name.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Then Continue For
            Try
                Dim x As New XmlDocument
                Using st As Stream = e.Open()
                    x.Load(st)
                End Using
                For Each k As XmlElement In x.GetElementsByTagName("管理情報")
                    If k.ParentNode.Name = "構成情報" Then Return k
                Next
            Catch ex As XmlException
            End Try
        Next
        Return Nothing
    End Function

    ' A new application, with what the stand-in's rule gives each one.
    Function NewApp(user As User, folder As String, procName As String, applicant As String, corporation As String, department As String) As App
        Dim now As Date = Date.Now
        Dim a As New App With {.ArriveID = NewNumber(18), .UserID = user.UserID, .Folder = folder, .ProcName = procName,
                               .Applicant = applicant, .Corporation = corporation, .Department = department,
                               .ArriveDate = Stamp(), .AmendRequested = Stamp(), .AmendExpired = Stamp(now.AddDays(14)),
                               .DocDate = Stamp(), .PayNumber = NewNumber(16), .ConfirmNumber = NewNumber(6),
                               .PayExpired = Stamp(now.AddDays(30))}
        AddHistory(a, "申請者", "申請", "到達")
        AddHistory(a, "行政機関", "補正依頼", "補正待ち")
        AddHistory(a, "行政機関", "納付依頼", "補正待ち", True)
        a.DocZip = ZipOf(a.ArriveID & "_1.xml", OfficialDocument(a))
        a.CommentZip = ZipOf(a.ArriveID & "_2.txt", Encoding.UTF8.GetBytes(a.ProcName & "（到達番号 " & a.ArriveID & "）について補正をお願いします。" & vbCrLf))
        Apps.Add(a.ArriveID, a)
        Return a
    End Function

    Sub AddHistory(a As App, operatorType As String, processType As String, status As String, Optional pay As Boolean = False)
        a.Status = status
        a.StatusDate = Stamp()
        a.History.Add(<ApplyHistory><ApplyHistorySubID><%= a.History.Count + 1 %></ApplyHistorySubID><RegDate><%= a.StatusDate %></RegDate>
                          <OperatorType><%= operatorType %></OperatorType><ProcessType><%= processType %></ProcessType><ApplyStatus><%= status %></ApplyStatus>
                          <PayNumber><%= If(pay, a.PayNumber, "") %></PayNumber><PayStatus><%= If(pay, PayStatus(a), "") %></PayStatus>
                          <TotalFee><%= If(pay, Fee, "") %></TotalFee><PayExpiredDate><%= If(pay, a.PayExpired, "") %></PayExpiredDate></ApplyHistory>)
    End Sub

    Function OfficialDocument(a As App) As Byte()
        Dim x As New XmlDocument With {.PreserveWhitespace = True}
        x.LoadXml((<公文書><到達番号><%= a.ArriveID %></到達番号><手続名称><%= a.ProcName %></手続名称><発出者><%= Ministry %></発出者>
                      <本文><%= a.ProcName %>の申請（<%= a.ArriveDate %> 到達）を受け付けました。</本文></公文書>).ToString(SaveOptions.DisableFormatting))
        Dim sx As New SignedXml(x) With {.SigningKey = OwnKey}
        Dim r As New Reference("") With {.DigestMethod = SignedXml.XmlDsigSHA256Url}
        r.AddTransform(New XmlDsigEnvelopedSignatureTransform())
        sx.AddReference(r)
        sx.KeyInfo = New KeyInfo()
        sx.KeyInfo.AddClause(New KeyInfoX509Data(OwnCert))
        sx.ComputeSignature()
        x.DocumentElement.AppendChild(x.ImportNode(sx.GetXml(), True))
        Return Encoding.UTF8.GetBytes(x.OuterXml)
    End Function

    Function SendList(user As User, matrix As String) As XElement
        Dim found As IEnumerable(Of Send)
        If matrix.StartsWith("id=") Then
            found = {FindSend(user, matrix.Substring(3))}
        ElseIf matrix.StartsWith("date=") AndAlso matrix.Contains("-") Then
            Dim range() As String = matrix.Substring(5).Split("-"c)
            Dim from As String = range(0).PadRight(14, "0"c), upto As String = range(1).PadRight(14, "9"c)
            found = From s In Sends Let d = s.SendDate.Replace("/", "").Replace(" ", "").Replace(":", "")
                    Where s.UserID = user.UserID AndAlso d >= from AndAlso d <= upto Select s
        Else
            Throw New Refused(400, "id= または date=開始-終了 を指定してください")
        End If
        Return <ApplData><%= From s In found Select <PackageApply><SendNumber><%= s.SendNumber %></SendNumber><SendDate><%= s.SendDate %></SendDate>
                                                        <%= SendFields(s) %></PackageApply> %></ApplData>
    End Function

    Function ApplyList(user As User, sendNumber As String) As XElement
        Dim s As Send = FindSend(user, sendNumber)
        Return <ApplData><SendNumber><%= s.SendNumber %></SendNumber><%= SendFields(s) %></ApplData>
    End Function

    Function SendFields(s As Send) As IEnumerable(Of XElement)
        Dim list As New List(Of XElement) From {<ErrorCount><%= s.Errors.Count %></ErrorCount>, <ErrorFile><%= ErrorReport(s) %></ErrorFile>,
                                               <ApplyCount><%= s.Apps.Count %></ApplyCount>}
        For n As Integer = 0 To s.Apps.Count - 1
            Dim a As App = s.Apps(n)
            list.Add(<Apply><No><%= n + 1 %></No><ArriveID><%= a.ArriveID %></ArriveID><MinistryName><%= Ministry %></MinistryName>
                         <ProcName><%= a.ProcName %></ProcName><ProcFolderName><%= a.Folder %></ProcFolderName><ApplicantName><%= a.Applicant %></ApplicantName>
                         <CorporationtName><%= a.Corporation %></CorporationtName><DepartmentName><%= a.Department %></DepartmentName>
                         <Status><%= a.Status %></Status><StatusDate><%= a.StatusDate %></StatusDate><PayStatus><%= PayStatus(a) %></PayStatus>
                         <PayWaitCount><%= If(a.PayDate Is Nothing, 1, 0) %></PayWaitCount><CorrectStatus><%= If(AmendOpen(a), 1, 0) %></CorrectStatus>
                         <CommentCountNotRead><%= If(a.CommentRead Is Nothing, 1, 0) %></CommentCountNotRead><CommentCount>1</CommentCount>
                         <DocCountNotDownload><%= If(a.DocDownloaded Is Nothing, 1, 0) %></DocCountNotDownload><DocCount>1</DocCount></Apply>)
        Next
        Return list
    End Function

    ' The HTML error report of a send, base64, in the layout EVDEREX's HtmlCnv reads; "" without errors.
    Function ErrorReport(s As Send) As String
        If s.Errors.Count = 0 Then Return ""
        Dim html As XElement =
            <html><head><meta charset="UTF-8"/><title>エラーレポート</title></head><body>
                <table id="primary"><%= From e In s.Errors Select
                    <tr><td>
                        <table><tr><td>フォルダ名</td><td>：</td><td><%= e(0) %></td></tr><tr><td>手続名</td><td>：</td><td></td></tr></table>
                        <table><tr><th>エラー内容</th></tr><tr><td>構成に誤りがあります。</td></tr></table>
                        <table><tr><th>様式名</th><th>エラー詳細</th></tr><tr><td>構成管理情報</td><td><%= e(1) %></td></tr></table>
                    </td></tr> %>
                </table></body></html>
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(html.ToString()))
    End Function

    Function Reference(a As App) As XElement
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><ProcName><%= a.ProcName %></ProcName>
                   <AmendMessage><%= If(AmendOpen(a), "補正依頼があります", "") %></AmendMessage>
                   <CommentMessage><%= If(a.CommentRead Is Nothing, "未読のコメントがあります", "") %></CommentMessage>
                   <DocumentMessage><%= If(a.DocDownloaded Is Nothing, "未取得の公文書があります", "") %></DocumentMessage>
                   <PayMessage><%= If(a.PayDate Is Nothing, "未納の手数料があります", "") %></PayMessage>
                   <Status><%= a.Status %></Status><ArriveDate><%= a.ArriveDate %></ArriveDate><ExamStartDate/><ExamEndDate/><ProcEndDate/>
                   <WithdrawFlag><%= If(a.Status = "取下げ済", 1, 0) %></WithdrawFlag><WithdrawType/><ReintroductionFlag/>
                   <%= a.History %></ApplData>
    End Function

    ' ---- 7, 9, 10, 11: withdrawal, re-submission, partial amendment, amendment ----
    Function Change(user As User, kind As String, doc As XmlDocument) As XElement
        Dim a As App = FindApp(user, Item(doc, "ArriveID"))
        Dim data As Byte() = Upload(doc)
        Dim files As New List(Of String)
        Using z As ZipArchive = OpenZip(data)
            files.AddRange(From e In z.Entries Where e.Name <> "" Select e.FullName)
        End Using
        If a.Status = "取下げ済" OrElse a.Status = "再提出済" Then Throw New Refused(409, "到達番号 " & a.ArriveID & " は" & a.Status & "です")
        If (kind = "partamend" OrElse kind = "amendapply") AndAlso Not AmendOpen(a) Then Throw New Refused(409, "到達番号 " & a.ArriveID & " に補正依頼はありません")
        If kind = "partamend" AndAlso Item(doc, "BasicFormFlag") <> "1" AndAlso Item(doc, "AttachedFlag") <> "1" Then Throw New Refused(400, "BasicFormFlag か AttachedFlag を 1 にしてください")
        a.Uploads.Add(data)
        Dim applyType As String = ""
        Dim made As App = Nothing
        Select Case kind
            Case "withdrawal"
                applyType = "取下げ"
                AddHistory(a, "申請者", applyType, "取下げ済")
            Case "reamend"
                applyType = "再提出"
                made = NewApp(user, a.Folder, a.ProcName, a.Applicant, a.Corporation, a.Department)
                made.Uploads.Add(data)
                AddHistory(a, "申請者", applyType, "再提出済")
            Case Else
                applyType = If(kind = "partamend", "一部補正", "補正")
                a.AmendCompleted = Stamp()
                AddHistory(a, "申請者", applyType, "審査中")
        End Select
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><ProcName><%= a.ProcName %></ProcName><ArriveDate><%= Stamp() %></ArriveDate>
                   <NewArriveID><%= If(made Is Nothing, "", made.ArriveID) %></NewArriveID><ArriveResult>受付</ArriveResult>
                   <ApplyType><%= applyType %></ApplyType><MinistryName><%= Ministry %></MinistryName><ReceptionDesk><%= Ministry %></ReceptionDesk>
                   <ApplicantName><%= a.Applicant %></ApplicantName>
                   <%= From f In files Where f.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) Select <ApplyForm><FormName><%= f %></FormName></ApplyForm> %>
                   <%= From f In files Select <ApplyFile><FileName><%= f %></FileName></ApplyFile> %>
                   <OrgDistFileSend>0</OrgDistFileSend>
                   <%= If(made Is Nothing, Nothing, <ApplyPay><No>1</No><PayNumber><%= made.PayNumber %></PayNumber><ConfirmNumber><%= made.ConfirmNumber %></ConfirmNumber>
                                                          <FacilityNumber><%= Facility %></FacilityNumber><PayNameKana>テスウリョウ</PayNameKana>
                                                          <TotalFee><%= Fee %></TotalFee><PayExpired><%= made.PayExpired %></PayExpired></ApplyPay>) %>
               </ApplData>
    End Function

    ' ---- 8, 12-17: amend request, notices, downloads, verification ----
    Function Amend(a As App) As XElement
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><ProcName><%= a.ProcName %></ProcName><CorrectType>補正</CorrectType>
                   <AmendDocType>電子</AmendDocType><AmendDoc><DocType>申請書</DocType><DocName><%= a.ProcName %></DocName></AmendDoc>
                   <Official><NoticeSubID>3</NoticeSubID><CorrectRequestedDate><%= a.AmendRequested %></CorrectRequestedDate>
                       <CorrectExpiredDate><%= a.AmendExpired %></CorrectExpiredDate><CorrectCompletedDate><%= a.AmendCompleted %></CorrectCompletedDate>
                       <DocTitle>補正依頼</DocTitle><FileData>0</FileData></Official></ApplData>
    End Function

    Function Notice(a As App) As XElement
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><ProcName><%= a.ProcName %></ProcName>
                   <Official><NoticeSubID>1</NoticeSubID><AllowedDate><%= a.DocDate %></AllowedDate><DocTitle>公文書</DocTitle>
                       <File><FileName><%= a.ArriveID %>_1.xml</FileName></File><DownloadExpiredDate><%= a.PayExpired %></DownloadExpiredDate>
                       <DownloadDate><%= a.DocDownloaded %></DownloadDate><Sign>1</Sign><ExpiredDateFlag>0</ExpiredDateFlag></Official>
                   <Comment><NoticeSubID>2</NoticeSubID><IssueDate><%= a.DocDate %></IssueDate><DocTitle>コメント</DocTitle>
                       <File><FileName><%= a.ArriveID %>_2.txt</FileName></File><Reading><%= If(a.CommentRead Is Nothing, 0, 1) %></Reading></Comment>
               </ApplData>
    End Function

    Function Download(a As App, kind As String, noticeSubID As String) As XElement
        Dim zip As Byte() = If(kind = "comment", If(noticeSubID = "2", a.CommentZip, Nothing), If(noticeSubID = "1", a.DocZip, Nothing))
        If zip Is Nothing Then Throw New Refused(404, "通知 " & noticeSubID & " はありません")
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><NoticeSubID><%= noticeSubID %></NoticeSubID>
                   <Download><FileData><%= Convert.ToBase64String(zip) %></FileData></Download></ApplData>
    End Function

    Function Completed(user As User, kind As String, doc As XmlDocument) As XElement
        Dim a As App = FindApp(user, Item(doc, "ArriveID"))
        Dim id As String = Item(doc, "NoticeSubID")
        If id <> If(kind = "comment", "2", "1") Then Throw New Refused(404, "通知 " & id & " はありません")
        If kind = "comment" Then a.CommentRead = Stamp() Else a.DocDownloaded = Stamp()
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><NoticeSubID><%= id %></NoticeSubID><ProcName><%= a.ProcName %></ProcName>
                   <DocTitle><%= If(kind = "comment", "コメント", "公文書") %></DocTitle>
                   <DownloadDate><%= If(kind = "comment", a.CommentRead, a.DocDownloaded) %></DownloadDate>
                   <File><FileName><%= a.ArriveID %>_<%= id %><%= If(kind = "comment", ".txt", ".xml") %></FileName></File></ApplData>
    End Function

    Function Verify(user As User, doc As XmlDocument) As XElement
        Dim a As App = FindApp(user, Item(doc, "ArriveID"))
        Dim data As Byte() = Upload(doc)
        Dim fileName As String = Item(doc, "FileName"), sigName As String = Item(doc, "SigVerificationXMLFileName")
        Dim errors As New List(Of XElement), results As New List(Of XElement), attached As New List(Of String)
        Dim xml As Byte() = Nothing
        Try
            Using z As New ZipArchive(New MemoryStream(data))
                For Each e As ZipArchiveEntry In z.Entries
                    If e.Name = "" Then Continue For
                    If e.FullName = sigName OrElse e.Name = sigName Then
                        Using st As Stream = e.Open(), ms As New MemoryStream
                            st.CopyTo(ms)
                            xml = ms.ToArray()
                        End Using
                    Else
                        attached.Add(e.FullName)
                    End If
                Next
            End Using
            If xml Is Nothing Then errors.Add(<Error><FileName><%= fileName %></FileName><Content><%= sigName %> がありません</Content></Error>)
        Catch ex As InvalidDataException
            xml = data
        End Try
        If xml IsNot Nothing Then
            Try
                Dim x As New XmlDocument With {.PreserveWhitespace = True}
                x.Load(New MemoryStream(xml))
                For Each sig As XmlElement In x.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
                    results.Add(VerifyOne(x, sig))
                Next
                If results.Count = 0 Then errors.Add(<Error><FileName><%= sigName %></FileName><Content>署名がありません</Content></Error>)
            Catch ex As XmlException
                errors.Add(<Error><FileName><%= sigName %></FileName><Content><%= ex.Message %></Content></Error>)
            End Try
        End If
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><ErrorCount><%= errors.Count %></ErrorCount><%= errors %>
                   <DocumentFileName><%= sigName %></DocumentFileName><AttachedFileName><%= String.Join(",", attached) %></AttachedFileName>
                   <%= results %></ApplData>
    End Function

    Function VerifyOne(x As XmlDocument, sig As XmlElement) As XElement
        Dim sx As New SignedXml(x)
        Dim cert As X509Certificate2 = Nothing, valid As Boolean = False, count As Integer = 0
        Try
            sx.LoadXml(sig)
            cert = SignerCert(sx)
            For Each clause As KeyInfoClause In sx.KeyInfo
                If TypeOf clause Is KeyInfoX509Data AndAlso CType(clause, KeyInfoX509Data).Certificates IsNot Nothing Then count += CType(clause, KeyInfoX509Data).Certificates.Count
            Next
            valid = If(cert Is Nothing, sx.CheckSignature(), sx.CheckSignature(cert, True))
        Catch ex As CryptographicException
        End Try
        Dim official As XElement = <Official><ValidationResult><%= If(valid, "有効", "無効") %></ValidationResult></Official>
        If cert IsNot Nothing Then
            official.Add(<CertificateResult><%= If(Date.Now >= cert.NotBefore AndAlso Date.Now <= cert.NotAfter, "有効", "有効期間外") %></CertificateResult>,
                         <CertificateCount><%= count %></CertificateCount>,
                         <Publisher><%= cert.GetNameInfo(X509NameType.SimpleName, True) %></Publisher>,
                         <Owner><%= cert.GetNameInfo(X509NameType.SimpleName, False) %></Owner>, CertFields(cert))
        End If
        Return <VerifyResult><%= official %>
                   <%= If(cert IsNot Nothing AndAlso cert.Thumbprint = OwnCert.Thumbprint, <Government><%= CertFields(cert) %></Government>, Nothing) %>
               </VerifyResult>
    End Function

    Function CertFields(c As X509Certificate2) As XElement()
        Return {<PublisherDN><%= c.Issuer %></PublisherDN>, <OwnerDN><%= c.Subject %></OwnerDN>, <SerialNumber><%= c.SerialNumber %></SerialNumber>,
                <TermValidity><%= Stamp(c.NotBefore) %>～<%= Stamp(c.NotAfter) %></TermValidity>}
    End Function

    ' ---- 18-20: banks and payment ----
    Function BanksFile() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "banks.xml")
    End Function

    Function Payment(a As App) As XElement
        Return <ApplData><ArriveID><%= a.ArriveID %></ArriveID><ProcName><%= a.ProcName %></ProcName>
                   <ApplyPay><PayNumber><%= a.PayNumber %></PayNumber><ConfirmNumber><%= a.ConfirmNumber %></ConfirmNumber>
                       <FacilityNumber><%= Facility %></FacilityNumber><PayNameKana>テスウリョウ</PayNameKana><PayExpiredDate><%= a.PayExpired %></PayExpiredDate>
                       <TotalFee><%= Fee %></TotalFee><PayStatus><%= PayStatus(a) %></PayStatus><PayDate><%= a.PayDate %></PayDate>
                       <PayMemo><%= a.PayMemo %></PayMemo><PayFlag><%= If(a.PayDate Is Nothing, 1, 0) %></PayFlag></ApplyPay></ApplData>
    End Function

    ' The page the browser gets for the payment form (mode 20): the item is paid at the named bank.
    Function PaymentPage(body As String) As String
        Dim form As System.Collections.Specialized.NameValueCollection = System.Web.HttpUtility.ParseQueryString(body)
        Dim title As String, text As String
        Try
            Dim user As User = Nothing
            If Not Keys.TryGetValue(If(form("AccessKey"), ""), user) Then Throw New Refused(401, "アクセスキーが無効です")
            Dim a As App = FindApp(user, form("ArriveID"))
            If form("PayNumber") <> a.PayNumber Then Throw New Refused(404, "納付番号 " & form("PayNumber") & " はありません")
            If a.PayDate IsNot Nothing Then Throw New Refused(409, "納付番号 " & a.PayNumber & " は納付済みです")
            Dim bank As XElement = XElement.Load(BanksFile).Descendants("Bank").FirstOrDefault(Function(x) x.Element("FinancialName").Value = form("BankName"))
            If bank Is Nothing Then Throw New Refused(404, "金融機関 " & form("BankName") & " はありません")
            a.PayDate = Stamp()
            a.PayMemo = form("BankName")
            AddHistory(a, "申請者", "納付", a.Status, True)
            title = "納付完了"
            text = "到達番号 " & a.ArriveID & " の納付番号 " & a.PayNumber & "（" & Fee & " 円）を " & a.PayMemo & " で " & a.PayDate & " に納付しました。"
        Catch ex As Refused
            title = "納付エラー"
            text = ex.Message
        End Try
        Return <html><head><meta charset="UTF-8"/><title><%= title %></title></head><body><h1><%= title %></h1><p><%= text %></p></body></html>.ToString()
    End Function

    ' ---- helpers ----
    Function FindApp(user As User, arriveID As String) As App
        Dim a As App = Nothing
        If Not Apps.TryGetValue(If(arriveID, ""), a) OrElse a.UserID <> user.UserID Then Throw New Refused(404, "到達番号 " & arriveID & " はありません")
        Return a
    End Function

    Function FindSend(user As User, sendNumber As String) As Send
        Dim s As Send = Sends.FirstOrDefault(Function(x) x.SendNumber = sendNumber AndAlso x.UserID = user.UserID)
        If s Is Nothing Then Throw New Refused(404, "送信番号 " & sendNumber & " はありません")
        Return s
    End Function

    Function AmendOpen(a As App) As Boolean
        Return a.AmendCompleted Is Nothing AndAlso a.Status <> "取下げ済" AndAlso a.Status <> "再提出済"
    End Function

    Function PayStatus(a As App) As String
        Return If(a.PayDate Is Nothing, "未納", "納付済")
    End Function

    ' The text of the first element of that name in the request, or "".
    Function Item(node As XmlNode, name As String) As String
        Dim list As XmlNodeList = If(TypeOf node Is XmlDocument, CType(node, XmlDocument).GetElementsByTagName(name), CType(node, XmlElement).GetElementsByTagName(name))
        Return If(list.Count > 0, list(0).InnerText, "")
    End Function

    ' The request's Upload/FileData, decoded.
    Function Upload(doc As XmlDocument) As Byte()
        Try
            Dim data As Byte() = Convert.FromBase64String(Item(doc, "FileData"))
            If data.Length > 0 Then Return data
        Catch ex As FormatException
        End Try
        Throw New Refused(400, "FileData がないか base64 ではありません")
    End Function

    Function OpenZip(data As Byte()) As ZipArchive
        Try
            Return New ZipArchive(New MemoryStream(data), ZipArchiveMode.Read)
        Catch ex As InvalidDataException
            Throw New Refused(400, "アップロードされたファイルは ZIP ではありません")
        End Try
    End Function

    Function ZipOf(name As String, data As Byte()) As Byte()
        Using ms As New MemoryStream
            Using z As New ZipArchive(ms, ZipArchiveMode.Create, True)
                Using st As Stream = z.CreateEntry(name).Open()
                    st.Write(data, 0, data.Length)
                End Using
            End Using
            Return ms.ToArray()
        End Using
    End Function

    Function NewNumber(digits As Integer) As String
        Counter += 1
        Return Counter.ToString(New String("0"c, digits))
    End Function

    Function Stamp(Optional d As Date = Nothing) As String
        Return If(d = Nothing, Date.Now, d).ToString("yyyy/MM/dd HH:mm:ss")
    End Function
End Module
