Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports RalnoZo.XmlInterface

''' <summary>
''' Makes the test certificates, starts the e-Gov stand-in (stubs/EgovServer) on a free loopback port and
''' points TalroTia.ini, beside TalroTia.dll, at it.
''' </summary>
Public Class EgovFixture
    Implements IDisposable
    ''' <summary>The test certificates' Subjects as this runtime reads them.</summary>
    Public Shared CertA, CertB, CertC As String
    ''' <summary>
    ''' This URL is kept so that a test that repoints TalroTia.ini can restore it afterwards.
    ''' </summary>
    Public ReadOnly Url As String
    ''' <summary>
    ''' This server process runs for the life of the fixture and is killed in Dispose.
    ''' </summary>
    Private ReadOnly Server As Process

    ''' <summary>
    ''' The loop climbs from the test assembly's folder to the folder holding eGovSuite.sln. If no
    ''' ancestor has that file, GetDirectoryName eventually returns Nothing and Path.Combine throws,
    ''' so the loop cannot run forever.
    ''' </summary>
    Public Sub New()
        Dim root As String = Path.GetDirectoryName(GetType(EgovFixture).Assembly.Location)
        Do Until File.Exists(Path.Combine(root, "eGovSuite.sln"))
            root = Path.GetDirectoryName(root)
        Loop
        ' Each certificate name is passed to make-test-cert.sh through bash, and the fixture waits
        ' for each run to finish. The code that follows then expects all three certificates in the
        ' CurrentUser My store.
        For Each name As String In {"TalroTia Test A", "TalroTia Test B", "TalroTia Test C"}
            Process.Start("bash", """" & Path.Combine(root, "tests", "make-test-cert.sh") & """ """ & name & """").WaitForExit()
        Next
        ' Subjects are read back from the store rather than built by hand, so they match the form
        ' this runtime gives them. First throws InvalidOperationException if any of the three is
        ' missing.
        Dim store As New X509Store("My", StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)
        Dim subjects As List(Of String) = store.Certificates.Cast(Of X509Certificate2)().Select(Function(c) c.Subject).ToList()
        store.Close()
        CertA = subjects.First(Function(x) x.Contains("CN=TalroTia Test A"))
        CertB = subjects.First(Function(x) x.Contains("CN=TalroTia Test B"))
        CertC = subjects.First(Function(x) x.Contains("CN=TalroTia Test C"))
        ' The INI is written before the server starts, so TalroTia already points at the right
        ' port when the first test runs.
        Dim port As Integer = FreePort()
        Url = "http://127.0.0.1:" & port & "/shinsei/"
        WriteIni(Url)
        Server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(root, "stubs", "EgovServer", "bin", "Debug", "EgovServer.exe") & """ " & port) With {.UseShellExecute = False})
        ' The loop polls the port up to 600 times, 100 ms apart, giving the server about 60
        ' seconds to accept a connection. Only SocketException is caught. If the server never
        ' comes up, the constructor still returns and the tests fail on their calls.
        For i As Integer = 1 To 600
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Binding to port 0 lets the OS choose an unused port, which is read back and released.
    ''' StepCodes_NameTheFirstFailingStep uses the same approach to find a port where nothing
    ''' listens.
    ''' </summary>
    Public Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>
    ''' This replaces the whole TalroTia.ini beside the assembly that holds HttpBase. The file has
    ''' an EGOV section with the URL and a LOG section with OUT=1.
    ''' </summary>
    Public Shared Sub WriteIni(url As String)
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(GetType(HttpBase).Assembly.Location), "TalroTia.ini"),
                          "[EGOV]" & vbCrLf & "URL=" & url & vbCrLf & "[LOG]" & vbCrLf & "OUT=1" & vbCrLf)
    End Sub

    ''' <summary>
    ''' Kill stops the server without a graceful shutdown, and none is needed because its state
    ''' lives only in the process.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
    End Sub
End Class

''' <summary>TalroTia's classes, called as httpExec calls them, against the stand-in.</summary>
Public Class TalroTiaTests
    Implements IClassFixture(Of EgovFixture)
    Private ReadOnly Fx As EgovFixture

    Public Sub New(fx As EgovFixture)
        Me.Fx = fx
    End Sub

    ''' <summary>
    ''' Builds "ID" followed by a 17-digit timestamp down to milliseconds. It is called afresh for
    ''' each signed request.
    ''' </summary>
    Private Shared Function SigDate() As String
        Return "ID" & Date.Now.ToString("yyyyMMddHHmmssfff")
    End Function

    ''' <summary>
    ''' The same payload, with Id "ApplData" and the user ID, serves both registration and login.
    ''' </summary>
    Private Shared Function UserPara(userID As String) As DataRootUser
        Return New DataRootUser With {.ApplData_Id = "ApplData", .ApplData_UserID = userID}
    End Function

    ''' <summary>
    ''' HttpPost's return value is TalroTia's own step code, where 0 means a request was sent and a
    ''' reply read. The server's verdict arrives in Result.Code, so callers check that for "0" or
    ''' "401".
    ''' </summary>
    Private Shared Function Register(cert As String, userID As String) As Result
        Dim r As New Result
        Assert.Equal(0, New HttpUser().HttpPost(cert, SigDate(), UserPara(userID), r, New ApplDataUser))
        Return r
    End Function

    ''' <summary>
    ''' key is Optional ByRef. A caller that passes a variable receives d.AccessKey after the call,
    ''' while a caller that omits it only gets the Result.
    ''' </summary>
    Private Shared Function Login(cert As String, userID As String, Optional ByRef key As String = "") As Result
        Dim r As New Result, d As New ApplDataLogin
        Assert.Equal(0, New HttpLogin().HttpPost(cert, SigDate(), UserPara(userID), r, d))
        key = d.AccessKey
        Return r
    End Function

    ''' <summary>
    ''' Returns the base64 DER bytes of the certificate whose Subject matches exactly.
    ''' SignatureUpdate uses it to name the certificate being replaced.
    ''' </summary>
    Private Shared Function CertBase64(subject As String) As String
        Dim store As New X509Store("My", StoreLocation.CurrentUser)
        store.Open(OpenFlags.ReadOnly)
        CertBase64 = Convert.ToBase64String(store.Certificates.Cast(Of X509Certificate2)().First(Function(c) c.Subject = subject).RawData)
        store.Close()
    End Function

    ''' <summary>
    ''' The arguments are name/content pairs, written as entries in UTF-8 without a BOM, so an odd
    ''' count throws on files(i + 1). The archive is opened with leaveOpen True and disposed before
    ''' ToArray, because disposal writes the zip's central directory.
    ''' </summary>
    Private Shared Function Zip(ParamArray files() As String) As Byte()
        Using ms As New MemoryStream
            Using z As New ZipArchive(ms, ZipArchiveMode.Create, True)
                For i As Integer = 0 To files.Length - 1 Step 2
                    Using w As New StreamWriter(z.CreateEntry(files(i)).Open(), New UTF8Encoding(False))
                        w.Write(files(i + 1))
                    End Using
                Next
            End Using
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' The procedure name and applicant name in this kousei.xml come back from Applylist as
    ''' ProcName and ApplicantName, as Apply_KeepsOneApplicationPerCaseFolder checks.
    ''' </summary>
    Private Shared ReadOnly Kousei As String = "<?xml version=""1.0"" encoding=""utf-8""?><DataRoot><構成情報><管理情報><手続名称>テスト手続</手続名称>" &
        "<申請者連絡先情報><申請者情報><氏名>申請 太郎</氏名></申請者情報></申請者連絡先情報></管理情報></構成情報></DataRoot>"

    ''' <summary>Registers and logs in userID with certificate A, and applies one case folder.</summary>
    Private Shared Function NewApplication(userID As String, ByRef key As String) As String
        ' The results of the apply and list calls are not asserted here. Each caller passes its
        ' own user ID because server state persists across every test in the class.
        Register(EgovFixture.CertA, userID)
        Login(EgovFixture.CertA, userID, key)
        Dim r As New Result, d As New ApplDataApply, l As New ApplDataApplyList
        ' The Call keyword is needed in VB to invoke a method on a New expression as a statement.
        Call New HttpApply().HttpPost(key, New DataRootApply With {.ApplData_Upload_FileName = "a.zip", .ApplData_Upload_FileData = Convert.ToBase64String(Zip("0001(1)/kousei.xml", Kousei))}, r, d)
        Call New HttpApplylist().HttpGet(key, d.SendNumber, r, l)
        Return l.ApplyItem(0).ArriveID
    End Function

    <Fact>
    Public Sub StepCodes_NameTheFirstFailingStep()
        ' -10001: the request XML cannot be built.
        Assert.Equal(LANRAVOConst.RTN_XML_CREATE_ERROR, New HttpSignatureUpdate().HttpPost(EgovFixture.CertA, SigDate(), Nothing, New Result, New ApplDataSignatureAppend))
        ' With Nothing as the data root, the apply call stops at building the XML, before any
        ' signing or sending.
        Assert.Equal(LANRAVOConst.RTN_XML_CREATE_ERROR, New HttpApply().HttpPost("0123456789abcdef", Nothing, New Result, New ApplDataApply))
        ' -10002: no certificate of that name to sign with.
        Assert.Equal(LANRAVOConst.RTN_SIG_CREATE_ERROR, New HttpUser().HttpPost("CN=Nobody, O=Test, C=JP", SigDate(), UserPara("nobody"), New Result, New ApplDataUser))
        ' An unknown subject in the first certificate slot also fails at the signing step, even
        ' with A as the second certificate.
        Assert.Equal(LANRAVOConst.RTN_SIG_CREATE_ERROR, New HttpSignatureDalete().HttpPost("CN=Nobody, O=Test, C=JP", EgovFixture.CertA, SigDate(), New DataRootSignatureDelete With {.ApplData_Id = "ApplData", .ApplData_UserID = "nobody"}, New Result, New ApplDataSignatureAppend))
        ' -10004: nothing listens where the INI points.
        EgovFixture.WriteIni("http://127.0.0.1:" & EgovFixture.FreePort() & "/shinsei/")
        ' The INI is restored in Finally so that later tests reach the server even if the
        ' assertion fails. Tests in one class run one at a time, so the repointed INI affects no
        ' other running test.
        Try
            ' The fresh free port has no listener, so the call fails at sending with -10004.
            Assert.Equal(LANRAVOConst.RTN_SEND_ERROR, New HttpLogin().HttpPost(EgovFixture.CertA, SigDate(), UserPara("nobody"), New Result, New ApplDataLogin))
        Finally
            EgovFixture.WriteIni(Fx.Url)
        End Try
    End Sub

    <Fact>
    Public Sub AccessCalls_RefuseAKeyNotHandedOut()
        Dim r As New Result
        ' A key that was never issued still gives 0 from the local call. The 401 refusal appears
        ' only in Result.Code.
        Assert.Equal(0, New HttpBank().HttpGet("0123456789abcdef", r, New ApplDataBank))
        Assert.Equal("401", r.Code)
    End Sub

    <Fact>
    Public Sub Login_RefusesACertificateNotRegisteredForTheUser()
        Assert.Equal("0", Register(EgovFixture.CertA, "user-cert").Code)
        ' A is registered for this user and B is not, so B's login is refused with 401.
        Assert.Equal("401", Login(EgovFixture.CertB, "user-cert").Code)
    End Sub

    <Fact>
    Public Sub AccessCalls_RefuseAnUnknownArriveID()
        Dim key As String = ""
        ' A real key is obtained first so that the 404 can only come from the made-up 18-digit
        ' arrive ID.
        NewApplication("user-arrive", key)
        Dim r As New Result
        Assert.Equal(0, New HttpReference().HttpGet(key, "999999999999999999", r, New ApplDataReference))
        Assert.Equal("404", r.Code)
    End Sub

    <Fact>
    Public Sub Users_RegisterLogInAndChangeCertificates()
        Dim key As String = ""
        Assert.Equal("0", Register(EgovFixture.CertA, "user-sig").Code)
        Assert.Equal("0", Login(EgovFixture.CertA, "user-sig", key).Code)
        Assert.NotEqual("", key)
        ' 21: B added by a request signed with A.
        Dim r As New Result, d As New ApplDataSignatureAppend
        ' The argument order is the certificate to add (B), then the signer (A). d.UserID echoes
        ' the user the change applied to.
        Assert.Equal(0, New HttpSignatureAppend().HttpPost(EgovFixture.CertB, EgovFixture.CertA, SigDate(), New DataRootSignatureAppend With {.ApplData_Id = "ApplData", .ApplData_UserID = "user-sig"}, r, d))
        Assert.Equal("0", r.Code)
        Assert.Equal("user-sig", d.UserID)
        Assert.Equal("0", Login(EgovFixture.CertB, "user-sig").Code)
        ' 22: C, signing, takes B's place.
        Assert.Equal(0, New HttpSignatureUpdate().HttpPost(EgovFixture.CertC, SigDate(), New DataRootSignatureUpdate With {.ApplData_Id = "ApplData", .ApplData_UserID = "user-sig", .ApplData_X509Certificate = CertBase64(EgovFixture.CertB)}, r, d))
        Assert.Equal("0", r.Code)
        Assert.Equal("0", Login(EgovFixture.CertC, "user-sig").Code)
        Assert.Equal("401", Login(EgovFixture.CertB, "user-sig").Code)
        ' 23: C removed by a request signed with A.
        Assert.Equal(0, New HttpSignatureDalete().HttpPost(EgovFixture.CertC, EgovFixture.CertA, SigDate(), New DataRootSignatureDelete With {.ApplData_Id = "ApplData", .ApplData_UserID = "user-sig"}, r, d))
        Assert.Equal("0", r.Code)
        Assert.Equal("401", Login(EgovFixture.CertC, "user-sig").Code)
    End Sub

    <Fact>
    Public Sub Apply_KeepsOneApplicationPerCaseFolder()
        Dim key As String = ""
        Register(EgovFixture.CertA, "user-apply")
        Login(EgovFixture.CertA, "user-apply", key)
        Dim r As New Result, d As New ApplDataApply
        ' Folder 0001(1) holds a kousei.xml, while 0002(2) holds only an attachment. One
        ' application is therefore expected, and one error naming 0002(2).
        Dim data As Byte() = Zip("0001(1)/kousei.xml", Kousei, "0001(1)/tenpu.txt", "x", "0002(2)/tenpu.txt", "y")
        Assert.Equal(0, New HttpApply().HttpPost(key, New DataRootApply With {.ApplData_Upload_FileName = "a.zip", .ApplData_Upload_FileData = Convert.ToBase64String(data)}, r, d))
        Assert.Equal("0", r.Code)
        Assert.Equal("0002(2)", Assert.Single(d.ErrorItem.Cast(Of ErrorContentsApply)).FileName)

        Dim l As New ApplDataApplyList
        Assert.Equal(0, New HttpApplylist().HttpGet(key, d.SendNumber, r, l))
        Assert.Equal("1", l.ApplyCount)
        Assert.Equal("1", l.ErrorCount)
        ' ErrorFile is base64 text, and once decoded as UTF-8 it must mention the rejected folder.
        Assert.Contains("0002(2)", Encoding.UTF8.GetString(Convert.FromBase64String(l.ErrorFile)))
        Dim a As ApplyContents = Assert.Single(l.ApplyItem.Cast(Of ApplyContents))
        Assert.Equal("テスト手続", a.ProcName)
        Assert.Equal("申請 太郎", a.ApplicantName)
        Assert.Equal("0001(1)", a.ProcFolderName)

        Dim s As New ApplDataSendList
        Assert.Equal(0, New HttpSendList().HttpGet(key, d.SendNumber, r, s))
        ' The send list is looked up by send number first and then by a date range that starts and
        ' ends today. Assert.Single expects this key to see exactly one package for today.
        Assert.Equal(a.ArriveID, s.PackageApplyItem(0).ApplyItem(0).ArriveID)
        Dim today As String = Date.Now.ToString("yyyyMMdd")
        Assert.Equal(0, New HttpSendList().HttpGet(key, today, today, r, s))
        Assert.Equal(d.SendNumber, Assert.Single(s.PackageApplyItem.Cast(Of PackageApplyContents)).SendNumber)

        Dim ref As New ApplDataReference
        Assert.Equal(0, New HttpReference().HttpGet(key, a.ArriveID, r, ref))
        ' A new application is expected to read 補正待ち right away, with three history entries.
        Assert.Equal("補正待ち", ref.Status)
        Assert.Equal(3, ref.ApplyHistoryItem.Count)
    End Sub

    <Fact>
    Public Sub Changes_MoveStatusAndHistory()
        Dim key As String = ""
        Dim arrive As String = NewApplication("user-change", key)
        Dim upload As String = Convert.ToBase64String(Zip("hosei/tenpu.txt", "z"))
        ' All four change calls fill an ApplDataWithdrawal, so w is reused. NewArriveID is read
        ' after the mode 9 call.
        Dim r As New Result, w As New ApplDataWithdrawal
        ' 10 answers the amend request, after which 11 finds none open.
        Assert.Equal(0, New HttpPartAmend().HttpPost(key, New DataRootPartamend With {.ApplData_ArriveID = arrive, .ApplData_Target_BasicFormFlag = "1", .ApplData_Target_AttachedFlag = "0", .ApplData_Upload_FileData = upload}, r, w))
        Assert.Equal("0", r.Code)
        ' The part amend has already answered the open amend request, so this call is refused with
        ' 409.
        Assert.Equal(0, New HttpAmendapply().HttpPost(key, New DataRootWithdrawal With {.ApplData_ArriveID = arrive, .ApplData_Upload_FileData = upload}, r, w))
        Assert.Equal("409", r.Code)
        ' 9 re-submits under a new arrive ID; 7 withdraws that one; the old one takes nothing more.
        Assert.Equal(0, New HttpReAmend().HttpPost(key, New DataRootWithdrawal With {.ApplData_ArriveID = arrive, .ApplData_Upload_FileData = upload}, r, w))
        Assert.Equal("0", r.Code)
        Dim newArrive As String = w.NewArriveID
        Assert.NotEqual("", newArrive)
        Assert.Equal(0, New HttpWithdrawal().HttpPost(key, New DataRootWithdrawal With {.ApplData_ArriveID = newArrive, .ApplData_Upload_FileData = upload}, r, w))
        Assert.Equal("0", r.Code)
        ' The original application was resubmitted, so withdrawing it is refused with 409.
        Assert.Equal(0, New HttpWithdrawal().HttpPost(key, New DataRootWithdrawal With {.ApplData_ArriveID = arrive, .ApplData_Upload_FileData = upload}, r, w))
        Assert.Equal("409", r.Code)

        Dim ref As New ApplDataReference
        Call New HttpReference().HttpGet(key, arrive, r, ref)
        ' The old arrival's history ends in 再提出済. The new arrival, withdrawn above, reads 取下げ済.
        Assert.Equal({"到達", "補正待ち", "補正待ち", "審査中", "再提出済"}, ref.ApplyHistoryItem.Cast(Of ApplyHistoryContents).Select(Function(h) h.ApplyStatus))
        Call New HttpReference().HttpGet(key, newArrive, r, ref)
        Assert.Equal("取下げ済", ref.Status)
    End Sub

    <Fact>
    Public Sub Notices_DownloadVerifyAndComplete()
        Dim key As String = ""
        Dim arrive As String = NewApplication("user-notice", key)
        Dim r As New Result
        Dim amend As New ApplDataAmend
        Assert.Equal(0, New HttpAmend().HttpGet(key, arrive, r, amend))
        Assert.Equal("3", amend.OfficialItem(0).NoticeSubID)

        Dim doc As New ApplDataOfficialDocument
        ' Notice 1 comes back as a base64 zip. It is uploaded unchanged for verification, with
        ' <ArriveID>_1.xml named as the XML whose signature is checked.
        Assert.Equal(0, New HttpOfficialDocument().HttpGet(key, arrive, "1", r, doc))
        Dim zipData As Byte() = Convert.FromBase64String(doc.DownloadItem(0).FileData)
        Dim v As New ApplDataVerify
        Dim verify As New DataRootVerify With {.ApplData_ArriveID = arrive, .ApplData_Upload_FileName = "doc.zip",
                                               .ApplData_Upload_FileData = Convert.ToBase64String(zipData), .ApplData_Upload_SigVerificationXMLFileName = arrive & "_1.xml"}
        Assert.Equal(0, New HttpVerify().HttpPost(key, verify, r, v))
        Assert.Equal("0", v.ErrorCount)
        Assert.Equal("有効", v.VerifyResultItem(0).OfficialItem(0).ValidationResult)
        Assert.Equal(1, v.VerifyResultItem(0).GovernmentItem.Count)
        ' A changed document no longer verifies.
        Dim text As String
        Using z As New ZipArchive(New MemoryStream(zipData)), sr As New StreamReader(z.Entries(0).Open())
            text = sr.ReadToEnd()
        End Using
        ' Replacing one phrase in the entry's text must turn the result from 有効 to 無効, while the
        ' call itself still returns 0.
        verify.ApplData_Upload_FileData = Convert.ToBase64String(Encoding.UTF8.GetBytes(text.Replace("受け付けました", "却下しました")))
        Assert.Equal(0, New HttpVerify().HttpPost(key, verify, r, v))
        Assert.Equal("無効", v.VerifyResultItem(0).OfficialItem(0).ValidationResult)

        Dim done As New ApplDataOfficialDocumentCompleted
        ' Notice 1 is marked downloaded and notice 2, the comment, is fetched and marked read. The
        ' Notice call then shows both marks: a DownloadDate on the official item and Reading "1"
        ' on the comment.
        Assert.Equal(0, New HttpOfficialDocumentCompleted().HttpPost(key, New DataRootOfficialDocumentCompleted With {.ApplData_ArriveID = arrive, .ApplData_NoticeSubID = "1"}, r, done))
        Assert.NotEqual("", done.DownloadDate)
        Assert.Equal(0, New HttpComment().HttpGet(key, arrive, "2", r, doc))
        Assert.Single(doc.DownloadItem)
        Assert.Equal(0, New HttpCommentCompleted().HttpPost(key, New DataRootOfficialDocumentCompleted With {.ApplData_ArriveID = arrive, .ApplData_NoticeSubID = "2"}, r, done))
        Assert.Equal("0", r.Code)

        Dim n As New ApplDataNotice
        Assert.Equal(0, New HttpNotice().HttpGet(key, arrive, r, n))
        Assert.NotEqual("", n.OfficialItem(0).DownloadDate)
        Assert.Equal("1", n.CommentItem(0).Reading)
    End Sub

    <Fact>
    Public Sub Payment_PaysThroughTheBrowserAtAListedBank()
        Dim key As String = ""
        Dim arrive As String = NewApplication("user-pay", key)
        Dim r As New Result, bank As New ApplDataBank, pay As New ApplDataPayment
        ' All five bank categories must be non-empty, because the payment below takes the first
        ' ShinkinBank entry.
        Assert.Equal(0, New HttpBank().HttpGet(key, r, bank))
        Assert.All({bank.TrustBankItem, bank.ShinkinBankItem, bank.CreditUnionItem, bank.NorinchukinBankItem, bank.LabourBankItem}, Sub(l) Assert.NotEmpty(l))
        Assert.Equal(0, New HttpPayment().HttpGet(key, arrive, r, pay))
        Dim item As ApplyPayContentsPayment = pay.ApplyPayItem(0)
        Assert.Equal("未納", item.PayStatus)

        ' The payment uses the PayNumber from HttpPayment and a bank name taken from HttpBank. The
        ' status must move from 未納 to 納付済.
        Assert.Equal(0, New HttpPaymentWeb().HttpExeIE(key, arrive, item.PayNumber, bank.ShinkinBankItem(0).FinancialName, "proc"))
        Call New HttpPayment().HttpGet(key, arrive, r, pay)
        Assert.Equal("納付済", pay.ApplyPayItem(0).PayStatus)
    End Sub
End Class
