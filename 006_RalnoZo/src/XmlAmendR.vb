' Turns an amendment response XML into an ApplDataAmend structure. XmlAnalyze resets the caller's
' Result and ApplDataAmend through ResultCls and Cls, passes the document to the inherited
' XmlResultAnalyze, whose value becomes the return code, and then reads the first ApplData element
' found under xRoot. Four single values come from ApplData. Each AmendDoc becomes an
' AmendDocContents in AmendDocItem, and each Official becomes an OfficialContentsAmend in
' OfficialItem, with its own FileItem list of FileContents. Both structures are passed ByRef, so
' anything written before an exception stays visible to the caller alongside the -2 result.
Imports System.Xml

Public Class XmlAmendR : Inherits XmlBaseR

    '***********************************************************************************
    ' 機能： 補正構造体の初期化
    '
    ' 引数： ApplDataAmend   ApplDataTag
    '***********************************************************************************
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataAmend)
        Try
            ApplDataTag.ArriveID = ""
            ApplDataTag.ProcName = ""
            ApplDataTag.CorrectType = ""
            ApplDataTag.AmendDocType = ""
            ' Fresh lists are needed because XmlAnalyze only appends to them. Without the reset, a
            ' reused structure would keep entries from an earlier document, and a list left as
            ' Nothing would make Add throw.
            ApplDataTag.AmendDocItem = New ArrayList
            ApplDataTag.OfficialItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 機能： XMLから解析された補正情報を取得
    '
    ' 引数： XmlDocument　   xDocument
    '        Result          ResultTag
    '
    ' 戻値： 0:成功　0以外:失敗
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataAmend) As Integer

        Dim i As Integer, j As Integer
        ' -1 is only a preset: the Try block overwrites it with XmlResultAnalyze's value, and an
        ' exception replaces it with -2.
        XmlAnalyze = -1

        Try

            ' 戻り用構造体初期化
            Call ResultCls(ResultTag)
            Call Cls(ApplDataTag)


            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)


            ''' ApplData解析
            Dim xNodeList As XmlNodeList
            ' ApplData is read whatever code XmlResultAnalyze returned, so a non-zero return can
            ' still come with filled data.
            xNodeList = xRoot.GetElementsByTagName("ApplData")
            If Not (xNodeList Is Nothing) Then
                ' Without an ApplData element, the structure keeps the empty strings and lists
                ' from Cls; when there are several, only the first is used.
                If (xNodeList.Count > 0) Then

                    Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                    ' ApplData内のタグを解析
                    ApplDataTag.ArriveID = GetItem(xElement.GetElementsByTagName("ArriveID"))                       '　到達ID
                    ' GetElementsByTagName matches descendants at any depth, not just direct
                    ' children, so each lookup here also sees same-named elements inside AmendDoc
                    ' or Official.
                    ApplDataTag.ProcName = GetItem(xElement.GetElementsByTagName("ProcName"))                       '　手続名
                    ApplDataTag.CorrectType = GetItem(xElement.GetElementsByTagName("CorrectType"))                       '　補正motionタイプ
                    ApplDataTag.AmendDocType = GetItem(xElement.GetElementsByTagName("AmendDocType"))                       '　補正書添付形式

                    ''' AmendDoc解析
                    Dim xAmendDocList As XmlNodeList
                    Dim xAmendDoc As XmlElement
                    ' A missing AmendDoc tag gives an empty list, so the loop body never runs and
                    ' AmendDocItem stays empty.
                    xAmendDocList = xElement.GetElementsByTagName("AmendDoc")
                    If (xAmendDocList IsNot Nothing) Then
                        For i = 0 To xAmendDocList.Count - 1
                            xAmendDoc = TryCast(xAmendDocList.Item(i), XmlElement)
                            ' AmendDoc内のタグを解析
                            Dim AmendDocContentsItem As New XmlInterface.AmendDocContents
                            ' DocType and DocName are looked up only below this AmendDoc, and a
                            ' fresh item is made in each pass, so one entry's values are not
                            ' carried into the next.
                            AmendDocContentsItem.DocType = GetItem(xAmendDoc.GetElementsByTagName("DocType"))         ' 補正書書面種類
                            AmendDocContentsItem.DocName = GetItem(xAmendDoc.GetElementsByTagName("DocName"))           ' 書面タイトル
                            ' 構造体に格納
                            ApplDataTag.AmendDocItem.Add(AmendDocContentsItem)
                        Next
                    End If

                    Dim xOfficialList As XmlNodeList
                    Dim xOfficial As XmlElement
                    xOfficialList = xElement.GetElementsByTagName("Official")
                    If (xOfficialList IsNot Nothing) Then
                        For i = 0 To xOfficialList.Count - 1
                            xOfficial = TryCast(xOfficialList.Item(i), XmlElement)
                            ' Official内のタグを解析
                            Dim OfficialContentsItem As New XmlInterface.OfficialContentsAmend
                            OfficialContentsItem.NoticeSubID = GetItem(xOfficial.GetElementsByTagName("NoticeSubID"))         ' 公文書送信履歴ID
                            OfficialContentsItem.CorrectRequestedDate = GetItem(xOfficial.GetElementsByTagName("CorrectRequestedDate"))         ' 補正依頼日時
                            OfficialContentsItem.CorrectExpiredDate = GetItem(xOfficial.GetElementsByTagName("CorrectExpiredDate"))         ' 補正期限
                            OfficialContentsItem.CorrectCompletedDate = GetItem(xOfficial.GetElementsByTagName("CorrectCompletedDate"))         ' 補正完了日時
                            OfficialContentsItem.DocTitle = GetItem(xOfficial.GetElementsByTagName("DocTitle"))           ' 書面タイトル
                            OfficialContentsItem.FileData = GetItem(xOfficial.GetElementsByTagName("FileData"))           ' 公文書有無

                            ' Each Official needs its own new list before the File loop appends to
                            ' it, and the item is added to OfficialItem only after that loop ends.
                            OfficialContentsItem.FileItem = New ArrayList

                            ''' File解析
                            Dim xFileList As XmlNodeList
                            Dim xFile As XmlElement

                            ' Example: an Official with two File elements yields FileItem.Count =
                            ' 2, while one with no File leaves FileItem empty rather than Nothing.
                            xFileList = xOfficial.GetElementsByTagName("File")
                            If (xFileList IsNot Nothing) Then
                                For j = 0 To xFileList.Count - 1
                                    xFile = TryCast(xFileList.Item(j), XmlElement)
                                    ' File内のタグを解析
                                    Dim FileContentsItem As New XmlInterface.FileContents
                                    FileContentsItem.FileName = GetItem(xFile.GetElementsByTagName("FileName"))           ' ファイル名

                                    ' 構造体に格納
                                    OfficialContentsItem.FileItem.Add(FileContentsItem)
                                Next
                            End If

                            ' 構造体に格納
                            ApplDataTag.OfficialItem.Add(OfficialContentsItem)
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            ' Fields and entries written before the exception stay in ApplDataTag, since it is
            ' ByRef; only this code marks the data as incomplete.
            XmlAnalyze = -2
        End Try

    End Function
End Class
