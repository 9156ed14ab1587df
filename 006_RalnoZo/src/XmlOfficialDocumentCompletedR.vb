''' <summary>
''' Turns an official-document-completion response XML into an ApplDataOfficialDocumentCompleted
''' structure. XmlAnalyze clears the caller's Result and structure and lets the inherited
''' XmlResultAnalyze handle the document and supply the return code. It then reads five single
''' values and every File element from the first ApplData found under xRoot. Each File becomes one
''' FileContents in FileItem. An exception returns -2 and keeps what was already written.
''' </summary>
Public Class XmlOfficialDocumentCompletedR : Inherits XmlBaseR

    '***********************************************************************************
    ' 機能： 公文書取得完了構造体の初期化
    '
    ' 引数： ApplDataOfficialDocumentCompleted   ApplDataTag
    '***********************************************************************************
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataOfficialDocumentCompleted)
        Try
            ApplDataTag.ArriveID = ""
            ApplDataTag.NoticeSubID = ""
            ApplDataTag.ProcName = ""
            ApplDataTag.DocTitle = ""
            ApplDataTag.DownloadDate = ""
            ' FileItem is replaced with an empty list because the File loop only appends.
            ApplDataTag.FileItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 機能： XMLから解析された公文書取得完了結果を取得
    '
    ' 引数： XmlDocument　   xDocument
    '        Result          ResultTag
    '
    ' 戻値： 0:成功　0以外:失敗
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As Xml.XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataOfficialDocumentCompleted) As Integer

        Dim i As Integer

        ' Preset only; it is overwritten by XmlResultAnalyze's value or by -2.
        XmlAnalyze = -1

        Try

            ' 戻り用構造体初期化
            Call ResultCls(ResultTag)
            Call Cls(ApplDataTag)


            ' Xml解析
            XmlAnalyze = XmlResultAnalyze(xDocument, ResultTag)


            ''' ApplData解析
            Dim xNodeList As Xml.XmlNodeList
            ' ApplData is read whatever XmlResultAnalyze returned. With no ApplData, the cleared
            ' values from Cls remain, and only the first ApplData is used.
            xNodeList = xRoot.GetElementsByTagName("ApplData")
            If Not (xNodeList Is Nothing) Then
                If (xNodeList.Count > 0) Then

                    Dim xElement As Xml.XmlElement = TryCast(xNodeList.Item(0), Xml.XmlElement)

                    ' ApplData内のタグを解析
                    ApplDataTag.ArriveID = GetItem(xElement.GetElementsByTagName("ArriveID"))                       '　到達ID
                    ' Each lookup searches all descendants of ApplData, so a NoticeSubID or
                    ' DocTitle nested deeper, for example inside a File, would also be in the list
                    ' given to GetItem.
                    ApplDataTag.NoticeSubID = GetItem(xElement.GetElementsByTagName("NoticeSubID"))                       '  公文書送信履歴ID
                    ApplDataTag.ProcName = GetItem(xElement.GetElementsByTagName("ProcName"))                       ' 手続名
                    ApplDataTag.DocTitle = GetItem(xElement.GetElementsByTagName("DocTitle"))                       ' 書面タイトル
                    ApplDataTag.DownloadDate = GetItem(xElement.GetElementsByTagName("DownloadDate"))                       ' ダウンロード日時

                    ''' File解析
                    Dim xFileList As Xml.XmlNodeList
                    Dim xFile As Xml.XmlElement

                    xFileList = xElement.GetElementsByTagName("File")
                    If (xFileList IsNot Nothing) Then
                        ' Example: three File elements anywhere under ApplData give FileItem.Count
                        ' = 3, and none leaves it empty.
                        For i = 0 To xFileList.Count - 1

                            xFile = TryCast(xFileList.Item(i), Xml.XmlElement)

                            ' File内のタグを解析
                            Dim FileContentsItem As New XmlInterface.FileContents
                            FileContentsItem.FileName = GetItem(xFile.GetElementsByTagName("FileName"))               'ファイル名

                            ' 構造体に格納
                            ApplDataTag.FileItem.Add(FileContentsItem)
                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' FileItem keeps the entries added before the failure.
            XmlAnalyze = -2
        End Try

    End Function

End Class
