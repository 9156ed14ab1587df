Imports System.IO
Imports System.Text
Imports RalnoZo.XmlInterface
Imports LANRAVOLog

''' <summary>
''' 起動モード別の e-Gov API 呼び出し。Para から送信情報を作り（送信ファイルは ./eGovIn/）、
''' TalroTia のクラスを一度呼び、受信した内容を ComCnst の CSV（Shift_JIS）に書き、
''' XmlLogOut でログに出力する。失敗時は MainModule の RtnCode / RtnMessge を設定する。
''' </summary>
Module httpExec

    'ApplData の Id 属性（署名の参照先 #ApplData）
    Private Const APPLDATA_ID As String = "ApplData"

    '**********************************************************************
    '*　01 利用者ID登録　　Para：署名ID（証明書の発行先）, 利用者ID
    '**********************************************************************
    Public Function N1_User(ByVal Para() As String) As Integer
        ' Every N-function follows this pattern: build the request object, make one TalroTia call,
        ' and on a code other than RTN_OK return through CallErr. Otherwise it logs, writes the
        ' CSV and returns RecvCheck's code.
        Dim http As New TalroTia.HttpUser
        Dim sendPara As New DataRootUser
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataUser

        ' The signed requests (N1, N2, N21, N22, N23) all use this same Id value, and the user ID
        ' comes from the second parameter.
        sendPara.ApplData_Id = APPLDATA_ID
        sendPara.ApplData_UserID = Para(1)
        ' Para(0) selects the signing certificate, and SigDate gives the signature a fresh Id on
        ' each call.
        N1_User = http.HttpPost(Para(0), SigDate(), sendPara, recvResult, recvApplData)
        ' After a failed call, no log of the response is written and no CSV is produced. The
        ' caller gets CallErr's code, with RtnCode and RtnMessge set.
        If N1_User <> ComCnst.RTN_OK Then Return CallErr(N1_User, http)

        XmlLogOut.ClassOutput(recvApplData)
        ' With only the lead objects passed, the CSV has one header line and one value line, made
        ' from the public String fields of Result and then of ApplDataUser.
        CsvOut(ComCnst.OUT_01, {recvResult, recvApplData})
        ' A call that succeeds at transport level can still return nonzero here, because the
        ' result is the response's own Code.
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　02 利用者認証　　Para：署名ID, 利用者ID
    '**********************************************************************
    Public Function N2_Login(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpLogin
        Dim sendPara As New DataRootUser
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataLogin

        sendPara.ApplData_Id = APPLDATA_ID
        sendPara.ApplData_UserID = Para(1)
        N2_Login = http.HttpPost(Para(0), SigDate(), sendPara, recvResult, recvApplData)
        If N2_Login <> ComCnst.RTN_OK Then Return CallErr(N2_Login, http)

        XmlLogOut.ClassOutput(recvApplData)
        CsvOut(ComCnst.OUT_02, {recvResult, recvApplData})
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　03 一括申請　　Para：アクセスキー, 申請ファイル名（./eGovIn/）
    '**********************************************************************
    Public Function N3_Apply(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpApply
        Dim sendPara As New DataRootApply
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataApply

        sendPara.ApplData_Upload_FileName = Para(1)
        ' The upload file is read from the folder in ComCnst.IN_BASE and sent Base64-encoded. A
        ' missing file raises an exception from File.ReadAllBytes, which this function does not
        ' catch.
        sendPara.ApplData_Upload_FileData = InFile(Para(1))
        ' No SigDate is passed: this request identifies itself by the access key in Para(0) rather
        ' than by a signing certificate.
        N3_Apply = http.HttpPost(Para(0), sendPara, recvResult, recvApplData)
        If N3_Apply <> ComCnst.RTN_OK Then Return CallErr(N3_Apply, http)

        XmlLogOut.OutApply(recvApplData)
        ' Each item in ErrorItem becomes one CSV row after the lead columns. With no error items,
        ' one row holds the lead values and empty error columns.
        CsvOut(ComCnst.OUT_03, {recvResult, recvApplData}, recvApplData.ErrorItem, GetType(ErrorContentsApply))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　04 送信案件一覧情報取得　　Para：アクセスキー, 送信番号　又は　アクセスキー, 開始日, 終了日
    '**********************************************************************
    Public Function N4_Sendlist(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpSendList
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataSendList

        ' Three or more parameters select the date-range call (Para(1) start, Para(2) end). With
        ' two, Para(1) is taken as the send number.
        If Para.Length > 2 Then
            N4_Sendlist = http.HttpGet(Para(0), Para(1), Para(2), recvResult, recvApplData)
        Else
            N4_Sendlist = http.HttpGet(Para(0), Para(1), recvResult, recvApplData)
        End If
        If N4_Sendlist <> ComCnst.RTN_OK Then Return CallErr(N4_Sendlist, http)

        XmlLogOut.OutSendlist(recvApplData)
        ' A two-level expansion: each package gets one row per ApplyContents in its ApplyItem
        ' list. A package with none still gets one row, with empty apply columns.
        CsvOut(ComCnst.OUT_04, {recvResult, recvApplData}, recvApplData.PackageApplyItem, GetType(PackageApplyContents), "ApplyItem", GetType(ApplyContents))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　05 申請案件一覧情報取得　　Para：アクセスキー, 送信番号
    '*　　エラーファイル（HTML のエラーレポート）があれば 00.csv に変換する
    '**********************************************************************
    Public Function N5_Applylist(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpApplyList
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataApplyList

        N5_Applylist = http.HttpGet(Para(0), Para(1), recvResult, recvApplData)
        If N5_Applylist <> ComCnst.RTN_OK Then Return CallErr(N5_Applylist, http)

        XmlLogOut.OutApplylist(recvApplData)
        CsvOut(ComCnst.OUT_05, {recvResult, recvApplData}, recvApplData.ApplyItem, GetType(ApplyContents))
        ' ErrorFile holds Base64 of UTF-8 HTML. In VB a Nothing string compares equal to "", so an
        ' absent value also skips the OUT_00 conversion.
        If recvApplData.ErrorFile <> "" Then
            CsvSave(ComCnst.OUT_00, HtmlCnv.Html2Csv(Encoding.UTF8.GetString(Convert.FromBase64String(recvApplData.ErrorFile))))
        End If
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　06 状況照会　　Para：アクセスキー, 到達番号
    '**********************************************************************
    Public Function N6_Reference(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpReference
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataReference

        N6_Reference = http.HttpGet(Para(0), Para(1), recvResult, recvApplData)
        If N6_Reference <> ComCnst.RTN_OK Then Return CallErr(N6_Reference, http)

        XmlLogOut.OutReference(recvApplData)
        CsvOut(ComCnst.OUT_06, {recvResult, recvApplData}, recvApplData.ApplyHistoryItem, GetType(ApplyHistoryContents))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　07 取下げ　　Para：アクセスキー, 到達番号, 送信ファイル名（./eGovIn/）
    '**********************************************************************
    Public Function N7_withdrawal(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpWithdrawal
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataWithdrawal

        ' WithdrawalPara is shared with N9 and N11, which take the same parameter layout: access
        ' key, arrival number, file name.
        N7_withdrawal = http.HttpPost(Para(0), WithdrawalPara(Para), recvResult, recvApplData)
        If N7_withdrawal <> ComCnst.RTN_OK Then Return CallErr(N7_withdrawal, http)

        ' The same response fills five CSVs, one for each item list; which file gets which list is
        ' set by WithdrawalOut's parameter order.
        WithdrawalOut(recvResult, recvApplData, ComCnst.OUT_07_1, ComCnst.OUT_07_2, ComCnst.OUT_07_3, ComCnst.OUT_07_4, ComCnst.OUT_07_5)
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　08 補正通知一覧取得　　Para：アクセスキー, 到達番号
    '**********************************************************************
    Public Function N8_Amend(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpAmend
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataAmend

        N8_Amend = http.HttpGet(Para(0), Para(1), recvResult, recvApplData)
        If N8_Amend <> ComCnst.RTN_OK Then Return CallErr(N8_Amend, http)

        XmlLogOut.OutAmend(recvApplData)
        ' Two CSVs come from one response: the amendment documents, then the official documents
        ' expanded by their FileItem lists.
        CsvOut(ComCnst.OUT_08_1, {recvResult, recvApplData}, recvApplData.AmendDocItem, GetType(AmendDocContents))
        CsvOut(ComCnst.OUT_08_2, {recvResult, recvApplData}, recvApplData.OfficialItem, GetType(OfficialContentsAmend), "FileItem", GetType(FileContents))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　09 補正（再提出）　　Para：アクセスキー, 到達番号, 送信ファイル名（./eGovIn/）
    '**********************************************************************
    Public Function N9_reamend(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpReAmend
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataWithdrawal

        N9_reamend = http.HttpPost(Para(0), WithdrawalPara(Para), recvResult, recvApplData)
        If N9_reamend <> ComCnst.RTN_OK Then Return CallErr(N9_reamend, http)

        WithdrawalOut(recvResult, recvApplData, ComCnst.OUT_09_1, ComCnst.OUT_09_2, ComCnst.OUT_09_3, ComCnst.OUT_09_4, ComCnst.OUT_09_5)
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　10 補正（部分）　　Para：アクセスキー, 到達番号, 基本様式フラグ, 添付書類フラグ, 送信ファイル名（./eGovIn/）
    '**********************************************************************
    Public Function N10_partamend(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpPartAmend
        Dim sendPara As New DataRootPartamend
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataWithdrawal

        ' The partial amendment carries the basic-form and attached-file flags, so it builds its
        ' own request instead of using WithdrawalPara; its file name is Para(4).
        sendPara.ApplData_ArriveID = Para(1)
        sendPara.ApplData_Target_BasicFormFlag = Para(2)
        sendPara.ApplData_Target_AttachedFlag = Para(3)
        sendPara.ApplData_Upload_FileData = InFile(Para(4))
        N10_partamend = http.HttpPost(Para(0), sendPara, recvResult, recvApplData)
        If N10_partamend <> ComCnst.RTN_OK Then Return CallErr(N10_partamend, http)

        WithdrawalOut(recvResult, recvApplData, ComCnst.OUT_10_1, ComCnst.OUT_10_2, ComCnst.OUT_10_3, ComCnst.OUT_10_4, ComCnst.OUT_10_5)
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　11 補正（申請）　　Para：アクセスキー, 到達番号, 送信ファイル名（./eGovIn/）
    '**********************************************************************
    Public Function N11_amendapply(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpAmendapply
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataWithdrawal

        N11_amendapply = http.HttpPost(Para(0), WithdrawalPara(Para), recvResult, recvApplData)
        If N11_amendapply <> ComCnst.RTN_OK Then Return CallErr(N11_amendapply, http)

        WithdrawalOut(recvResult, recvApplData, ComCnst.OUT_11_1, ComCnst.OUT_11_2, ComCnst.OUT_11_3, ComCnst.OUT_11_4, ComCnst.OUT_11_5)
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　12 公文書・コメント一覧取得　　Para：アクセスキー, 到達番号
    '**********************************************************************
    Public Function N12_Notice(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpNotice
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataNotice

        N12_Notice = http.HttpGet(Para(0), Para(1), recvResult, recvApplData)
        If N12_Notice <> ComCnst.RTN_OK Then Return CallErr(N12_Notice, http)

        XmlLogOut.OutNotice(recvApplData)
        CsvOut(ComCnst.OUT_12_1, {recvResult, recvApplData}, recvApplData.OfficialItem, GetType(OfficialContentsNotice), "FileItem", GetType(FileContents))
        CsvOut(ComCnst.OUT_12_2, {recvResult, recvApplData}, recvApplData.CommentItem, GetType(CommentContents), "FileItem", GetType(FileContents))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　13 公文書取得　　Para：アクセスキー, 到達番号, 通知番号
    '**********************************************************************
    Public Function N13_OfficialDocument(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpOfficialDocument
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataOfficialDocument

        N13_OfficialDocument = http.HttpGet(Para(0), Para(1), Para(2), recvResult, recvApplData)
        If N13_OfficialDocument <> ComCnst.RTN_OK Then Return CallErr(N13_OfficialDocument, http)

        XmlLogOut.OutOfficialDocument(recvApplData)
        ' DownloadOut saves the downloaded archives before writing the CSV of their paths, so the
        ' CSV lists only files that were written.
        DownloadOut(ComCnst.OUT_13, recvResult, recvApplData, Para)
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　14 公文書取得完了　　Para：アクセスキー, 到達番号, 通知番号
    '**********************************************************************
    Public Function N14_OfficialDocumentCompleted(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpOfficialDocumentCompleted
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataOfficialDocumentCompleted

        N14_OfficialDocumentCompleted = http.HttpPost(Para(0), CompletedPara(Para), recvResult, recvApplData)
        If N14_OfficialDocumentCompleted <> ComCnst.RTN_OK Then Return CallErr(N14_OfficialDocumentCompleted, http)

        XmlLogOut.ClassOutput(recvApplData)
        CsvOut(ComCnst.OUT_14, {recvResult, recvApplData}, recvApplData.FileItem, GetType(FileContents))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　15 公文書署名検証　　Para：アクセスキー, 到達番号, 公文書ファイル名（./eGovIn/）, 署名検証XMLファイル名
    '**********************************************************************
    Public Function N15_Verify(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpVerify
        Dim sendPara As New DataRootVerify
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataVerify

        sendPara.ApplData_ArriveID = Para(1)
        sendPara.ApplData_Upload_FileName = Para(2)
        sendPara.ApplData_Upload_FileData = InFile(Para(2))
        sendPara.ApplData_Upload_SigVerificationXMLFileName = Para(3)
        ' Para(2) gives both the sent file name and the file that is read and encoded. Para(3) is
        ' sent as a name only, and no file is read for it.
        N15_Verify = http.HttpPost(Para(0), sendPara, recvResult, recvApplData)
        If N15_Verify <> ComCnst.RTN_OK Then Return CallErr(N15_Verify, http)

        XmlLogOut.OutVerify(recvApplData)
        CsvOut(ComCnst.OUT_15_1, {recvResult, recvApplData})
        CsvOut(ComCnst.OUT_15_2, {recvResult, recvApplData}, recvApplData.ErrorItem, GetType(ErrorContentsVerify))
        ' VerifyResultItem is expanded twice, once by its OfficialItem list and once by its
        ' GovernmentItem list, giving two separate CSVs.
        CsvOut(ComCnst.OUT_15_3, {recvResult, recvApplData}, recvApplData.VerifyResultItem, GetType(VerifyResultContents), "OfficialItem", GetType(OfficialContentsVerify))
        CsvOut(ComCnst.OUT_15_4, {recvResult, recvApplData}, recvApplData.VerifyResultItem, GetType(VerifyResultContents), "GovernmentItem", GetType(GovernmentContents))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　16 コメント通知取得　　Para：アクセスキー, 到達番号, 通知番号
    '**********************************************************************
    Public Function N16_Comment(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpComment
        Dim recvResult As New Result
        ' Comment retrieval reuses the official-document response type and log routine, so its
        ' output has the same shape as N13's.
        Dim recvApplData As New ApplDataOfficialDocument

        N16_Comment = http.HttpGet(Para(0), Para(1), Para(2), recvResult, recvApplData)
        If N16_Comment <> ComCnst.RTN_OK Then Return CallErr(N16_Comment, http)

        XmlLogOut.OutOfficialDocument(recvApplData)
        DownloadOut(ComCnst.OUT_16, recvResult, recvApplData, Para)
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　17 コメント通知取得完了　　Para：アクセスキー, 到達番号, 通知番号
    '**********************************************************************
    Public Function N17_CommentCompleted(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpCommentCompleted
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataOfficialDocumentCompleted

        N17_CommentCompleted = http.HttpPost(Para(0), CompletedPara(Para), recvResult, recvApplData)
        If N17_CommentCompleted <> ComCnst.RTN_OK Then Return CallErr(N17_CommentCompleted, http)

        XmlLogOut.ClassOutput(recvApplData)
        CsvOut(ComCnst.OUT_17, {recvResult, recvApplData}, recvApplData.FileItem, GetType(FileContents))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　18 電子納付対応金融機関一覧取得　　Para：アクセスキー, （未使用）
    '*　　金融機関ごとに1行（区分, 頭文字, 金融機関名, サービス名, URL）
    '**********************************************************************
    Public Function N18_Bank(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpBank
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataBank

        ' Only the access key is sent; Para(1) is not read.
        N18_Bank = http.HttpGet(Para(0), recvResult, recvApplData)
        If N18_Bank <> ComCnst.RTN_OK Then Return CallErr(N18_Bank, http)

        XmlLogOut.OutBank(recvApplData)
        ' The CSV is built by hand instead of through CsvOut, because the banks are spread over
        ' one nested list and four flat lists that must share one column layout.
        Dim sCsv As String = CsvLine({"Code", "Message", "FinancialTypeListDate", "Category", "Name", "FinancialName", "ServiceName", "Url"})
        ' Trust banks are grouped by initial: each bank gets one row, and its group's Name goes in
        ' the Name column.
        For Each Initial As InitialContents In recvApplData.TrustBankItem
            For Each Bank As BankContents In Initial.InitialBankItem
                sCsv &= CsvLine({recvResult.Code, recvResult.Message, recvApplData.FinancialTypeListDate, "TrustBank", Initial.Name, Bank.FinancialName, Bank.ServiceName, Bank.Url})
            Next
        Next
        For Each Category As String In {"ShinkinBank", "CreditUnion", "NorinchukinBank", "LabourBank"}
            ' CallByName reads the list named after the category: "ShinkinBank" reads
            ' ShinkinBankItem. These banks have no initial or service name, so those columns stay
            ' empty.
            For Each Bank As Bank2Contents In CallByName(recvApplData, Category & "Item", CallType.Get)
                sCsv &= CsvLine({recvResult.Code, recvResult.Message, recvApplData.FinancialTypeListDate, Category, "", Bank.FinancialName, "", Bank.Url})
            Next
        Next
        ' When every list is empty, the file holds only the header line.
        CsvSave(ComCnst.OUT_18, sCsv)
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　19 納付情報一覧取得　　Para：アクセスキー, 到達番号
    '**********************************************************************
    Public Function N19_Payment(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpPayment
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataPayment

        N19_Payment = http.HttpGet(Para(0), Para(1), recvResult, recvApplData)
        If N19_Payment <> ComCnst.RTN_OK Then Return CallErr(N19_Payment, http)

        XmlLogOut.OutPayment(recvApplData)
        CsvOut(ComCnst.OUT_19, {recvResult, recvApplData}, recvApplData.ApplyPayItem, GetType(ApplyPayContentsPayment))
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　20 電子納付金融機関サイト表示　　Para：アクセスキー, 到達番号, 納付番号, 金融機関名, 手続ID
    '**********************************************************************
    Public Function N20_Payment2(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpPaymentWeb

        ' This call returns only a code, with no response object, so there is no RecvCheck and the
        ' code itself is the outcome.
        N20_Payment2 = http.HttpExeIE(Para(0), Para(1), Para(2), Para(3), Para(4))
        XmlLogOut.OutMsg("HttpExeIE = " & N20_Payment2)
        ' The CSV is written before the code is checked, so OUT_20 records both failures and
        ' successes.
        CsvSave(ComCnst.OUT_20, CsvLine({"Code", "ArriveID", "PayNumber", "BankName", "ProcID"}) & CsvLine({N20_Payment2.ToString, Para(1), Para(2), Para(3), Para(4)}))
        ' On success the function ends holding RTN_OK in its own name, and that is the value
        ' returned.
        If N20_Payment2 <> ComCnst.RTN_OK Then Return CallErr(N20_Payment2, http)
    End Function

    '**********************************************************************
    '*　21 証明書識別情報追加　　Para：追加する証明書の署名ID, 署名ID, 利用者ID
    '**********************************************************************
    Public Function N21_SignatureAppend(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpSignatureAppend
        Dim sendPara As New DataRootSignatureAppend
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataSignatureAppend

        sendPara.ApplData_Id = APPLDATA_ID
        sendPara.ApplData_UserID = Para(2)
        ' Para(0) names the certificate being added and Para(1) the certificate that signs the
        ' request.
        N21_SignatureAppend = http.HttpPost(Para(0), Para(1), SigDate(), sendPara, recvResult, recvApplData)
        If N21_SignatureAppend <> ComCnst.RTN_OK Then Return CallErr(N21_SignatureAppend, http)

        XmlLogOut.ClassOutput(recvApplData)
        CsvOut(ComCnst.OUT_21, {recvResult, recvApplData})
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　22 証明書識別情報更新　　Para：新しい証明書の署名ID, 旧証明書の署名ID, 利用者ID
    '**********************************************************************
    Public Function N22_SignatureUpdate(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpSignatureUpdate
        Dim sendPara As New DataRootSignatureUpdate
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataSignatureAppend
        Dim cert As System.Security.Cryptography.X509Certificates.X509Certificate2 = Nothing

        '旧証明書（Base64）
        If New RalnoZo.XmlBaseS().GetX509(Para(1), cert) <> ComCnst.RTN_OK Then
            ' If the old certificate cannot be found, this is reported as a signature-creation
            ' error, and no request is sent.
            Return CallErr(TalroTia.LANRAVOConst.RTN_SIG_CREATE_ERROR, http)
        End If
        sendPara.ApplData_Id = APPLDATA_ID
        sendPara.ApplData_UserID = Para(2)
        ' The old certificate goes into the request as Base64 of its raw DER bytes.
        sendPara.ApplData_X509Certificate = Convert.ToBase64String(cert.RawData)
        N22_SignatureUpdate = http.HttpPost(Para(0), SigDate(), sendPara, recvResult, recvApplData)
        If N22_SignatureUpdate <> ComCnst.RTN_OK Then Return CallErr(N22_SignatureUpdate, http)

        XmlLogOut.ClassOutput(recvApplData)
        CsvOut(ComCnst.OUT_22, {recvResult, recvApplData})
        Return RecvCheck(recvResult)
    End Function

    '**********************************************************************
    '*　23 証明書識別情報削除　　Para：削除する証明書の署名ID, 署名ID, 利用者ID
    '**********************************************************************
    Public Function N23_SignatureDelete(ByVal Para() As String) As Integer
        Dim http As New TalroTia.HttpSignatureDalete
        Dim sendPara As New DataRootSignatureDelete
        Dim recvResult As New Result
        Dim recvApplData As New ApplDataSignatureAppend

        sendPara.ApplData_Id = APPLDATA_ID
        sendPara.ApplData_UserID = Para(2)
        N23_SignatureDelete = http.HttpPost(Para(0), Para(1), SigDate(), sendPara, recvResult, recvApplData)
        If N23_SignatureDelete <> ComCnst.RTN_OK Then Return CallErr(N23_SignatureDelete, http)

        XmlLogOut.ClassOutput(recvApplData)
        CsvOut(ComCnst.OUT_23, {recvResult, recvApplData})
        Return RecvCheck(recvResult)
    End Function

    '======================================================================
    '　共通処理
    '======================================================================

    ''' <summary>
    ''' 署名のId（一意の値：ID + 日時ミリ秒）
    ''' </summary>
    Private Function SigDate() As String
        ' The Id is "ID" followed by 17 digits: the year through to the millisecond, from the
        ' local clock.
        Return "ID" & Now.ToString("yyyyMMddHHmmssfff")
    End Function

    ''' <summary>
    ''' 送信ファイル（./eGovIn/）を Base64 で読み込む
    ''' </summary>
    Private Function InFile(ByVal FileName As String) As String
        ' FileName is appended to ComCnst.IN_BASE as it stands, so the name is taken relative to
        ' that folder.
        Return Convert.ToBase64String(File.ReadAllBytes(ComCnst.IN_BASE & FileName))
    End Function

    ''' <summary>
    ''' 取下げ・補正（再提出／申請）の送信情報　Para：アクセスキー, 到達番号, 送信ファイル名
    ''' </summary>
    Private Function WithdrawalPara(ByVal Para() As String) As DataRootWithdrawal
        WithdrawalPara = New DataRootWithdrawal
        WithdrawalPara.ApplData_ArriveID = Para(1)
        WithdrawalPara.ApplData_Upload_FileData = InFile(Para(2))
    End Function

    ''' <summary>
    ''' 取得完了の送信情報　Para：アクセスキー, 到達番号, 通知番号
    ''' </summary>
    Private Function CompletedPara(ByVal Para() As String) As DataRootOfficialDocumentCompleted
        CompletedPara = New DataRootOfficialDocumentCompleted
        CompletedPara.ApplData_ArriveID = Para(1)
        CompletedPara.ApplData_NoticeSubID = Para(2)
    End Function

    ''' <summary>
    ''' 取下げ・補正の応答出力（_1 エラー, _2 様式, _3 添付, _4 原本送付, _5 納付）
    ''' </summary>
    Private Sub WithdrawalOut(ByVal recvResult As Result, ByVal recvApplData As ApplDataWithdrawal, ByVal Out1 As String, ByVal Out2 As String, ByVal Out3 As String, ByVal Out4 As String, ByVal Out5 As String)
        ' The log comes first, then the five CSVs. Each list with no items still produces a file
        ' of lead values.
        XmlLogOut.Outwithdrawal(recvApplData)
        CsvOut(Out1, {recvResult, recvApplData}, recvApplData.ErrorItem, GetType(ErrorContentsWithdrawal))
        CsvOut(Out2, {recvResult, recvApplData}, recvApplData.ApplyFormItem, GetType(ApplyFormContents))
        CsvOut(Out3, {recvResult, recvApplData}, recvApplData.ApplyFileItem, GetType(ApplyFileContents))
        CsvOut(Out4, {recvResult, recvApplData}, recvApplData.OrgDistItem, GetType(OrgDistContents))
        CsvOut(Out5, {recvResult, recvApplData}, recvApplData.ApplyPayItem, GetType(ApplyPayContentsWithdrawal))
    End Sub

    ''' <summary>
    ''' 取得した文書を ./eGovダウンロード/ に保存し、保存先を1件1行で出力する
    ''' （ファイル名：到達番号_通知番号_連番.zip）
    ''' </summary>
    Private Sub DownloadOut(ByVal FileName As String, ByVal recvResult As Result, ByVal recvApplData As ApplDataOfficialDocument, ByVal Para() As String)
        ' Each saved entry sets only FileName, so the other String columns of FileContents stay
        ' empty in the CSV.
        Dim SaveItem As New ArrayList
        Directory.CreateDirectory(ComCnst.DN_BASE)
        For Each Download As DownloadContents In recvApplData.DownloadItem
            Dim Saved As New FileContents
            ' The number in the name is one more than the count saved so far. With Para(1)="A" and
            ' Para(2)="N", the second download becomes DN_BASE & "A_N_2.zip". WriteAllBytes
            ' overwrites a file that already exists.
            Saved.FileName = ComCnst.DN_BASE & Para(1) & "_" & Para(2) & "_" & (SaveItem.Count + 1) & ".zip"
            File.WriteAllBytes(Saved.FileName, Convert.FromBase64String(Download.FileData))
            SaveItem.Add(Saved)
        Next
        CsvOut(FileName, {recvResult, recvApplData}, SaveItem, GetType(FileContents))
    End Sub

    ''' <summary>
    ''' 呼び出し失敗：RtnCode に戻り値、RtnMessge に通信エラー内容（無ければ処理段階の内容）
    ''' </summary>
    Private Function CallErr(ByVal ret As Integer, ByVal http As TalroTia.HttpBase) As Integer
        ' RtnCode always takes the call's code, whichever message is chosen below.
        RtnCode = ret
        ' A communication error text from the HTTP class takes precedence. Only without one is the
        ' stage message chosen from the return code.
        If http.WebErrMsg <> "" Then
            RtnMessge = http.WebErrMsg
        Else
            Select Case ret
                Case TalroTia.LANRAVOConst.RTN_XML_CREATE_ERROR
                    RtnMessge = "XMLの作成に失敗しました"
                Case TalroTia.LANRAVOConst.RTN_SIG_CREATE_ERROR
                    RtnMessge = "信頼済み保存域に登録した証明書を利用しXMLデータに対する電子署名の作成に失敗しました"
                Case TalroTia.LANRAVOConst.RTN_SIG_ADD_ERROR
                    RtnMessge = "XMLデータに対する電子署名の付加に失敗しました"
                Case TalroTia.LANRAVOConst.RTN_SEND_ERROR
                    RtnMessge = "通信に失敗しました"
                Case Else
                    RtnMessge = "異常が発生しました。"
            End Select
        End If
        XmlLogOut.OutMsg(RtnCode & " : " & RtnMessge)
        Return ret
    End Function

    ''' <summary>
    ''' 応答の結果コードの確認（0以外はその結果コードとメッセージを RtnCode / RtnMessge へ）
    ''' </summary>
    Private Function RecvCheck(ByVal recvResult As Result) As Integer
        XmlLogOut.ClassOutput(recvResult)
        ' Val reads the leading number of Code, so an empty or non-numeric Code gives 0 and counts
        ' as OK. A Code of "12" returns 12.
        If Val(recvResult.Code) = ComCnst.RTN_OK Then Return ComCnst.RTN_OK
        RtnCode = Val(recvResult.Code)
        RtnMessge = recvResult.Message
        Return RtnCode
    End Function

    ''' <summary>
    ''' 一覧のCSV出力。1行目は項目名。1行は Lead（Result, ApplData）の String 項目、明細（Items）の
    ''' 項目、明細の明細（明細の SubName のリスト）の項目の順。明細が無い時も Lead の1行を出力する。
    ''' </summary>
    Private Sub CsvOut(ByVal FileName As String, ByVal Lead() As Object, Optional ByVal Items As IList = Nothing,
                       Optional ByVal ItemType As Type = Nothing, Optional ByVal SubName As String = "", Optional ByVal SubType As Type = Nothing)
        ' Column names and lead values are gathered once, in the order of the lead objects:
        ' Result's fields first, then ApplData's.
        Dim Names As New List(Of String)
        Dim LeadValues As New List(Of String)
        For Each o As Object In Lead
            AddFields(o.GetType, o, Names, LeadValues)
        Next

        '明細の展開（明細, 明細の明細）
        Dim Rows As New List(Of Object())
        If Items IsNot Nothing Then
            For Each Item As Object In Items
                Dim SubItems As IList = Nothing
                ' The sub-list is read by name only when a sub type is given; otherwise each item
                ' stays a single row.
                If SubType IsNot Nothing Then SubItems = CallByName(Item, SubName, CallType.Get)
                ' An item whose sub-list is missing or empty still gives one row, with Nothing in
                ' the sub slot. Two items, the first with 3 sub-items and the second with none,
                ' give 4 rows.
                If SubItems Is Nothing OrElse SubItems.Count = 0 Then
                    Rows.Add({Item, Nothing})
                Else
                    For Each SubItem As Object In SubItems
                        Rows.Add({Item, SubItem})
                    Next
                End If
            Next
        End If
        ' With no items, one row of lead values is kept, so every file has a header and at least
        ' one data line.
        If Rows.Count = 0 Then Rows.Add({Nothing, Nothing})

        Dim sCsv As String = ""
        For Each Row As Object() In Rows
            ' Each row starts from fresh copies of the lead lists. The header is taken from the
            ' first row only, which works because every row adds the same names.
            Dim RowNames As New List(Of String)(Names)
            Dim Values As New List(Of String)(LeadValues)
            ' AddFields adds the names even for a Nothing object, with empty values, so the
            ' columns stay aligned on every row.
            If ItemType IsNot Nothing Then AddFields(ItemType, Row(0), RowNames, Values)
            If SubType IsNot Nothing Then AddFields(SubType, Row(1), RowNames, Values)
            If sCsv = "" Then sCsv = CsvLine(RowNames)
            sCsv &= CsvLine(Values)
        Next
        CsvSave(FileName, sCsv)
    End Sub

    ''' <summary>
    ''' 型 t の Public な String 項目の名前と値（o が Nothing の時は空）を追加する
    ''' </summary>
    Private Sub AddFields(ByVal t As Type, ByVal o As Object, ByVal Names As List(Of String), ByVal Values As List(Of String))
        ' Type.GetFields without arguments returns public fields only, so properties and
        ' non-public fields never reach the CSV.
        For Each f As System.Reflection.FieldInfo In t.GetFields
            If f.FieldType Is GetType(String) Then
                Names.Add(f.Name)
                ' A field holding Nothing adds a Nothing entry, which String.Join in CsvLine
                ' writes as an empty value.
                If o Is Nothing Then Values.Add("") Else Values.Add(f.GetValue(o))
            End If
        Next
    End Sub

    ''' <summary>
    ''' CSV 1行（各項目をダブルクォートで囲みカンマ区切り）
    ''' </summary>
    Private Function CsvLine(ByVal Values As IEnumerable(Of String)) As String
        ' {"a","b"} becomes "a","b" followed by CR LF, since ControlChars.NewLine is CR LF.
        Return """" & String.Join(""",""", Values) & """" & ControlChars.NewLine
    End Function

    ''' <summary>
    ''' CSV ファイル書き込み（Shift_JIS）
    ''' </summary>
    Private Sub CsvSave(ByVal FileName As String, ByVal sCsv As String)
        ' The output folder is created first, so the first write into a new folder does not fail.
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        ' WriteAllText replaces any earlier file of the same name, so each run leaves only its
        ' latest output.
        File.WriteAllText(FileName, sCsv, Encoding.GetEncoding("shift_jis"))
    End Sub

End Module
