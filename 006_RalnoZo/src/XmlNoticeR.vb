' Turns a notice response XML, which lists official documents and comments, into an ApplDataNotice
' structure. XmlAnalyze clears the caller's Result and ApplDataNotice, lets the inherited
' XmlResultAnalyze handle the document and supply the return code, then reads the first ApplData
' found under xRoot. ArriveID and ProcName are single values. Each Official becomes an
' OfficialContentsNotice in OfficialItem and each Comment becomes a CommentContents in
' CommentItem, and both kinds carry a FileItem list built from the File elements below them. An
' exception returns -2 and leaves already-written data in the ByRef structure.
Imports System.Xml

Public Class XmlNoticeR : Inherits XmlBaseR

    '***********************************************************************************
    ' 機能： 通知構造体の初期化
    '
    ' 引数： ApplDataNotice   ApplDataTag
    '***********************************************************************************
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataNotice)
        Try
            ApplDataTag.ArriveID = ""
            ApplDataTag.ProcName = ""
            ApplDataTag.OfficialItem = New ArrayList
            ' Both lists are replaced because XmlAnalyze only appends to them.
            ApplDataTag.CommentItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 機能： XMLから解析された公文書・コメント一覧を取得
    '
    ' 引数： XmlDocument　   xDocument
    '        Result          ResultTag
    '
    ' 戻値： 0:成功　0以外:失敗
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataNotice) As Integer

        ' i runs over the Official list and afterwards over the Comment list; j runs over the File
        ' elements of the current item, so the nested loops need separate counters.
        Dim i As Integer, j As Integer
        ' Preset only; it is replaced by XmlResultAnalyze's value or by -2.
        XmlAnalyze = -1

        Try

            ' 戻り用構造体初期化
            Call ResultCls(ResultTag)
            Call Cls(ApplDataTag)


            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)


            ''' ApplData解析
            Dim xNodeList As XmlNodeList
            ' ApplData is read even when XmlResultAnalyze returned a non-zero code.
            xNodeList = xRoot.GetElementsByTagName("ApplData")
            If Not (xNodeList Is Nothing) Then
                ' Only the first ApplData is used; with none, the values from Cls remain.
                If (xNodeList.Count > 0) Then

                    Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                    ' ApplData内のタグを解析
                    ApplDataTag.ArriveID = GetItem(xElement.GetElementsByTagName("ArriveID"))                       '　到達ID
                    ' Lookups on ApplData cover all descendants, so ArriveID or ProcName elements
                    ' nested inside Official or Comment are also in the list handed to GetItem.
                    ApplDataTag.ProcName = GetItem(xElement.GetElementsByTagName("ProcName"))                       '　手続名

                    Dim xOfficialList As XmlNodeList
                    Dim xOfficial As XmlElement
                    xOfficialList = xElement.GetElementsByTagName("Official")
                    If (xOfficialList IsNot Nothing) Then
                        For i = 0 To xOfficialList.Count - 1
                            xOfficial = TryCast(xOfficialList.Item(i), XmlElement)
                            ' Official内のタグを解析
                            Dim OfficialContentsItem As New XmlInterface.OfficialContentsNotice
                            ' Official and Comment both carry NoticeSubID and DocTitle, but these
                            ' lookups search only below this Official, so values from a separate
                            ' Comment are not seen.
                            OfficialContentsItem.NoticeSubID = GetItem(xOfficial.GetElementsByTagName("NoticeSubID"))      ' 公文書送信履歴ID
                            OfficialContentsItem.AllowedDate = GetItem(xOfficial.GetElementsByTagName("AllowedDate"))      ' 交付日
                            OfficialContentsItem.DocTitle = GetItem(xOfficial.GetElementsByTagName("DocTitle"))      ' 書面タイトル
                            ' A new list is made for each Official before the File loop appends to
                            ' it.
                            OfficialContentsItem.FileItem = New ArrayList()
                            ''' File解析
                            Dim xFileList As XmlNodeList
                            Dim xFile As XmlElement
                            ' Example: an Official with one File gives FileItem.Count = 1, and one
                            ' without any File gives an empty FileItem.
                            xFileList = xOfficial.GetElementsByTagName("File")
                            If (xFileList IsNot Nothing) Then
                                For j = 0 To xFileList.Count - 1
                                    xFile = TryCast(xFileList.Item(j), XmlElement)
                                    ' File内のタグを解析
                                    Dim FileContentsItem As New XmlInterface.FileContents
                                    FileContentsItem.FileName = GetItem(xFile.GetElementsByTagName("FileName"))     ' ファイル名
                                    ' 構造体に格納
                                    OfficialContentsItem.FileItem.Add(FileContentsItem)
                                Next
                            End If
                            ' These values are read after the File loop, but every lookup is
                            ' independent, so this order does not change what is stored.
                            OfficialContentsItem.DownloadExpiredDate = GetItem(xOfficial.GetElementsByTagName("DownloadExpiredDate"))      ' ダウンロード期限
                            OfficialContentsItem.DownloadDate = GetItem(xOfficial.GetElementsByTagName("DownloadDate"))      ' ダウンロード日時
                            OfficialContentsItem.Sign = GetItem(xOfficial.GetElementsByTagName("Sign"))      ' 署名付き
                            OfficialContentsItem.ExpiredDateFlag = GetItem(xOfficial.GetElementsByTagName("ExpiredDateFlag"))      ' ダウンロード期限過ぎフラグ 

                            ' 構造体に格納
                            ApplDataTag.OfficialItem.Add(OfficialContentsItem)
                        Next
                    End If

                    ''' Comment解析
                    Dim xCommentList As XmlNodeList
                    Dim xComment As XmlElement
                    ' Comment elements are collected at any depth below ApplData, in document
                    ' order, after all Official entries are built.
                    xCommentList = xElement.GetElementsByTagName("Comment")
                    If (xCommentList IsNot Nothing) Then
                        For i = 0 To xCommentList.Count - 1
                            xComment = TryCast(xCommentList.Item(i), XmlElement)
                            ' Comment内のタグを解析
                            Dim CommentContentsitem As New XmlInterface.CommentContents
                            CommentContentsitem.NoticeSubID = GetItem(xComment.GetElementsByTagName("NoticeSubID"))      ' 公文書送信履歴ID
                            CommentContentsitem.IssueDate = GetItem(xComment.GetElementsByTagName("IssueDate"))      ' 発信日時
                            CommentContentsitem.DocTitle = GetItem(xComment.GetElementsByTagName("DocTitle"))      ' 書面タイトル
                            ' Each Comment gets its own new list for its File elements, just as
                            ' each Official does above.
                            CommentContentsitem.FileItem = New ArrayList()
                            ''' File解析
                            Dim xFileList As XmlNodeList
                            Dim xFile As XmlElement
                            xFileList = xComment.GetElementsByTagName("File")
                            If (xFileList IsNot Nothing) Then
                                For j = 0 To xFileList.Count - 1
                                    xFile = TryCast(xFileList.Item(j), XmlElement)
                                    ' File内のタグを解析
                                    Dim FileContentsItem As New XmlInterface.FileContents
                                    FileContentsItem.FileName = GetItem(xFile.GetElementsByTagName("FileName"))     ' ファイル名
                                    ' 構造体に格納
                                    CommentContentsitem.FileItem.Add(FileContentsItem)
                                Next
                            End If
                            ' Reading is looked up below this Comment only, and the item is
                            ' appended after all its fields and files are set.
                            CommentContentsitem.Reading = GetItem(xComment.GetElementsByTagName("Reading"))      ' 既読フラグ
                            ' 構造体に格納
                            ApplDataTag.CommentItem.Add(CommentContentsitem)
                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' OfficialItem and CommentItem keep whatever entries were added before the failure.
            XmlAnalyze = -2
        End Try

    End Function
End Class
