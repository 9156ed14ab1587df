' The readers on replies with several items, read as the Http* classes hand them over.
Public Class ReaderTests

    ''' <summary>
    ''' Wraps the given ApplData children in a DataRoot whose Result has code 0 and the message
    ''' 正常終了. Every reader here is expected to return 0 for such a reply.
    ''' </summary>
    Private Shared Function Reply(applData As String) As XmlDocument
        Dim xd As New XmlDocument()
        ' The fragment is concatenated without escaping, so it must be well-formed XML by itself,
        ' or LoadXml throws before any reader runs.
        xd.LoadXml("<?xml version=""1.0"" encoding=""utf-8""?><DataRoot><Result><Code>0</Code><Message>正常終了</Message></Result><ApplData>" & applData & "</ApplData></DataRoot>")
        Return xd
    End Function

    ''' <summary>
    ''' Builds one Apply element whose ProcName is 手続 plus the number. The four counters are fixed
    ''' at 1, 3, 2 and 4 so that each can be told apart by value.
    ''' </summary>
    Private Shared Function Apply(no As String, arriveID As String) As String
        Return "<Apply><No>" & no & "</No><ArriveID>" & arriveID & "</ArriveID><ProcName>手続" & no & "</ProcName><Status>到達</Status>" &
               "<CommentCountNotRead>1</CommentCountNotRead><CommentCount>3</CommentCount><DocCountNotDownload>2</DocCountNotDownload><DocCount>4</DocCount></Apply>"
    End Function

    ''' <summary>
    ''' XmlApplylistR reads a flat sending, while XmlSendListR keeps each PackageApply's Apply
    ''' elements in that package's own ApplyItem.
    ''' </summary>
    <Fact>
    Public Sub ListReadersKeepEachApplyUnderItsOwnSending()
        Dim result As New Result
        Dim list As New ApplDataApplyList
        Assert.Equal(0, New XmlApplylistR().XmlAnalyze(Reply("<SendNumber>S1</SendNumber><ErrorCount>0</ErrorCount><ApplyCount>2</ApplyCount>" & Apply("1", "A1") & Apply("2", "A2")), result, list))
        ' Code and Message come from the Reply envelope, while SendNumber and ApplyCount come from
        ' the fragment.
        Assert.Equal({"0", "正常終了", "S1", "2"}, {result.Code, result.Message, list.SendNumber, list.ApplyCount})
        Assert.Equal(2, list.ApplyItem.Count)
        Dim second As ApplyContents = CType(list.ApplyItem(1), ApplyContents)
        ' The second item in order: No 2, ArriveID A2 and ProcName 手続2, followed by the helper's
        ' fixed counters 1, 3, 2 and 4.
        Assert.Equal({"2", "A2", "手続2", "到達", "1", "3", "2", "4"}, {second.No, second.ArriveID, second.ProcName, second.Status, second.CommentCountNotRead, second.CommentCount, second.DocCountNotDownload, second.DocCount})

        ' result is reused across calls, and each reader resets it first, so its values come only
        ' from the current reply.
        Dim sendList As New ApplDataSendList
        ' S1 has one Apply and no ErrorCount or ErrorFile, while S2 has two Apply elements and
        ' both error fields.
        Assert.Equal(0, New XmlSendListR().XmlAnalyze(Reply(
            "<PackageApply><SendNumber>S1</SendNumber><SendDate>20261201</SendDate><ApplyCount>1</ApplyCount>" & Apply("1", "A1") & "</PackageApply>" &
            "<PackageApply><SendNumber>S2</SendNumber><SendDate>20261202</SendDate><ErrorCount>1</ErrorCount><ErrorFile>e.html</ErrorFile><ApplyCount>2</ApplyCount>" & Apply("1", "B1") & Apply("2", "B2") & "</PackageApply>"), result, sendList))
        Assert.Equal(2, sendList.PackageApplyItem.Count)
        Dim p1 As PackageApplyContents = CType(sendList.PackageApplyItem(0), PackageApplyContents)
        Dim p2 As PackageApplyContents = CType(sendList.PackageApplyItem(1), PackageApplyContents)
        ' p1's ErrorFile is missing from the reply and is expected as an empty string, not
        ' Nothing.
        Assert.Equal({"S1", "20261201", "", "1"}, {p1.SendNumber, p1.SendDate, p1.ErrorFile, p1.ApplyCount})
        Assert.Equal({"S2", "20261202", "1", "e.html", "2"}, {p2.SendNumber, p2.SendDate, p2.ErrorCount, p2.ErrorFile, p2.ApplyCount})
        ' A1 alone under S1 and B1, B2 under S2 show that the Apply search is scoped to its own
        ' PackageApply.
        Assert.Equal({"A1"}, p1.ApplyItem.Cast(Of ApplyContents).Select(Function(a) a.ArriveID).ToArray())
        Assert.Equal({"B1", "B2"}, p2.ApplyItem.Cast(Of ApplyContents).Select(Function(a) a.ArriveID).ToArray())
    End Sub

    ''' <summary>
    ''' The user and login replies each fill one flat record. The last part reuses login to exercise
    ''' the reset on a reply with no ApplData.
    ''' </summary>
    <Fact>
    Public Sub UserLoginAndCertificateRepliesGiveOneRow()
        Dim result As New Result
        Dim user As New ApplDataUser
        Assert.Equal(0, New XmlUserR().XmlAnalyze(Reply("<UserID>user01</UserID><LastAuthenticationDate>20261215</LastAuthenticationDate>"), result, user))
        Assert.Equal({"user01", "20261215"}, {user.UserID, user.LastAuthenticationDate})
        Dim login As New ApplDataLogin
        Assert.Equal(0, New XmlLoginR().XmlAnalyze(Reply("<UserID>user01</UserID><AccessKey>KEY123</AccessKey><LastAuthenticationDate>20261215</LastAuthenticationDate>"), result, login))
        Assert.Equal({"user01", "KEY123", "20261215"}, {login.UserID, login.AccessKey, login.LastAuthenticationDate})

        ' An error reply without ApplData clears what an earlier call left and still returns 0.
        Dim xd As New XmlDocument()
        ' Built by hand because Reply would always add an ApplData element and a code of 0.
        xd.LoadXml("<DataRoot><Result><Code>1</Code><Message>NG</Message></Result></DataRoot>")
        ' Code 1 still gives a return of 0, so only result.Code tells this reply apart from a
        ' success.
        Assert.Equal(0, New XmlLoginR().XmlAnalyze(xd, result, login))
        Assert.Equal({"1", "NG", "", ""}, {result.Code, result.Message, login.UserID, login.AccessKey})
    End Sub

    ''' <summary>
    ''' Every repeated element must become its own list item in reply order, for both the apply
    ''' reader and the withdrawal reader.
    ''' </summary>
    <Fact>
    Public Sub ApplyAndWithdrawalRepliesListEveryItem()
        Dim result As New Result
        Dim applied As New ApplDataApply
        Assert.Equal(0, New XmlApplyR().XmlAnalyze(Reply("<SendNumber>S9</SendNumber><SendDate>20261215</SendDate>" &
            "<Error><FileName>a.xml</FileName><Content>E1</Content></Error><Error><FileName>b.xml</FileName><Content>E2</Content></Error>"), result, applied))
        Assert.Equal({"S9", "20261215"}, {applied.SendNumber, applied.SendDate})
        ' Joining each item as FileName:Content checks both fields and their order in one
        ' assertion.
        Assert.Equal({"a.xml:E1", "b.xml:E2"}, applied.ErrorItem.Cast(Of ErrorContentsApply).Select(Function(e) e.FileName & ":" & e.Content).ToArray())

        Dim w As New ApplDataWithdrawal
        ' The withdrawal reply mixes scalar fields with five repeated groups, two entries each.
        Assert.Equal(0, New XmlWithdrawalR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID><NewArriveID>A2</NewArriveID>" &
            "<Error><FileName>f1</FileName><Type>T</Type><Content>C1</Content></Error><Error><FileName>f2</FileName><Type>T</Type><Content>C2</Content></Error>" &
            "<ArriveResult>OK</ArriveResult><ApplyForm><FormName>F1</FormName></ApplyForm><ApplyForm><FormName>F2</FormName></ApplyForm>" &
            "<ApplyFile><FileName>g1</FileName></ApplyFile><ApplyFile><FileName>g2</FileName></ApplyFile>" &
            "<OrgDist><No>1</No><DocName>D1</DocName></OrgDist><OrgDist><No>2</No><DocName>D2</DocName></OrgDist><OrgDistFileSend>1</OrgDistFileSend>" &
            "<ApplyPay><No>1</No><PayNumber>P1</PayNumber><TotalFee>100</TotalFee></ApplyPay><ApplyPay><No>2</No><PayNumber>P2</PayNumber><TotalFee>200</TotalFee></ApplyPay>"), result, w))
        Assert.Equal({"A1", "A2", "OK", "1"}, {w.ArriveID, w.NewArriveID, w.ArriveResult, w.OrgDistFileSend})
        Assert.Equal({"f1:C1", "f2:C2"}, w.ErrorItem.Cast(Of ErrorContentsWithdrawal).Select(Function(e) e.FileName & ":" & e.Content).ToArray())
        Assert.Equal({"F1", "F2"}, w.ApplyFormItem.Cast(Of ApplyFormContents).Select(Function(e) e.FormName).ToArray())
        Assert.Equal({"g1", "g2"}, w.ApplyFileItem.Cast(Of ApplyFileContents).Select(Function(e) e.FileName).ToArray())
        Assert.Equal({"1:D1", "2:D2"}, w.OrgDistItem.Cast(Of OrgDistContents).Select(Function(e) e.No & ":" & e.DocName).ToArray())
        ' ApplyPay's No is in the reply, but only PayNumber and TotalFee are compared.
        Assert.Equal({"P1:100", "P2:200"}, w.ApplyPayItem.Cast(Of ApplyPayContentsWithdrawal).Select(Function(e) e.PayNumber & ":" & e.TotalFee).ToArray())
    End Sub

    ''' <summary>
    ''' Nested File elements must stay with the Official or Comment element that contains them.
    ''' </summary>
    <Fact>
    Public Sub ReferenceAmendAndNoticeKeepFilesUnderTheirDocument()
        Dim result As New Result
        Dim ref As New ApplDataReference
        Assert.Equal(0, New XmlReferenceR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID><Status>審査中</Status>" &
            "<ApplyHistory><ApplyHistorySubID>1</ApplyHistorySubID><ApplyStatus>到達</ApplyStatus></ApplyHistory>" &
            "<ApplyHistory><ApplyHistorySubID>2</ApplyHistorySubID><ApplyStatus>審査中</ApplyStatus></ApplyHistory>"), result, ref))
        Assert.Equal({"A1", "審査中"}, {ref.ArriveID, ref.Status})
        ' History entries are compared as SubID:ApplyStatus in reply order.
        Assert.Equal({"1:到達", "2:審査中"}, ref.ApplyHistoryItem.Cast(Of ApplyHistoryContents).Select(Function(h) h.ApplyHistorySubID & ":" & h.ApplyStatus).ToArray())

        Dim amend As New ApplDataAmend
        ' The second Official has no DocTitle and one File, so its FileItem must not pick up n1 or
        ' n2.
        Assert.Equal(0, New XmlAmendR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID><CorrectType>1</CorrectType>" &
            "<AmendDoc><DocType>1</DocType><DocName>申請書</DocName></AmendDoc><AmendDoc><DocType>2</DocType><DocName>添付書類</DocName></AmendDoc>" &
            "<Official><NoticeSubID>1</NoticeSubID><DocTitle>補正通知</DocTitle><File><FileName>n1.pdf</FileName></File><File><FileName>n2.pdf</FileName></File></Official>" &
            "<Official><NoticeSubID>2</NoticeSubID><File><FileName>m1.pdf</FileName></File></Official>"), result, amend))
        Assert.Equal({"1:申請書", "2:添付書類"}, amend.AmendDocItem.Cast(Of AmendDocContents).Select(Function(d) d.DocType & ":" & d.DocName).ToArray())
        Dim o1 As OfficialContentsAmend = CType(amend.OfficialItem(0), OfficialContentsAmend)
        Dim o2 As OfficialContentsAmend = CType(amend.OfficialItem(1), OfficialContentsAmend)
        Assert.Equal({"1", "補正通知"}, {o1.NoticeSubID, o1.DocTitle})
        Assert.Equal({"n1.pdf", "n2.pdf"}, o1.FileItem.Cast(Of FileContents).Select(Function(f) f.FileName).ToArray())
        Assert.Equal({"m1.pdf"}, o2.FileItem.Cast(Of FileContents).Select(Function(f) f.FileName).ToArray())

        Dim notice As New ApplDataNotice
        ' Comment elements go to CommentItem, not OfficialItem, even though both kinds have
        ' NoticeSubID and File children.
        Assert.Equal(0, New XmlNoticeR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID>" &
            "<Official><NoticeSubID>1</NoticeSubID><File><FileName>o1.pdf</FileName></File><Sign>1</Sign></Official>" &
            "<Official><NoticeSubID>2</NoticeSubID><File><FileName>o2.pdf</FileName></File><File><FileName>o3.pdf</FileName></File></Official>" &
            "<Comment><NoticeSubID>3</NoticeSubID><File><FileName>c1.txt</FileName></File><Reading>0</Reading></Comment>"), result, notice))
        ' Each notice is rendered as NoticeSubID followed by its files joined with commas, so
        ' 2:o2.pdf,o3.pdf proves both files sit under notice 2.
        Assert.Equal({"1:o1.pdf", "2:o2.pdf,o3.pdf"}, notice.OfficialItem.Cast(Of OfficialContentsNotice).Select(Function(o) o.NoticeSubID & ":" & String.Join(",", o.FileItem.Cast(Of FileContents).Select(Function(f) f.FileName))).ToArray())
        ' Assert.Single fails unless exactly one Comment item was read.
        Dim c As CommentContents = Assert.Single(notice.CommentItem.Cast(Of CommentContents))
        Assert.Equal({"3", "0", "c1.txt"}, {c.NoticeSubID, c.Reading, CType(c.FileItem(0), FileContents).FileName})
    End Sub

    <Fact>
    Public Sub DocumentVerifyBankAndPaymentRepliesListEveryItem()
        Dim result As New Result
        Dim doc As New ApplDataOfficialDocument
        ' FileData values are compared as plain text, exactly as they appear in the reply.
        Assert.Equal(0, New XmlOfficialDocumentR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID><NoticeSubID>1</NoticeSubID><Download><FileData>UEsD</FileData></Download><Download><FileData>QUJD</FileData></Download>"), result, doc))
        Assert.Equal({"UEsD", "QUJD"}, doc.DownloadItem.Cast(Of DownloadContents).Select(Function(d) d.FileData).ToArray())

        Dim done As New ApplDataOfficialDocumentCompleted
        ' XmlCommentCompletedR fills the ApplDataOfficialDocumentCompleted record, including
        ' DownloadDate and one FileContents per File element.
        Assert.Equal(0, New XmlCommentCompletedR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID><NoticeSubID>1</NoticeSubID><DownloadDate>20261215</DownloadDate><File><FileName>x1</FileName></File><File><FileName>x2</FileName></File>"), result, done))
        Assert.Equal({"A1", "20261215", "x1", "x2"}, {done.ArriveID, done.DownloadDate, CType(done.FileItem(0), FileContents).FileName, CType(done.FileItem(1), FileContents).FileName})

        Dim v As New ApplDataVerify
        ' One Error, plus one VerifyResult holding two Official elements and one Government
        ' element.
        Assert.Equal(0, New XmlVerifyR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID><ErrorCount>1</ErrorCount><Error><FileName>e1</FileName><Content>bad</Content></Error>" &
            "<VerifyResult><Official><ValidationResult>OK</ValidationResult><Owner>O1</Owner></Official><Official><ValidationResult>NG</ValidationResult><Owner>O2</Owner></Official>" &
            "<Government><SerialNumber>G1</SerialNumber></Government></VerifyResult>"), result, v))
        Assert.Equal("e1:bad", String.Join(",", v.ErrorItem.Cast(Of ErrorContentsVerify).Select(Function(e) e.FileName & ":" & e.Content)))
        ' Exactly one VerifyResultContents is expected for the single VerifyResult element.
        Dim vr As VerifyResultContents = Assert.Single(v.VerifyResultItem.Cast(Of VerifyResultContents))
        Assert.Equal({"OK:O1", "NG:O2"}, vr.OfficialItem.Cast(Of OfficialContentsVerify).Select(Function(o) o.ValidationResult & ":" & o.Owner).ToArray())
        Assert.Equal("G1", Assert.Single(vr.GovernmentItem.Cast(Of GovernmentContents)).SerialNumber)

        Dim bank As New ApplDataBank
        ' A minimal Bank entry reused for the non-trust categories, which are only counted.
        Dim other As String = "<Bank><FinancialName>B</FinancialName><Url>u</Url></Bank>"
        ' Trust banks are grouped under Initial elements whose letter is in a Name attribute. The
        ' second Initial is empty.
        Assert.Equal(0, New XmlBankR().XmlAnalyze(Reply("<TrustBank><Initial Name=""あ""><Bank><FinancialName>あ銀行</FinancialName><ServiceName>S</ServiceName><Url>http://a</Url></Bank><Bank><FinancialName>い銀行</FinancialName></Bank></Initial><Initial Name=""か""/></TrustBank>" &
            "<ShinkinBank>" & other & other & "</ShinkinBank><CreditUnion>" & other & "</CreditUnion><NorinchukinBank>" & other & "</NorinchukinBank><LabourBank>" & other & "</LabourBank><FinancialTypeListDate>20261201</FinancialTypeListDate>"), result, bank))
        ' か: with nothing after it shows that an empty Initial still yields a group with an empty
        ' bank list.
        Assert.Equal({"あ:あ銀行,い銀行", "か:"}, bank.TrustBankItem.Cast(Of InitialContents).Select(Function(i) i.Name & ":" & String.Join(",", i.InitialBankItem.Cast(Of BankContents).Select(Function(b) b.FinancialName))).ToArray())
        ' ShinkinBank got two copies of the entry and each of the others one, in the order
        ' Shinkin, CreditUnion, Norinchukin, Labour.
        Assert.Equal({2, 1, 1, 1}, {bank.ShinkinBankItem.Count, bank.CreditUnionItem.Count, bank.NorinchukinBankItem.Count, bank.LabourBankItem.Count})
        Assert.Equal("20261201", bank.FinancialTypeListDate)
        ' A reply that lacks some categories still reads the others and the list date.
        Dim some As New ApplDataBank
        Assert.Equal(0, New XmlBankR().XmlAnalyze(Reply("<ShinkinBank>" & other & "</ShinkinBank><LabourBank>" & other & "</LabourBank><FinancialTypeListDate>20261201</FinancialTypeListDate>"), result, some))
        ' The order is Trust, Shinkin, CreditUnion, Norinchukin, Labour, so 0, 1, 0, 0, 1 matches
        ' the two categories present.
        Assert.Equal({0, 1, 0, 0, 1}, {some.TrustBankItem.Count, some.ShinkinBankItem.Count, some.CreditUnionItem.Count, some.NorinchukinBankItem.Count, some.LabourBankItem.Count})
        Assert.Equal("20261201", some.FinancialTypeListDate)

        Dim pay As New ApplDataPayment
        ' Two ApplyPay elements must give two ApplyPayContentsPayment rows in reply order, checked
        ' as PayNumber:PayStatus.
        Assert.Equal(0, New XmlPaymentR().XmlAnalyze(Reply("<ArriveID>A1</ArriveID><ApplyPay><PayNumber>P1</PayNumber><PayStatus>0</PayStatus></ApplyPay><ApplyPay><PayNumber>P2</PayNumber><PayStatus>1</PayStatus></ApplyPay>"), result, pay))
        Assert.Equal({"P1:0", "P2:1"}, pay.ApplyPayItem.Cast(Of ApplyPayContentsPayment).Select(Function(p) p.PayNumber & ":" & p.PayStatus).ToArray())
    End Sub
End Class
