' Parses response XML documents into XmlInterface structures, with one class per response type,
' each deriving from XmlBaseR. Every XmlAnalyze follows the same path. It clears the result and
' application structures, runs XmlResultAnalyze on the document and keeps its code as the return
' value. It then reads the first ApplData element found through xRoot and copies element text into
' the structure through GetItem, building ArrayLists of nested structures for repeated elements.
' When ApplData is missing, the cleared defaults remain. An exception during parsing replaces the
' return code with -2. Lookups use GetElementsByTagName, which matches descendants at any depth
' and not only direct children.
Imports System.Xml

''' <summary>
''' ファイル内容確認応答データ解析クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlVerifyR
    Inherits XmlBaseR
    ''' <summary>
    ''' 内容クリア
    ''' </summary>
    ''' <param name="ApplDataTag"></param>
    ''' <remarks></remarks>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataVerify)
        ' Every field becomes an empty string or a new ArrayList, so after the call no list is
        ' Nothing and callers can enumerate without a null check; a list still referenced
        ' elsewhere keeps its old items.
        Try
            '要素クリア
            ApplDataTag.ArriveID = ""
            ApplDataTag.ErrorCount = ""
            ApplDataTag.ErrorItem = New System.Collections.ArrayList
            ApplDataTag.DocumentFileName = ""
            ApplDataTag.AttachedFileName = ""
            ApplDataTag.VerifyResultItem = New System.Collections.ArrayList
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' ファイル内容確認応答データを解析し、タグ構造体へ設定
    ''' </summary>
    ''' <param name="xDocument">XMLデータ　（Document)</param>
    ''' <param name="ResultTag">実行結果情報</param>
    ''' <param name="ApplDataTag">アプリケーションデータ情報</param>
    ''' <returns>
    ''' 0:正常
    ''' 0以外：以下の通り
    ''' -1 なし
    ''' -2 例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As XmlInterface.Result,
                              ByRef ApplDataTag As XmlInterface.ApplDataVerify) As Integer
        XmlAnalyze = -1
        Try
            ' Both structures are reset before reading, so a field whose element is absent ends up
            ' empty instead of keeping a value from a previous response.
            ResultCls(ResultTag)
            Cls(ApplDataTag)
            '結果情報解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            'DataRoot直下
            Dim xElemNodeList As XmlNodeList
            Dim xElem As XmlElement
            'DataRoot→*下の要素解析
            Dim xElemNodeList_Target As XmlNodeList
            Dim xElemNodeList_Target2 As XmlNodeList
            Dim xElemNodeList_Target3 As XmlNodeList
            Dim xElem_Target As XmlElement
            Dim xElem_Target2 As XmlElement
            Dim xElem_Target3 As XmlElement
            '繰り返し変数
            Dim i As Integer
            Dim j As Integer
            Dim ErrorVerifyTag As XmlInterface.ErrorContentsVerify
            Dim VerifyResultTag As XmlInterface.VerifyResultContents
            Dim OfficialVerifyTag As XmlInterface.OfficialContentsVerify
            Dim GovernmentTag As XmlInterface.GovernmentContents

            ' Parsing runs even when XmlResultAnalyze returned a non-zero code; that code stays
            ' the return value unless an exception here changes it to -2.
            xElemNodeList = xRoot.GetElementsByTagName("ApplData")
            If (xElemNodeList IsNot Nothing) Then
                If (0 < xElemNodeList.Count) Then
                    ' Only the first ApplData is read. TryCast always yields an element here,
                    ' because GetElementsByTagName returns element nodes only.
                    xElem = TryCast(xElemNodeList.Item(0), XmlElement)

                    '要素を設定
                    ApplDataTag.ArriveID = GetItem(xElem.GetElementsByTagName("ArriveID"))
                    ApplDataTag.ErrorCount = GetItem(xElem.GetElementsByTagName("ErrorCount"))
                    ' Each Error element under ApplData, at any depth, adds one
                    ' ErrorContentsVerify in document order. A response with no Error leaves
                    ' ErrorItem empty, and ErrorCount is kept as raw text, not compared with the
                    ' list length.
                    Dim xElemNodeListError As XmlNodeList = xElem.GetElementsByTagName("Error")
                    If (xElemNodeListError IsNot Nothing) Then
                        Dim xElemError As XmlElement
                        For i = 0 To xElemNodeListError.Count - 1
                            xElemError = TryCast(xElemNodeListError.Item(i), XmlElement)
                            'エラー内容情報リストへのタグ要素作成
                            ErrorVerifyTag = New XmlInterface.ErrorContentsVerify
                            ' FileName and Content are searched only inside the current Error, so
                            ' values from different errors cannot mix.
                            ErrorVerifyTag.FileName = GetItem(xElemError.GetElementsByTagName("FileName"))
                            ErrorVerifyTag.Content = GetItem(xElemError.GetElementsByTagName("Content"))
                            'エラー一覧にタグ情報を追加
                            ApplDataTag.ErrorItem.Add(ErrorVerifyTag)
                        Next
                    End If

                    ' These two names are looked up anywhere under ApplData, so their position
                    ' among the Error and VerifyResult elements does not matter.
                    ApplDataTag.DocumentFileName = GetItem(xElem.GetElementsByTagName("DocumentFileName"))
                    ApplDataTag.AttachedFileName = GetItem(xElem.GetElementsByTagName("AttachedFileName"))
                    '検証結果レコードを設定
                    xElemNodeList_Target = xElem.GetElementsByTagName("VerifyResult")
                    ' Each VerifyResult element becomes one VerifyResultContents, appended to
                    ' VerifyResultItem in document order.
                    If (xElemNodeList_Target IsNot Nothing) Then
                        For i = 0 To xElemNodeList_Target.Count - 1
                            xElem_Target = TryCast(xElemNodeList_Target.Item(i), XmlElement)
                            '検証結果リストへのタグ要素作成
                            VerifyResultTag = New XmlInterface.VerifyResultContents
                            ' Both sub-lists are created before filling, so an entry with no
                            ' Official or Government children still carries two empty lists, not
                            ' Nothing.
                            VerifyResultTag.OfficialItem = New System.Collections.ArrayList
                            VerifyResultTag.GovernmentItem = New System.Collections.ArrayList

                            '公的個人認証の検証結果（電子署名項目）情報を設定
                            xElemNodeList_Target2 = xElem_Target.GetElementsByTagName("Official")
                            ' Official is searched inside the current VerifyResult only. For
                            ' example, two VerifyResult elements holding 2 and 1 Official entries
                            ' give OfficialItem counts of 2 and 1.
                            If (xElemNodeList_Target2 IsNot Nothing) Then
                                For j = 0 To xElemNodeList_Target2.Count - 1
                                    xElem_Target2 = TryCast(xElemNodeList_Target2.Item(j), XmlElement)

                                    'リストへ追加
                                    OfficialVerifyTag = New XmlInterface.OfficialContentsVerify
                                    ' Each of the nine lookups is scoped to the current Official
                                    ' element, and a missing tag is passed to GetItem as an empty
                                    ' node list.
                                    OfficialVerifyTag.ValidationResult = GetItem(xElem_Target2.GetElementsByTagName("ValidationResult"))
                                    OfficialVerifyTag.CertificateResult = GetItem(xElem_Target2.GetElementsByTagName("CertificateResult"))
                                    OfficialVerifyTag.CertificateCount = GetItem(xElem_Target2.GetElementsByTagName("CertificateCount"))
                                    OfficialVerifyTag.Publisher = GetItem(xElem_Target2.GetElementsByTagName("Publisher"))
                                    OfficialVerifyTag.Owner = GetItem(xElem_Target2.GetElementsByTagName("Owner"))
                                    OfficialVerifyTag.PublisherDN = GetItem(xElem_Target2.GetElementsByTagName("PublisherDN"))
                                    OfficialVerifyTag.OwnerDN = GetItem(xElem_Target2.GetElementsByTagName("OwnerDN"))
                                    OfficialVerifyTag.SerialNumber = GetItem(xElem_Target2.GetElementsByTagName("SerialNumber"))
                                    OfficialVerifyTag.TermValidity = GetItem(xElem_Target2.GetElementsByTagName("TermValidity"))
                                    VerifyResultTag.OfficialItem.Add(OfficialVerifyTag)
                                Next j
                            End If
                            '政府認証の検証結果（対象の署名用証明書）情報を設定
                            xElemNodeList_Target3 = xElem_Target.GetElementsByTagName("Government")
                            ' Government entries go only to GovernmentItem and carry four fields:
                            ' the two DNs, the serial number and the validity term.
                            If (xElemNodeList_Target3 IsNot Nothing) Then
                                For j = 0 To xElemNodeList_Target3.Count - 1
                                    xElem_Target3 = TryCast(xElemNodeList_Target3.Item(j), XmlElement)

                                    'リストへ追加
                                    GovernmentTag = New XmlInterface.GovernmentContents
                                    GovernmentTag.PublisherDN = GetItem(xElem_Target3.GetElementsByTagName("PublisherDN"))
                                    GovernmentTag.OwnerDN = GetItem(xElem_Target3.GetElementsByTagName("OwnerDN"))
                                    GovernmentTag.SerialNumber = GetItem(xElem_Target3.GetElementsByTagName("SerialNumber"))
                                    GovernmentTag.TermValidity = GetItem(xElem_Target3.GetElementsByTagName("TermValidity"))
                                    VerifyResultTag.GovernmentItem.Add(GovernmentTag)
                                Next
                            End If

                            '検証リストへ追加
                            ApplDataTag.VerifyResultItem.Add(VerifyResultTag)
                        Next i
                    End If

                End If
            End If

        Catch ex As Exception
            '例外エラー
            XmlAnalyze = -2
        End Try
    End Function
End Class

''' <summary>
''' 処理完了通知データ解析クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlCommentCompletedR
    Inherits XmlBaseR

    ''' <summary>
    ''' 内容クリア
    ''' </summary>
    ''' <param name="ApplDataTag"></param>
    ''' <remarks></remarks>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataOfficialDocumentCompleted)
        ' Strings become empty and FileItem a new ArrayList, so a response without ApplData yields
        ' an empty file list instead of Nothing.
        Try
            '要素クリア
            ApplDataTag.ArriveID = ""
            ApplDataTag.NoticeSubID = ""
            ApplDataTag.ProcName = ""
            ApplDataTag.DocTitle = ""
            ApplDataTag.DownloadDate = ""
            ApplDataTag.FileItem = New System.Collections.ArrayList
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 処理完了通知データを解析し、タグ構造体へ設定
    ''' </summary>
    ''' <param name="xDocument">XMLデータ　（Document)</param>
    ''' <param name="ResultTag">実行結果情報</param>
    ''' <param name="ApplDataTag">アプリケーションデータ情報</param>
    ''' <returns>
    ''' 0:正常
    ''' 0以外：以下の通り
    ''' -1 なし
    ''' -2 例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As XmlInterface.Result, ByRef ApplDataTag As XmlInterface.ApplDataOfficialDocumentCompleted) As Integer
        XmlAnalyze = -1
        Try
            ResultCls(ResultTag)
            ' Resetting before parsing keeps earlier file entries from being appended to on a
            ' second call with the same structure.
            Cls(ApplDataTag)
            '結果情報解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            'DataRoot直下
            Dim xElemNodeList As XmlNodeList
            Dim xElem As XmlElement
            '繰り返し変数
            Dim i As Integer

            xElemNodeList = xRoot.GetElementsByTagName("ApplData")
            If (xElemNodeList IsNot Nothing) Then
                If (0 < xElemNodeList.Count) Then
                    ' Only the first ApplData is used; the five text fields are read from anywhere
                    ' beneath it.
                    xElem = TryCast(xElemNodeList.Item(0), XmlElement)

                    '要素を設定
                    ApplDataTag.ArriveID = GetItem(xElem.GetElementsByTagName("ArriveID"))
                    ApplDataTag.NoticeSubID = GetItem(xElem.GetElementsByTagName("NoticeSubID"))
                    ApplDataTag.ProcName = GetItem(xElem.GetElementsByTagName("ProcName"))
                    ApplDataTag.DocTitle = GetItem(xElem.GetElementsByTagName("DocTitle"))
                    ApplDataTag.DownloadDate = GetItem(xElem.GetElementsByTagName("DownloadDate"))
                    ' Each File element under ApplData, at any depth, adds one FileContents
                    ' holding only its FileName, in document order.
                    Dim xElemNodeListDL As XmlNodeList = xElem.GetElementsByTagName("File")
                    If Not (xElemNodeListDL Is Nothing) Then
                        Dim xElemDL As XmlElement
                        Dim FileTag As XmlInterface.FileContents
                        ' With no File elements the list is empty, so the loop bounds become 0 To
                        ' -1 and the body never runs.
                        For i = 0 To xElemNodeListDL.Count - 1
                            xElemDL = TryCast(xElemNodeListDL.Item(i), XmlElement)
                            'ダウンロードファイル情報リストへのタグ要素作成
                            FileTag = New XmlInterface.FileContents
                            FileTag.FileName = GetItem(xElemDL.GetElementsByTagName("FileName"))
                            'ダウンロードファイル情報一覧にタグ情報を追加
                            ApplDataTag.FileItem.Add(FileTag)
                        Next i
                    End If
                End If
            End If

        Catch ex As Exception
            '例外エラー
            XmlAnalyze = -2
        End Try
    End Function
End Class

''' <summary>
''' 届出書情報検索（決済）結果データ解析クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlPaymentR
    Inherits XmlBaseR

    ''' <summary>
    ''' 内容クリア
    ''' </summary>
    ''' <param name="ApplDataTag"></param>
    ''' <remarks></remarks>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataPayment)
        ' ApplyPayItem is recreated, so repeated calls never accumulate entries from earlier
        ' responses.
        Try
            '要素クリア
            ApplDataTag.ArriveID = ""
            ApplDataTag.ProcName = ""
            ApplDataTag.ApplyPayItem = New System.Collections.ArrayList
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 届出書情報検索（決済）結果データを解析し、タグ構造体へ設定
    ''' </summary>
    ''' <param name="xDocument">XMLデータ　（Document)</param>
    ''' <param name="ResultTag">実行結果情報</param>
    ''' <param name="ApplDataTag">アプリケーションデータ情報</param>
    ''' <returns>
    ''' 0:正常
    ''' 0以外：以下の通り
    ''' -1 なし
    ''' -2 例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As XmlInterface.Result, ByRef ApplDataTag As XmlInterface.ApplDataPayment) As Integer
        XmlAnalyze = -1
        Try
            ResultCls(ResultTag)
            Cls(ApplDataTag)
            '結果情報解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            'DataRoot直下
            Dim xElemNodeList As XmlNodeList
            Dim xElem As XmlElement
            'DataRoot→*下の要素解析
            Dim xElemNodeList_ApplyPay As XmlNodeList
            Dim xElem_ApplyPay As XmlElement

            '繰り返し変数
            Dim i As Integer
            Dim ApplyPayTag As XmlInterface.ApplyPayContentsPayment

            xElemNodeList = xRoot.GetElementsByTagName("ApplData")
            If (xElemNodeList IsNot Nothing) Then
                If (0 < xElemNodeList.Count) Then
                    xElem = TryCast(xElemNodeList.Item(0), XmlElement)

                    '要素を設定
                    ApplDataTag.ArriveID = GetItem(xElem.GetElementsByTagName("ArriveID"))
                    ApplDataTag.ProcName = GetItem(xElem.GetElementsByTagName("ProcName"))

                    ' Each ApplyPay element becomes one ApplyPayContentsPayment. All ten fields,
                    ' including TotalFee and the dates, are stored as GetItem returns them, with
                    ' no numeric or date parsing here.
                    xElemNodeList_ApplyPay = xElem.GetElementsByTagName("ApplyPay")

                    If Not (xElemNodeList_ApplyPay Is Nothing) Then
                        For i = 0 To xElemNodeList_ApplyPay.Count - 1
                            xElem_ApplyPay = TryCast(xElemNodeList_ApplyPay.Item(i), XmlElement)
                            'タグ情報を設定
                            ApplyPayTag = New XmlInterface.ApplyPayContentsPayment
                            ' Lookups are scoped to the current ApplyPay, so with several entries
                            ' each one's PayNumber and other fields come from its own element.
                            ApplyPayTag.PayNumber = GetItem(xElem_ApplyPay.GetElementsByTagName("PayNumber"))
                            ApplyPayTag.ConfirmNumber = GetItem(xElem_ApplyPay.GetElementsByTagName("ConfirmNumber"))
                            ApplyPayTag.FacilityNumber = GetItem(xElem_ApplyPay.GetElementsByTagName("FacilityNumber"))
                            ApplyPayTag.PayNameKana = GetItem(xElem_ApplyPay.GetElementsByTagName("PayNameKana"))
                            ApplyPayTag.PayExpiredDate = GetItem(xElem_ApplyPay.GetElementsByTagName("PayExpiredDate"))
                            ApplyPayTag.TotalFee = GetItem(xElem_ApplyPay.GetElementsByTagName("TotalFee"))
                            ApplyPayTag.PayStatus = GetItem(xElem_ApplyPay.GetElementsByTagName("PayStatus"))
                            ApplyPayTag.PayDate = GetItem(xElem_ApplyPay.GetElementsByTagName("PayDate"))
                            ApplyPayTag.PayMemo = GetItem(xElem_ApplyPay.GetElementsByTagName("PayMemo"))
                            ApplyPayTag.PayFlag = GetItem(xElem_ApplyPay.GetElementsByTagName("PayFlag"))

                            '届出書情報へタグ情報を追加
                            ApplDataTag.ApplyPayItem.Add(ApplyPayTag)
                        Next i
                    End If
                End If
            End If

        Catch ex As Exception
            '例外エラー
            XmlAnalyze = -2
        End Try
    End Function
End Class

''' <summary>
''' 振込先金融機関データ解析クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlBankR
    Inherits XmlBaseR

    ''' <summary>
    ''' 内容クリア
    ''' </summary>
    ''' <param name="ApplDataTag"></param>
    ''' <remarks></remarks>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataBank)
        ' Five category lists are recreated and the list date emptied, so a category missing from
        ' the response comes back as an empty list.
        Try
            '要素クリア
            ApplDataTag.TrustBankItem = New System.Collections.ArrayList
            ApplDataTag.ShinkinBankItem = New System.Collections.ArrayList
            ApplDataTag.CreditUnionItem = New System.Collections.ArrayList
            ApplDataTag.NorinchukinBankItem = New System.Collections.ArrayList
            ApplDataTag.LabourBankItem = New System.Collections.ArrayList
            ApplDataTag.FinancialTypeListDate = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 振込先金融機関データを解析し、タグ構造体へ設定
    ''' </summary>
    ''' <param name="xDocument">XMLデータ　（Document)</param>
    ''' <param name="ResultTag">実行結果情報</param>
    ''' <param name="ApplDataTag">アプリケーションデータ情報</param>
    ''' <returns>
    ''' 0:正常
    ''' 0以外：以下の通り
    ''' -1 なし
    ''' -2 例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As XmlInterface.Result, ByRef ApplDataTag As XmlInterface.ApplDataBank) As Integer
        XmlAnalyze = -1
        Try
            ResultCls(ResultTag)
            Cls(ApplDataTag)
            '結果情報解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            'DataRoot直下
            Dim xElemNodeList As XmlNodeList
            Dim xElem As XmlElement
            'DataRoot→*下の要素解析
            Dim xElemNodeList_TrustBank As XmlNodeList
            Dim xElemNodeList_ShinkinBank As XmlNodeList
            Dim xElemNodeList_CreditUnion As XmlNodeList
            Dim xElemNodeList_NorinchukinBank As XmlNodeList
            Dim xElemNodeList_LabourBank As XmlNodeList
            Dim xElemNodeList_Initial As XmlNodeList
            Dim xElem_Initial As XmlElement
            Dim xElemNodeList_Bank As XmlNodeList
            Dim xElem_Bank As XmlElement

            '繰り返し変数
            Dim i As Integer
            Dim j As Integer
            Dim InitialTag As XmlInterface.InitialContents
            Dim BankTag As XmlInterface.BankContents
            Dim BankTag2 As XmlInterface.Bank2Contents

            xElemNodeList = xRoot.GetElementsByTagName("ApplData")
            If (xElemNodeList IsNot Nothing) Then
                If (0 < xElemNodeList.Count) Then
                    ' The five categories are handled independently; a missing category skips only
                    ' its own block.
                    xElem = TryCast(xElemNodeList.Item(0), XmlElement)

                    '1.信託銀行　タグ情報処理
                    xElemNodeList_TrustBank = xElem.GetElementsByTagName("TrustBank")
                    ' Only the first TrustBank element is read, and AndAlso keeps Item(0) from
                    ' being evaluated when the list is empty.
                    If Not (xElemNodeList_TrustBank Is Nothing) AndAlso (0 < xElemNodeList_TrustBank.Count) Then
                        'Initial単位のタグ情報を設定
                        xElemNodeList_Initial = TryCast(xElemNodeList_TrustBank.Item(0), XmlElement).GetElementsByTagName("Initial")
                        ' Trust banks are the only category grouped in two levels. Each Initial
                        ' becomes an InitialContents holding its own Bank entries; for example,
                        ' Initial elements with 3 and 2 Bank children give two TrustBankItem
                        ' entries of 3 and 2 banks.
                        If Not (xElemNodeList_Initial Is Nothing) Then
                            For i = 0 To xElemNodeList_Initial.Count - 1
                                xElem_Initial = TryCast(xElemNodeList_Initial.Item(i), XmlElement)

                                'タグ情報を設定
                                InitialTag = New XmlInterface.InitialContents
                                ' GetAttribute returns an empty string when Name is absent, so
                                ' Name is never Nothing.
                                InitialTag.Name = xElem_Initial.GetAttribute("Name")
                                InitialTag.InitialBankItem = New System.Collections.ArrayList
                                'Bank単位のタグ情報を設定
                                xElemNodeList_Bank = xElem_Initial.GetElementsByTagName("Bank")
                                If Not (xElemNodeList_Bank Is Nothing) Then
                                    For j = 0 To xElemNodeList_Bank.Count - 1
                                        xElem_Bank = TryCast(xElemNodeList_Bank.Item(j), XmlElement)

                                        'タグ情報を設定し、届出書情報へタグ情報を追加
                                        BankTag = New XmlInterface.BankContents
                                        ' Only this category keeps ServiceName; the other four use
                                        ' Bank2Contents, which holds FinancialName and Url only.
                                        BankTag.FinancialName = GetItem(xElem_Bank.GetElementsByTagName("FinancialName"))
                                        BankTag.ServiceName = GetItem(xElem_Bank.GetElementsByTagName("ServiceName"))
                                        BankTag.Url = GetItem(xElem_Bank.GetElementsByTagName("Url"))
                                        InitialTag.InitialBankItem.Add(BankTag)
                                    Next
                                End If
                                '届出書情報へタグ情報を追加
                                ApplDataTag.TrustBankItem.Add(InitialTag)
                            Next
                        End If
                    End If

                    '2.信用金庫　タグ情報処理
                    xElemNodeList_ShinkinBank = xElem.GetElementsByTagName("ShinkinBank")
                    ' In the flat categories, every Bank under the first ShinkinBank element
                    ' becomes one Bank2Contents, added directly to ShinkinBankItem with no Initial
                    ' grouping.
                    If Not (xElemNodeList_ShinkinBank Is Nothing) AndAlso (0 < xElemNodeList_ShinkinBank.Count) Then
                        'Bank単位のタグ情報を設定
                        xElemNodeList_Bank = TryCast(xElemNodeList_ShinkinBank.Item(0), XmlElement).GetElementsByTagName("Bank")

                        If Not (xElemNodeList_Bank Is Nothing) Then
                            For i = 0 To xElemNodeList_Bank.Count - 1
                                xElem_Bank = TryCast(xElemNodeList_Bank.Item(i), XmlElement)

                                'タグ情報を設定し、届出書情報へタグ情報を追加
                                BankTag2 = New XmlInterface.Bank2Contents
                                BankTag2.FinancialName = GetItem(xElem_Bank.GetElementsByTagName("FinancialName"))
                                BankTag2.Url = GetItem(xElem_Bank.GetElementsByTagName("Url"))
                                ApplDataTag.ShinkinBankItem.Add(BankTag2)
                            Next
                        End If
                    End If

                    '3.信用組合　タグ情報処理
                    xElemNodeList_CreditUnion = xElem.GetElementsByTagName("CreditUnion")
                    ' CreditUnion, NorinchukinBank and LabourBank repeat the ShinkinBank steps
                    ' with their own container and target list; xElemNodeList_Bank is reassigned
                    ' each time, so nothing carries over between categories.
                    If Not (xElemNodeList_CreditUnion Is Nothing) AndAlso (0 < xElemNodeList_CreditUnion.Count) Then
                        'Bank単位のタグ情報を設定
                        xElemNodeList_Bank = TryCast(xElemNodeList_CreditUnion.Item(0), XmlElement).GetElementsByTagName("Bank")
                        If Not (xElemNodeList_Bank Is Nothing) Then
                            For i = 0 To xElemNodeList_Bank.Count - 1
                                xElem_Bank = TryCast(xElemNodeList_Bank.Item(i), XmlElement)

                                'タグ情報を設定し、届出書情報へタグ情報を追加
                                BankTag2 = New XmlInterface.Bank2Contents
                                BankTag2.FinancialName = GetItem(xElem_Bank.GetElementsByTagName("FinancialName"))
                                BankTag2.Url = GetItem(xElem_Bank.GetElementsByTagName("Url"))
                                ApplDataTag.CreditUnionItem.Add(BankTag2)
                            Next
                        End If
                    End If

                    '4.農林中央金庫　タグ情報処理
                    xElemNodeList_NorinchukinBank = xElem.GetElementsByTagName("NorinchukinBank")
                    If Not (xElemNodeList_NorinchukinBank Is Nothing) AndAlso (0 < xElemNodeList_NorinchukinBank.Count) Then
                        'Bank単位のタグ情報を設定
                        xElemNodeList_Bank = TryCast(xElemNodeList_NorinchukinBank.Item(0), XmlElement).GetElementsByTagName("Bank")
                        If Not (xElemNodeList_Bank Is Nothing) Then
                            '届出書情報へタグ情報を追加
                            For i = 0 To xElemNodeList_Bank.Count - 1
                                xElem_Bank = TryCast(xElemNodeList_Bank.Item(i), XmlElement)

                                'タグ情報を設定し、届出書情報へタグ情報を追加
                                BankTag2 = New XmlInterface.Bank2Contents
                                BankTag2.FinancialName = GetItem(xElem_Bank.GetElementsByTagName("FinancialName"))
                                BankTag2.Url = GetItem(xElem_Bank.GetElementsByTagName("Url"))
                                ApplDataTag.NorinchukinBankItem.Add(BankTag2)
                            Next
                        End If
                    End If

                    '5.労働金庫　タグ情報処理
                    xElemNodeList_LabourBank = xElem.GetElementsByTagName("LabourBank")
                    If Not (xElemNodeList_LabourBank Is Nothing) AndAlso (0 < xElemNodeList_LabourBank.Count) Then
                        'Bank単位のタグ情報を設定
                        xElemNodeList_Bank = TryCast(xElemNodeList_LabourBank.Item(0), XmlElement).GetElementsByTagName("Bank")
                        If Not (xElemNodeList_Bank Is Nothing) Then
                            For i = 0 To xElemNodeList_Bank.Count - 1
                                xElem_Bank = TryCast(xElemNodeList_Bank.Item(i), XmlElement)

                                'タグ情報を設定し、届出書情報へタグ情報を追加
                                BankTag2 = New XmlInterface.Bank2Contents
                                BankTag2.FinancialName = GetItem(xElem_Bank.GetElementsByTagName("FinancialName"))
                                BankTag2.Url = GetItem(xElem_Bank.GetElementsByTagName("Url"))
                                ApplDataTag.LabourBankItem.Add(BankTag2)
                            Next
                        End If
                    End If

                    ' The list date is read after all categories and searched at any depth under
                    ' ApplData, so its position among the category elements does not matter.
                    ApplDataTag.FinancialTypeListDate = GetItem(xElem.GetElementsByTagName("FinancialTypeListDate"))

                End If
            End If

        Catch ex As Exception
            '例外エラー
            XmlAnalyze = -2
        End Try
    End Function
End Class

''' <summary>
''' サーバ署名付加完了応答データ解析クラス
''' </summary>
''' <remarks></remarks>
Public Class XmlSignatureAppendR
    Inherits XmlBaseR

    ''' <summary>
    ''' 内容クリア
    ''' </summary>
    ''' <param name="ApplDataTag"></param>
    ''' <remarks></remarks>
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataSignatureAppend)
        ' Both string fields are emptied, so values absent from the response read as empty.
        Try
            '要素クリア
            ApplDataTag.UserID = ""
            ApplDataTag.LastAuthenticationDate = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' サーバ署名付加申請応答データを解析し、タグ構造体へ設定
    ''' </summary>
    ''' <param name="xDocument">XMLデータ　（Document)</param>
    ''' <param name="ResultTag">実行結果情報</param>
    ''' <param name="ApplDataTag">アプリケーションデータ情報</param>
    ''' <returns>
    ''' 0:正常
    ''' 0以外：以下の通り
    ''' -1 なし
    ''' -2 例外発生
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, ByRef ResultTag As XmlInterface.Result, ByRef ApplDataTag As XmlInterface.ApplDataSignatureAppend) As Integer
        XmlAnalyze = -1
        Try
            ResultCls(ResultTag)
            Cls(ApplDataTag)
            '結果情報解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)

            'DataRoot直下
            Dim xElemNodeList As XmlNodeList
            Dim xElem As XmlElement

            xElemNodeList = xRoot.GetElementsByTagName("ApplData")
            If (xElemNodeList IsNot Nothing) Then
                If (0 < xElemNodeList.Count) Then
                    ' Only UserID and LastAuthenticationDate are copied from the first ApplData;
                    ' any other children are ignored.
                    xElem = TryCast(xElemNodeList.Item(0), XmlElement)

                    '要素を設定
                    ApplDataTag.UserID = GetItem(xElem.GetElementsByTagName("UserID"))
                    ApplDataTag.LastAuthenticationDate = GetItem(xElem.GetElementsByTagName("LastAuthenticationDate"))
                End If
            End If

        Catch ex As Exception
            '例外エラー
            XmlAnalyze = -2
        End Try
    End Function
End Class
