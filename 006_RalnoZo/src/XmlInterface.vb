' 送受信データの構造体（要求 DataRoot* と応答 Result / ApplData* とその明細 *Contents）
' XmlLogOut.ClassOutput は Public な String フィールドを出力し、明細は ArrayList に入る。
Namespace XmlInterface

    '送信データ

    Public Class DataRootUser
        ''' <summary>
        ''' Each field is a String with no initialiser, so an unset field stays Nothing rather than
        ''' an empty string.
        ''' </summary>
        Public ApplData_Id As String
        Public ApplData_UserID As String
    End Class

    ''' <summary>
    ''' Like every request class here, this has only String fields and no lists, so a request
    ''' carries exactly one value per field.
    ''' </summary>
    Public Class DataRootApply
        Public ApplData_Upload_FileName As String
        Public ApplData_Upload_FileData As String
    End Class

    Public Class DataRootWithdrawal
        Public ApplData_ArriveID As String
        Public ApplData_Upload_FileData As String
    End Class

    Public Class DataRootPartamend
        Public ApplData_ArriveID As String
        Public ApplData_Target_BasicFormFlag As String
        Public ApplData_Target_AttachedFlag As String
        Public ApplData_Upload_FileData As String
    End Class

    Public Class DataRootOfficialDocumentCompleted
        Public ApplData_ArriveID As String
        Public ApplData_NoticeSubID As String
    End Class

    Public Class DataRootVerify
        Public ApplData_ArriveID As String
        Public ApplData_Upload_FileName As String
        Public ApplData_Upload_FileData As String
        Public ApplData_Upload_SigVerificationXMLFileName As String
    End Class

    Public Class DataRootSignatureAppend
        Public ApplData_Id As String
        Public ApplData_UserID As String
        Public ApplData_AddX509Certificate As String
    End Class

    Public Class DataRootSignatureUpdate
        Public ApplData_Id As String
        Public ApplData_UserID As String
        Public ApplData_X509Certificate As String
    End Class

    Public Class DataRootSignatureDelete
        Public ApplData_Id As String
        Public ApplData_UserID As String
        Public ApplData_DelX509Certificate As String
    End Class

    '受信データ

    Public Class Result
        ''' <summary>
        ''' Code is kept as text, and the reply readers do not return it. ReaderTests shows
        ''' XmlLoginR returning 0 for a reply whose Code is 1.
        ''' </summary>
        Public Code As String
        Public Message As String
    End Class

    ''' <summary>
    ''' XmlUserR blanks both fields before each parse and fills them from the first ApplData element
    ''' only.
    ''' </summary>
    Public Class ApplDataUser
        Public UserID As String
        Public LastAuthenticationDate As String
    End Class

    ''' <summary>
    ''' XmlLoginR blanks all three fields first, so a reply without ApplData leaves them empty
    ''' instead of holding the previous login's values.
    ''' </summary>
    Public Class ApplDataLogin
        Public UserID As String
        Public AccessKey As String
        Public LastAuthenticationDate As String
    End Class

    ''' <summary>
    ''' Filled by XmlApplyR. ErrorItem gets one ErrorContentsApply per Error element, in reply
    ''' order.
    ''' </summary>
    Public Class ApplDataApply
        Public SendNumber As String
        Public SendDate As String
        ''' <summary>
        ''' Starts as an empty list so a fresh instance can take Adds at once. XmlApplyR.Cls still
        ''' swaps in a new list on every parse.
        ''' </summary>
        Public ErrorItem As New ArrayList
    End Class

    Public Class ErrorContentsApply
        Public FileName As String
        Public Content As String
    End Class

    ''' <summary>
    ''' XmlSendListR puts one PackageApplyContents here per PackageApply element, in reply order,
    ''' after replacing the list on each parse.
    ''' </summary>
    Public Class ApplDataSendList
        Public PackageApplyItem As New ArrayList
    End Class

    ''' <summary>
    ''' ApplyItem holds ApplyContents read only from the Apply elements inside this PackageApply, so
    ''' applies of different sendings never mix.
    ''' </summary>
    Public Class PackageApplyContents
        Public SendNumber As String
        Public SendDate As String
        ''' <summary>
        ''' ErrorCount and ApplyCount are copied as text and never compared with ApplyItem's length.
        ''' An absent element, such as ErrorFile in the first package of ReaderTests, reads as an
        ''' empty string.
        ''' </summary>
        Public ErrorCount As String
        Public ErrorFile As String
        Public ApplyCount As String
        Public ApplyItem As New ArrayList
    End Class

    ''' <summary>
    ''' Same counters as PackageApplyContents but for one sending and without SendDate. ReaderTests
    ''' reads its ApplyItem entries as ApplyContents.
    ''' </summary>
    Public Class ApplDataApplyList
        Public SendNumber As String
        Public ErrorCount As String
        Public ErrorFile As String
        Public ApplyCount As String
        Public ApplyItem As New ArrayList
    End Class

    ''' <summary>
    ''' Every field, counts included, is the text of the element with the same name inside one
    ''' Apply. A caller must parse CommentCount, DocCount and the like before doing arithmetic or
    ''' comparisons.
    ''' </summary>
    Public Class ApplyContents
        Public No As String
        Public ArriveID As String
        Public MinistryName As String
        Public ProcName As String
        Public ProcFolderName As String
        Public ApplicantName As String
        ''' <summary>
        ''' The spelling matches the CorporationtName tag that XmlSendListR looks up. Changing
        ''' either one alone stops the value from being read.
        ''' </summary>
        Public CorporationtName As String
        Public DepartmentName As String
        Public Status As String
        Public StatusDate As String
        Public PayStatus As String
        Public PayWaitCount As String
        Public CorrectStatus As String
        Public CommentCountNotRead As String
        Public CommentCount As String
        Public DocCountNotDownload As String
        Public DocCount As String
    End Class

    ''' <summary>
    ''' ApplyHistoryItem gets one ApplyHistoryContents per ApplyHistory element, in order.
    ''' ReaderTests expects sub IDs 1 and 2 in that sequence.
    ''' </summary>
    Public Class ApplDataReference
        Public ArriveID As String
        Public ProcName As String
        Public AmendMessage As String
        Public CommentMessage As String
        Public DocumentMessage As String
        Public PayMessage As String
        Public Status As String
        Public ArriveDate As String
        Public ExamStartDate As String
        Public ExamEndDate As String
        Public ProcEndDate As String
        Public WithdrawFlag As String
        Public WithdrawType As String
        Public ReintroductionFlag As String
        Public ApplyHistoryItem As New ArrayList
    End Class

    Public Class ApplyHistoryContents
        Public ApplyHistorySubID As String
        Public RegDate As String
        Public OperatorType As String
        Public ProcessType As String
        Public ApplyStatus As String
        Public PayNumber As String
        Public PayStatus As String
        Public TotalFee As String
        Public PayExpiredDate As String
    End Class

    ''' <summary>
    ''' Holds five lists, each in reply order: ErrorItem of ErrorContentsWithdrawal, ApplyFormItem
    ''' of ApplyFormContents, ApplyFileItem of ApplyFileContents, OrgDistItem of OrgDistContents and
    ''' ApplyPayItem of ApplyPayContentsWithdrawal.
    ''' </summary>
    Public Class ApplDataWithdrawal
        Public ArriveID As String
        Public ProcName As String
        Public ArriveDate As String
        Public NewArriveID As String
        Public ErrorItem As New ArrayList
        Public ArriveResult As String
        Public ApplyType As String
        Public MinistryName As String
        Public ReceptionDesk As String
        Public ApplicantName As String
        Public ApplyFormItem As New ArrayList
        Public ApplyFileItem As New ArrayList
        Public OrgDistItem As New ArrayList
        Public OrgDistFileSend As String
        Public ApplyPayItem As New ArrayList
    End Class

    ''' <summary>
    ''' Differs from ErrorContentsApply and ErrorContentsVerify only by the extra Type field.
    ''' </summary>
    Public Class ErrorContentsWithdrawal
        Public FileName As String
        Public Type As String
        Public Content As String
    End Class

    Public Class ApplyFormContents
        Public FormName As String
    End Class

    Public Class ApplyFileContents
        Public FileName As String
    End Class

    Public Class OrgDistContents
        Public No As String
        Public DocName As String
    End Class

    ''' <summary>
    ''' Not interchangeable with ApplyPayContentsPayment. This one has No and PayExpired, while that
    ''' one has PayExpiredDate plus status, date, memo and flag fields.
    ''' </summary>
    Public Class ApplyPayContentsWithdrawal
        Public No As String
        Public PayNumber As String
        Public ConfirmNumber As String
        Public FacilityNumber As String
        Public PayNameKana As String
        Public TotalFee As String
        Public PayExpired As String
    End Class

    ''' <summary>
    ''' AmendDocItem holds AmendDocContents and OfficialItem holds OfficialContentsAmend. Each
    ''' notice keeps its own FileItem, so in ReaderTests n1 and n2 stay under notice 1 and m1 under
    ''' notice 2.
    ''' </summary>
    Public Class ApplDataAmend
        Public ArriveID As String
        Public ProcName As String
        Public CorrectType As String
        Public AmendDocType As String
        Public AmendDocItem As New ArrayList
        Public OfficialItem As New ArrayList
    End Class

    Public Class AmendDocContents
        Public DocType As String
        Public DocName As String
    End Class

    Public Class OfficialContentsAmend
        Public NoticeSubID As String
        Public CorrectRequestedDate As String
        Public CorrectExpiredDate As String
        Public CorrectCompletedDate As String
        Public DocTitle As String
        Public FileData As String
        Public FileItem As New ArrayList
    End Class

    ''' <summary>
    ''' OfficialItem holds OfficialContentsNotice and CommentItem holds CommentContents. Each of
    ''' those carries its own FileItem list of FileContents.
    ''' </summary>
    Public Class ApplDataNotice
        Public ArriveID As String
        Public ProcName As String
        Public OfficialItem As New ArrayList
        Public CommentItem As New ArrayList
    End Class

    Public Class OfficialContentsNotice
        Public NoticeSubID As String
        Public AllowedDate As String
        Public DocTitle As String
        Public FileItem As New ArrayList
        Public DownloadExpiredDate As String
        Public DownloadDate As String
        Public Sign As String
        Public ExpiredDateFlag As String
    End Class

    Public Class CommentContents
        Public NoticeSubID As String
        Public IssueDate As String
        Public DocTitle As String
        Public FileItem As New ArrayList
        Public Reading As String
    End Class

    ''' <summary>
    ''' The one-field file row shared by the FileItem lists of the amend, notice, comment and
    ''' completed-download classes.
    ''' </summary>
    Public Class FileContents
        Public FileName As String
    End Class

    ''' <summary>
    ''' DownloadItem gets one DownloadContents per Download element. ReaderTests expects each
    ''' FileData to equal the element's text unchanged.
    ''' </summary>
    Public Class ApplDataOfficialDocument
        Public ArriveID As String
        Public NoticeSubID As String
        Public DownloadItem As New ArrayList
    End Class

    Public Class DownloadContents
        Public FileData As String
    End Class

    Public Class ApplDataOfficialDocumentCompleted
        Public ArriveID As String
        Public NoticeSubID As String
        Public ProcName As String
        Public DocTitle As String
        Public DownloadDate As String
        Public FileItem As New ArrayList
    End Class

    ''' <summary>
    ''' ErrorCount is text beside ErrorItem, which holds ErrorContentsVerify rows. VerifyResultItem
    ''' holds VerifyResultContents entries.
    ''' </summary>
    Public Class ApplDataVerify
        Public ArriveID As String
        Public ErrorCount As String
        Public ErrorItem As New ArrayList
        Public DocumentFileName As String
        Public AttachedFileName As String
        Public VerifyResultItem As New ArrayList
    End Class

    Public Class ErrorContentsVerify
        Public FileName As String
        Public Content As String
    End Class

    ''' <summary>
    ''' One entry per VerifyResult element, with its Official and Government children kept in its
    ''' own two lists.
    ''' </summary>
    Public Class VerifyResultContents
        Public OfficialItem As New ArrayList
        Public GovernmentItem As New ArrayList
    End Class

    Public Class OfficialContentsVerify
        Public ValidationResult As String
        Public CertificateResult As String
        Public CertificateCount As String
        Public Publisher As String
        Public Owner As String
        Public PublisherDN As String
        Public OwnerDN As String
        Public SerialNumber As String
        Public TermValidity As String
    End Class

    Public Class GovernmentContents
        Public PublisherDN As String
        Public OwnerDN As String
        Public SerialNumber As String
        Public TermValidity As String
    End Class

    ''' <summary>
    ''' Each bank category has its own list. TrustBankItem holds InitialContents groups, and a
    ''' category missing from the reply leaves its list empty, as ReaderTests' second bank reply
    ''' shows.
    ''' </summary>
    Public Class ApplDataBank
        Public TrustBankItem As New ArrayList
        Public ShinkinBankItem As New ArrayList
        Public CreditUnionItem As New ArrayList
        Public NorinchukinBankItem As New ArrayList
        Public LabourBankItem As New ArrayList
        Public FinancialTypeListDate As String
    End Class

    ''' <summary>
    ''' Name comes from the Initial element's Name attribute in ReaderTests. An Initial with no Bank
    ''' children still yields a group whose InitialBankItem is empty.
    ''' </summary>
    Public Class InitialContents
        Public Name As String
        Public InitialBankItem As New ArrayList
    End Class

    Public Class BankContents
        Public FinancialName As String
        Public ServiceName As String
        Public Url As String
    End Class

    Public Class Bank2Contents
        Public FinancialName As String
        Public Url As String
    End Class

    ''' <summary>
    ''' ApplyPayItem gets one ApplyPayContentsPayment per ApplyPay element, in reply order.
    ''' </summary>
    Public Class ApplDataPayment
        Public ArriveID As String
        Public ProcName As String
        Public ApplyPayItem As New ArrayList
    End Class

    Public Class ApplyPayContentsPayment
        Public PayNumber As String
        Public ConfirmNumber As String
        Public FacilityNumber As String
        Public PayNameKana As String
        Public PayExpiredDate As String
        Public TotalFee As String
        Public PayStatus As String
        Public PayDate As String
        Public PayMemo As String
        Public PayFlag As String
    End Class

    ''' <summary>
    ''' Same two fields as ApplDataUser.
    ''' </summary>
    Public Class ApplDataSignatureAppend
        Public UserID As String
        Public LastAuthenticationDate As String
    End Class

End Namespace
