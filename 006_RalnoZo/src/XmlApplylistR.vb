' Turns an application-list response XML into an ApplDataApplyList structure. XmlAnalyze clears
' the caller's Result and ApplDataApplyList and lets the inherited XmlResultAnalyze process the
' document and supply the return code. It then reads four single values and every Apply element
' from the first ApplData found under xRoot. Each Apply becomes one ApplyContents appended to
' ApplyItem in document order. An exception at any point returns -2 and leaves what was already
' written in the ByRef structure.
Imports System.Xml

Public Class XmlApplylistR : Inherits XmlBaseR

    '***********************************************************************************
    ' 機能： 申請一覧構造体の初期化
    '
    ' 引数： ApplDataApplyList   ApplDataTag
    '***********************************************************************************
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataApplyList)
        Try
            ApplDataTag.SendNumber = ""
            ApplDataTag.ErrorCount = ""
            ApplDataTag.ErrorFile = ""
            ApplDataTag.ApplyCount = ""
            ' ApplyItem must be a new empty list here because the Apply loop only appends.
            ApplDataTag.ApplyItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 機能： XMLから解析された申請一覧を取得
    '
    ' 引数： XmlDocument　   xDocument
    '        Result          ResultTag
    '
    ' 戻値： 0:成功　0以外:失敗
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataApplyList) As Integer

        Dim i As Integer
        ' Overwritten below by XmlResultAnalyze's value, or by -2 on an exception.
        XmlAnalyze = -1

        Try

            ' 戻り用構造体初期化
            Call ResultCls(ResultTag)
            Call Cls(ApplDataTag)


            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)


            ''' ApplData 解析
            Dim xNodeList As XmlNodeList
            ' This runs whatever XmlResultAnalyze returned, starting the search from xRoot.
            xNodeList = xRoot.GetElementsByTagName("ApplData")
            If Not (xNodeList Is Nothing) Then
                ' No ApplData leaves the cleared values from Cls, and any ApplData elements after
                ' the first are ignored.
                If (xNodeList.Count > 0) Then

                    Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                    ' ApplData 内のタグを解析
                    ApplDataTag.SendNumber = GetItem(xElement.GetElementsByTagName("SendNumber"))                       '　送信番号
                    ApplDataTag.ErrorCount = GetItem(xElement.GetElementsByTagName("ErrorCount"))                       '　エラーファイル数
                    ApplDataTag.ErrorFile = GetItem(xElement.GetElementsByTagName("ErrorFile"))                       '　エラーファイルパス
                    ' ApplyCount is kept as read and never checked against the Apply elements.
                    ' ApplyCount 3 with two Apply elements still gives ApplyItem.Count = 2, the
                    ' real element count.
                    ApplDataTag.ApplyCount = GetItem(xElement.GetElementsByTagName("ApplyCount"))                       '　申請数

                    ''' Apply 解析
                    Dim xApplyList As XmlNodeList
                    Dim xApply As XmlElement

                    ' Apply elements are matched at any depth below ApplData, and an absent tag
                    ' gives an empty list, so no entries are added.
                    xApplyList = xElement.GetElementsByTagName("Apply")
                    If (xApplyList IsNot Nothing) Then
                        For i = 0 To xApplyList.Count - 1

                            xApply = TryCast(xApplyList.Item(i), XmlElement)

                            ' Apply 内のタグを解析
                            Dim ApplyContentsItem As New XmlInterface.ApplyContents
                            ' All seventeen lookups search only below this Apply, and a fresh
                            ' ApplyContents is made on each pass, so every entry holds its own
                            ' values.
                            ApplyContentsItem.No = GetItem(xApply.GetElementsByTagName("No"))                 '   No
                            ApplyContentsItem.ArriveID = GetItem(xApply.GetElementsByTagName("ArriveID"))                 '   到達ID
                            ApplyContentsItem.MinistryName = GetItem(xApply.GetElementsByTagName("MinistryName"))                 '   申請所属局課
                            ApplyContentsItem.ProcName = GetItem(xApply.GetElementsByTagName("ProcName"))                 '   手続名
                            ApplyContentsItem.ProcFolderName = GetItem(xApply.GetElementsByTagName("ProcFolderName"))                 '   手続名上位フォルダ
                            ApplyContentsItem.ApplicantName = GetItem(xApply.GetElementsByTagName("ApplicantName"))                 '   申請者名
                            ' Tag names are matched exactly, so CorporationtName must appear in
                            ' the XML spelled this way.
                            ApplyContentsItem.CorporationtName = GetItem(xApply.GetElementsByTagName("CorporationtName"))                 '   事業者名
                            ApplyContentsItem.DepartmentName = GetItem(xApply.GetElementsByTagName("DepartmentName"))                 '   事業所名
                            ApplyContentsItem.Status = GetItem(xApply.GetElementsByTagName("Status"))                 '   申請状態
                            ApplyContentsItem.StatusDate = GetItem(xApply.GetElementsByTagName("StatusDate"))                 '   申請状態最終更新日時
                            ApplyContentsItem.PayStatus = GetItem(xApply.GetElementsByTagName("PayStatus"))                 '   支払い完了フラグ
                            ApplyContentsItem.PayWaitCount = GetItem(xApply.GetElementsByTagName("PayWaitCount"))                 '   未納情報数
                            ApplyContentsItem.CorrectStatus = GetItem(xApply.GetElementsByTagName("CorrectStatus"))                 '   補正可能フラグ
                            ' CommentCountNotRead and CommentCount are distinct names, so each
                            ' lookup finds only its own tag; the same holds for
                            ' DocCountNotDownload and DocCount.
                            ApplyContentsItem.CommentCountNotRead = GetItem(xApply.GetElementsByTagName("CommentCountNotRead"))  '   未読コメント数
                            ApplyContentsItem.CommentCount = GetItem(xApply.GetElementsByTagName("CommentCount"))                 '   コメント数
                            ApplyContentsItem.DocCountNotDownload = GetItem(xApply.GetElementsByTagName("DocCountNotDownload"))           '   未取得有効公文書数
                            ApplyContentsItem.DocCount = GetItem(xApply.GetElementsByTagName("DocCount"))                 '   公文書数

                            ' 構造体に格納
                            ApplDataTag.ApplyItem.Add(ApplyContentsItem)
                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' ApplyItem keeps the entries added before the failure.
            XmlAnalyze = -2
        End Try

    End Function
End Class
