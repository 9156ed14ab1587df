Imports System.IO.Compression

' One test a mode: EVDEREX run from its start against the stand-in, reading the CSV and RTN_CODE.csv it wrote.
<Collection("EVDEREX")>
Public Class ModeTests
    ''' <summary>
    ''' The fixture is shared across the EVDEREX collection. Server-side users and applications made
    ''' by one test stay visible to the others, which is why user IDs such as USER01 and USER21
    ''' differ from test to test.
    ''' </summary>
    Private ReadOnly F As EvderexFixture
    ''' <summary>
    ''' xUnit builds a new ModeTests instance for each Fact, so each test gets its own folder. Runs
    ''' within one test share that folder, so a later run sees the earlier runs' eGovOut and eGovIn
    ''' contents.
    ''' </summary>
    Private ReadOnly Dir As String

    Public Sub New(f As EvderexFixture)
        Me.F = f
        Dir = f.NewFolder()
    End Sub

    ''' <summary>
    ''' Demands the success pair {"0","正常終了"} in RTN_CODE.csv. It then reads eGovOut/NN.csv, where
    ''' NN is the mode padded to two digits. For example, "3" becomes 03.csv and "10" stays 10.csv.
    ''' It returns Nothing when the mode wrote no file of that name, as modes 7–12 and 15 do; their
    ''' tests read the split files through Csv instead.
    ''' </summary>
    Private Function Run(ParamArray args() As String) As List(Of Dictionary(Of String, String))
        Dim rtn() As String = F.Run(Dir, args)
        Assert.Equal({"0", "正常終了"}, rtn)
        If Not File.Exists(Path.Combine(Dir, "eGovOut", args(0).PadLeft(2, "0"c) & ".csv")) Then Return Nothing
        Return F.Csv(Dir, args(0).PadLeft(2, "0"c))
    End Function

    ''' <summary>
    ''' Reads any named CSV in this test's eGovOut, such as "07_1" or "15_4", for modes that split
    ''' their output.
    ''' </summary>
    Private Function Csv(name As String) As List(Of Dictionary(Of String, String))
        Return F.Csv(Dir, name)
    End Function

    ''' <summary>
    ''' The repeated registration is expected to fail, so it goes through F.Run, since Run would
    ''' assert success. The 01.csv it writes still carries the server's 409.
    ''' </summary>
    <Fact> Public Sub N01_User_registers_the_certificate_then_refuses_the_same_user()
        Assert.Equal("USER01", Run("1", F.CertA, "USER01")(0)("UserID"))
        Assert.Equal({"409", "利用者 USER01 は登録済みです"}, F.Run(Dir, "1", F.CertA, "USER01"))
        Assert.Equal("409", Csv("01")(0)("Code"))
    End Sub

    <Fact> Public Sub N02_Login_writes_the_access_key()
        ' The access key is expected as 32 lowercase hexadecimal characters.
        Dim row = Run("2", F.CertA, F.UserID)(0)
        Assert.Equal(F.UserID, row("UserID"))
        Assert.Matches("^[0-9a-f]{32}$", row("AccessKey"))
    End Sub

    <Fact> Public Sub N03_Apply_sends_the_zip_and_lists_its_errors()
        ' The SendNumber differs from the fixture's existing one, so a fresh send was made.
        ' Single() also requires exactly one row, and it names folder 0007.
        Dim rows = Run("3", F.AccessKey, "apply.zip")
        Assert.NotEqual(F.SendNumber, rows(0)("SendNumber"))
        Assert.Equal("0007", rows.Single()("FileName"))
    End Sub

    <Fact> Public Sub N04_Sendlist_by_number_and_by_dates()
        ' With one argument, mode 4 looks up by send number. With two yyyyMMdd arguments, from
        ' today to tomorrow, it searches by date, and the fixture's first arrival must be among
        ' the rows.
        Dim rows = Run("4", F.AccessKey, F.SendNumber)
        Assert.Equal(F.ArriveIDs, From r In rows Select r("ArriveID"))
        Assert.All(rows, Sub(r) Assert.Equal(F.SendNumber, r("SendNumber")))
        rows = Run("4", F.AccessKey, Now.ToString("yyyyMMdd"), Now.AddDays(1).ToString("yyyyMMdd"))
        Assert.Contains(F.ArriveIDs(0), From r In rows Select r("ArriveID"))
    End Sub

    <Fact> Public Sub N05_Applylist_lists_the_applications_and_converts_the_error_report()
        ' 00.csv is the converted error report in Shift_JIS. Its header is the same one HtmlCnv
        ' produces, and its first data field is the folder name.
        Dim rows = Run("5", F.AccessKey, F.SendNumber)
        Assert.Equal(6, rows.Count)
        Assert.Equal("テスト手続1", rows(0)("ProcName"))
        Dim report() As String = File.ReadAllLines(Path.Combine(Dir, "eGovOut", "00.csv"), Encoding.GetEncoding("shift_jis"))
        Assert.Equal("""フォルダ名"",""手続名"",""エラー内容"",""様式名"",""項目名"",""エラー詳細""", report(0))
        Assert.Equal("0007", EvderexFixture.Fields(report(1))(0))
    End Sub

    <Fact> Public Sub N06_Reference_lists_the_history()
        Dim rows = Run("6", F.AccessKey, F.ArriveIDs(5))
        Assert.Equal({"申請", "補正依頼", "納付依頼"}, (From r In rows Select r("ProcessType")).Take(3))
    End Sub

    <Fact> Public Sub N07_Withdrawal()
        ' The tests that change an application's status each take a different index of F.ArriveIDs
        ' (0 here, then 1, 2, 3 and 4). This keeps their state changes apart; index 5 is used by
        ' the tests that only read. The closing mode 6 run rewrites 06.csv and checks the last
        ' history row.
        Run("7", F.AccessKey, F.ArriveIDs(0), "apply.zip")
        Assert.Equal("取下げ", Csv("07_1")(0)("ApplyType"))
        Assert.Contains("0001/kousei.xml", From r In Csv("07_3") Select r("FileName"))
        Assert.Equal("取下げ済", Run("6", F.AccessKey, F.ArriveIDs(0)).Last()("ApplyStatus"))
    End Sub

    <Fact> Public Sub N08_Amend_lists_the_request()
        Run("8", F.AccessKey, F.ArriveIDs(5))
        Assert.Equal("申請書", Csv("08_1")(0)("DocType"))
        Assert.Equal("3", Csv("08_2")(0)("NoticeSubID"))
    End Sub

    <Fact> Public Sub N09_Reamend_makes_a_new_application()
        Run("9", F.AccessKey, F.ArriveIDs(1), "apply.zip")
        ' The resubmission is expected to return a new arrive ID of 18 digits.
        Assert.Matches("^[0-9]{18}$", Csv("09_1")(0)("NewArriveID"))
        Assert.Equal("1000", Csv("09_5")(0)("TotalFee"))
    End Sub

    <Fact> Public Sub N10_Partamend()
        Run("10", F.AccessKey, F.ArriveIDs(2), "1", "0", "apply.zip")
        Assert.Equal("一部補正", Csv("10_1")(0)("ApplyType"))
        ' Mode 10 is expected to leave the application's last status at 審査中.
        Assert.Equal("審査中", Run("6", F.AccessKey, F.ArriveIDs(2)).Last()("ApplyStatus"))
    End Sub

    <Fact> Public Sub N11_Amendapply()
        Run("11", F.AccessKey, F.ArriveIDs(3), "apply.zip")
        Assert.Equal("補正", Csv("11_1")(0)("ApplyType"))
    End Sub

    <Fact> Public Sub N12_Notice_lists_document_and_comment()
        Run("12", F.AccessKey, F.ArriveIDs(5))
        Assert.Equal(F.ArriveIDs(5) & "_1.xml", Csv("12_1")(0)("FileName"))
        Assert.Equal(F.ArriveIDs(5) & "_2.txt", Csv("12_2")(0)("FileName"))
    End Sub

    <Fact> Public Sub N13_OfficialDocument_is_saved_under_eGovDownload()
        ' FileName comes back as a path relative to the run folder, starting with ./eGovダウンロード/.
        ' The zip it names holds exactly one entry, <ArriveID>_1.xml.
        Dim saved As String = Run("13", F.AccessKey, F.ArriveIDs(5), "1")(0)("FileName")
        Using z = ZipFile.OpenRead(Path.Combine(Dir, saved))
            Assert.Equal(F.ArriveIDs(5) & "_1.xml", z.Entries.Single().Name)
        End Using
        Assert.StartsWith("./eGovダウンロード/", saved)
    End Sub

    <Fact> Public Sub N14_OfficialDocumentCompleted()
        Assert.NotEqual("", Run("14", F.AccessKey, F.ArriveIDs(5), "1")(0)("DownloadDate"))
    End Sub

    <Fact> Public Sub N15_Verify_checks_the_document_signature()
        ' The downloaded zip is copied into eGovIn as doc.zip, and mode 15 is then given that name
        ' along with the XML entry to verify. File.Copy relies on the folder being fresh, because
        ' it would throw if doc.zip already existed.
        Dim saved As String = Run("13", F.AccessKey, F.ArriveIDs(5), "1")(0)("FileName")
        File.Copy(Path.Combine(Dir, saved), Path.Combine(Dir, "eGovIn", "doc.zip"))
        Run("15", F.AccessKey, F.ArriveIDs(5), "doc.zip", F.ArriveIDs(5) & "_1.xml")
        Assert.Equal("0", Csv("15_1")(0)("ErrorCount"))
        Assert.Equal("有効", Csv("15_3")(0)("ValidationResult"))
        ' OwnerDN is expected to name the certificate the local e-Gov server signs with.
        Assert.Contains("e-Gov stand-in", Csv("15_4")(0)("OwnerDN"))
    End Sub

    <Fact> Public Sub N16_Comment_is_saved_under_eGovDownload()
        Dim saved As String = Run("16", F.AccessKey, F.ArriveIDs(5), "2")(0)("FileName")
        Using z = ZipFile.OpenRead(Path.Combine(Dir, saved))
            Assert.Equal(F.ArriveIDs(5) & "_2.txt", z.Entries.Single().Name)
        End Using
    End Sub

    <Fact> Public Sub N17_CommentCompleted()
        Assert.Equal(F.ArriveIDs(5) & "_2.txt", Run("17", F.AccessKey, F.ArriveIDs(5), "2")(0)("FileName"))
    End Sub

    <Fact> Public Sub N18_Bank_writes_one_row_a_bank_with_its_category()
        ' The "-" argument yields seven rows in a fixed order. Category records which bank list
        ' each row came from.
        Dim rows = Run("18", F.AccessKey, "-")
        Assert.Equal({"TrustBank", "TrustBank", "TrustBank", "ShinkinBank", "CreditUnion", "NorinchukinBank", "LabourBank"}, From r In rows Select r("Category"))
        Assert.Equal("かえで銀行", rows(1)("FinancialName"))
    End Sub

    <Fact> Public Sub N19_Payment_lists_the_fee()
        Dim row = Run("19", F.AccessKey, F.ArriveIDs(5)).Single()
        Assert.Equal("1000", row("TotalFee"))
        ' The pay number is expected to be 16 characters long.
        Assert.Equal(16, row("PayNumber").Length)
    End Sub

    <Fact> Public Sub N20_Payment2_pays_through_the_browser()
        ' The pay number read from mode 19 feeds mode 20. A second mode 19 run then shows the fee
        ' as paid.
        Dim payNumber As String = Run("19", F.AccessKey, F.ArriveIDs(4))(0)("PayNumber")
        Assert.Equal("0", Run("20", F.AccessKey, F.ArriveIDs(4), payNumber, "さくら信用金庫", "PROC1")(0)("Code"))
        Assert.Equal("納付済", Run("19", F.AccessKey, F.ArriveIDs(4))(0)("PayStatus"))
    End Sub

    <Fact> Public Sub N21_SignatureAppend_lets_the_added_certificate_log_in()
        ' The argument order for mode 21 is the certificate to add, then the registered signer.
        ' The final login with B must succeed, because Run asserts success.
        Run("1", F.CertA, "USER21")
        Assert.Equal("USER21", Run("21", F.CertB, F.CertA, "USER21")(0)("UserID"))
        Run("2", F.CertB, "USER21")
    End Sub

    <Fact> Public Sub N22_SignatureUpdate_replaces_the_old_certificate()
        Run("1", F.CertA, "USER22")
        ' After mode 22, B logs in, and A's login is refused with 401 through F.Run, since a
        ' failure is expected.
        Run("22", F.CertB, F.CertA, "USER22")
        Run("2", F.CertB, "USER22")
        Assert.Equal("401", F.Run(Dir, "2", F.CertA, "USER22")(0))
    End Sub

    <Fact> Public Sub N23_SignatureDelete_removes_the_certificate()
        Run("1", F.CertA, "USER23")
        ' B is first added by mode 21 so that mode 23 has a certificate to remove. A later login
        ' with B then gives 401.
        Run("21", F.CertB, F.CertA, "USER23")
        Run("23", F.CertB, F.CertA, "USER23")
        Assert.Equal("401", F.Run(Dir, "2", F.CertB, "USER23")(0))
    End Sub
End Class
