' Turns an application-inquiry response XML into an ApplDataReference structure. XmlAnalyze clears
' the caller's Result and structure and lets the inherited XmlResultAnalyze handle the document
' and supply the return code. It then reads fourteen single values and every ApplyHistory element
' from the first ApplData found under xRoot. Each ApplyHistory becomes one ApplyHistoryContents
' appended to ApplyHistoryItem in document order. An exception returns -2 and leaves
' already-written values in the ByRef structure.
Imports System.Xml

Public Class XmlReferenceR : Inherits XmlBaseR

    '***********************************************************************************
    ' 機能： 申請照会構造体の初期化
    '
    ' 引数： ApplDataReference   ApplDataTag
    '***********************************************************************************
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataReference)
        Try
            ApplDataTag.ArriveID = ""
            ApplDataTag.ProcName = ""
            ApplDataTag.AmendMessage = ""
            ApplDataTag.CommentMessage = ""
            ApplDataTag.DocumentMessage = ""
            ApplDataTag.PayMessage = ""
            ApplDataTag.Status = ""
            ApplDataTag.ArriveDate = ""
            ApplDataTag.ExamStartDate = ""
            ApplDataTag.ExamEndDate = ""
            ApplDataTag.ProcEndDate = ""
            ApplDataTag.WithdrawFlag = ""
            ApplDataTag.WithdrawType = ""
            ApplDataTag.ReintroductionFlag = ""
            ' All fourteen strings are emptied and the history list replaced, because without
            ' ApplData none of them is overwritten, and history entries are only ever appended.
            ApplDataTag.ApplyHistoryItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 機能： XMLから解析された申請照会結果を取得
    '
    ' 引数： XmlDocument　   xDocument
    '        Result          ResultTag
    '
    ' 戻値： 0:成功　0以外:失敗
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataReference) As Integer

        Dim i As Integer
        ' Preset only; it is replaced by XmlResultAnalyze's value or by -2.
        XmlAnalyze = -1

        Try

            ' 戻り用構造体初期化
            Call ResultCls(ResultTag)
            Call Cls(ApplDataTag)


            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)


            ''' ApplData 解析
            Dim xNodeList As XmlNodeList
            ' ApplData is read even when XmlResultAnalyze returned a non-zero code, with xRoot as
            ' the starting point of the search.
            xNodeList = xRoot.GetElementsByTagName("ApplData")
            If Not (xNodeList Is Nothing) Then
                ' Only the first ApplData counts; with none, every field keeps the empty value
                ' from Cls.
                If (xNodeList.Count > 0) Then

                    Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                    ' ApplData 内のタグを解析
                    ApplDataTag.ArriveID = GetItem(xElement.GetElementsByTagName("ArriveID"))                       '　到達ID
                    ' Like ArriveID above, these lookups search all descendants of ApplData, not
                    ' only its direct children.
                    ApplDataTag.ProcName = GetItem(xElement.GetElementsByTagName("ProcName"))                       '　手続名
                    ApplDataTag.AmendMessage = GetItem(xElement.GetElementsByTagName("AmendMessage"))                       '　補正状況（動的メッセージタグ）
                    ApplDataTag.CommentMessage = GetItem(xElement.GetElementsByTagName("CommentMessage"))                       '　コメント有無（動的メッセージタグ）
                    ApplDataTag.DocumentMessage = GetItem(xElement.GetElementsByTagName("DocumentMessage"))                       '　公文書受信状況（動的メッセージタグ）
                    ApplDataTag.PayMessage = GetItem(xElement.GetElementsByTagName("PayMessage"))                       '　未納状況（動的メッセージタグ）
                    ' Names match exactly, so Status does not pick up the ApplyStatus or PayStatus
                    ' elements inside ApplyHistory, though any element named Status deeper under
                    ' ApplData would be included.
                    ApplDataTag.Status = GetItem(xElement.GetElementsByTagName("Status"))                       '　状態
                    ApplDataTag.ArriveDate = GetItem(xElement.GetElementsByTagName("ArriveDate"))                       '　受付日時
                    ApplDataTag.ExamStartDate = GetItem(xElement.GetElementsByTagName("ExamStartDate"))                       '　審査開始日
                    ApplDataTag.ExamEndDate = GetItem(xElement.GetElementsByTagName("ExamEndDate"))                       '　審査完了日
                    ApplDataTag.ProcEndDate = GetItem(xElement.GetElementsByTagName("ProcEndDate"))                       '　手続終了日
                    ' WithdrawFlag, WithdrawType and ReintroductionFlag are stored as read;
                    ' nothing in this class interprets them.
                    ApplDataTag.WithdrawFlag = GetItem(xElement.GetElementsByTagName("WithdrawFlag"))                       '　回収フラグ
                    ApplDataTag.WithdrawType = GetItem(xElement.GetElementsByTagName("WithdrawType"))                       '　回収可能時間（区分）
                    ApplDataTag.ReintroductionFlag = GetItem(xElement.GetElementsByTagName("ReintroductionFlag"))                       '　再送可能時間（区分）

                    ''' ApplyHistory 解析
                    Dim xApplyHistoryList As XmlNodeList
                    Dim xApplyHistory As XmlElement

                    ' Example: two ApplyHistory elements give ApplyHistoryItem.Count = 2, and none
                    ' leaves the list empty.
                    xApplyHistoryList = xElement.GetElementsByTagName("ApplyHistory")
                    If (xApplyHistoryList IsNot Nothing) Then
                        For i = 0 To xApplyHistoryList.Count - 1

                            xApplyHistory = TryCast(xApplyHistoryList.Item(i), XmlElement)

                            ' ApplyHistory 内のタグを解析
                            Dim ApplyHistoryContentsItem As New XmlInterface.ApplyHistoryContents
                            ' The nine values are looked up only below this ApplyHistory, and a
                            ' fresh item is made on each pass, so one entry's values are not
                            ' carried into the next.
                            ApplyHistoryContentsItem.ApplyHistorySubID = GetItem(xApplyHistory.GetElementsByTagName("ApplyHistorySubID"))            '　申請履歴サブID
                            ApplyHistoryContentsItem.RegDate = GetItem(xApplyHistory.GetElementsByTagName("RegDate"))            '　登録年月日
                            ApplyHistoryContentsItem.OperatorType = GetItem(xApplyHistory.GetElementsByTagName("OperatorType"))            '　処理者区分
                            ApplyHistoryContentsItem.ProcessType = GetItem(xApplyHistory.GetElementsByTagName("ProcessType"))            '　処理内容
                            ApplyHistoryContentsItem.ApplyStatus = GetItem(xApplyHistory.GetElementsByTagName("ApplyStatus"))            '　申請状態名称
                            ApplyHistoryContentsItem.PayNumber = GetItem(xApplyHistory.GetElementsByTagName("PayNumber"))            '　納付番号
                            ApplyHistoryContentsItem.PayStatus = GetItem(xApplyHistory.GetElementsByTagName("PayStatus"))            '　納付状況区分
                            ' TotalFee is stored as GetItem returns it, with no numeric conversion
                            ' here.
                            ApplyHistoryContentsItem.TotalFee = GetItem(xApplyHistory.GetElementsByTagName("TotalFee"))            '　合計金額
                            ApplyHistoryContentsItem.PayExpiredDate = GetItem(xApplyHistory.GetElementsByTagName("PayExpiredDate"))            '　納付期限

                            ' 構造体に格納
                            ApplDataTag.ApplyHistoryItem.Add(ApplyHistoryContentsItem)
                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' ApplyHistoryItem keeps the entries appended before the failure.
            XmlAnalyze = -2
        End Try

    End Function
End Class
