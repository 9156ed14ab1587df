' Turns an official-document download response XML into an ApplDataOfficialDocument structure.
' XmlAnalyze clears the caller's Result and structure and lets the inherited XmlResultAnalyze
' supply the return code. It then takes ArriveID, NoticeSubID and every Download element from the
' first ApplData found under xRoot, storing each Download as a DownloadContents in DownloadItem.
Imports System.Xml

Public Class XmlOfficialDocumentR : Inherits XmlBaseR

    '***********************************************************************************
    ' 機能： 公文書取得構造体の初期化
    '
    ' 引数： ApplDataOfficialDocument   ApplDataTag
    '***********************************************************************************
    Public Sub Cls(ByRef ApplDataTag As XmlInterface.ApplDataOfficialDocument)
        Try
            ApplDataTag.ArriveID = ""
            ApplDataTag.NoticeSubID = ""
            ' A new empty list is needed, since the Download loop only appends.
            ApplDataTag.DownloadItem = New ArrayList
        Catch ex As Exception
        End Try
    End Sub

    '***********************************************************************************
    ' 機能： XMLから解析された公文書を取得
    '
    ' 引数： XmlDocument　   xDocument
    '        Result          ResultTag
    '
    ' 戻値： 0:成功　0以外:失敗
    '***********************************************************************************
    Public Function XmlAnalyze(ByVal xDocument As XmlDocument, _
                                ByRef ResultTag As XmlInterface.Result, _
                                    ByRef ApplDataTag As XmlInterface.ApplDataOfficialDocument) As Integer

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
            Dim xNodeList As XmlNodeList
            ' This runs whatever XmlResultAnalyze returned. With no ApplData the cleared values
            ' stay, and ApplData elements after the first are ignored.
            xNodeList = xRoot.GetElementsByTagName("ApplData")
            If Not (xNodeList Is Nothing) Then
                If (xNodeList.Count > 0) Then

                    Dim xElement As XmlElement = TryCast(xNodeList.Item(0), XmlElement)

                    ' ApplData内のタグを解析
                    ApplDataTag.ArriveID = GetItem(xElement.GetElementsByTagName("ArriveID"))                       '　到達ID
                    ApplDataTag.NoticeSubID = GetItem(xElement.GetElementsByTagName("NoticeSubID"))                       '  公文書送信履歴ID

                    ''' Download解析
                    Dim xDownloadList As XmlNodeList
                    Dim xDownload As XmlElement

                    ' Download elements are matched at any depth below ApplData, in document
                    ' order. An absent tag means the loop never runs and DownloadItem stays empty.
                    xDownloadList = xElement.GetElementsByTagName("Download")
                    If (xDownloadList IsNot Nothing) Then
                        For i = 0 To xDownloadList.Count - 1

                            xDownload = TryCast(xDownloadList.Item(i), XmlElement)

                            ' Download内のタグを解析
                            Dim DownloadContentsItem As New XmlInterface.DownloadContents
                            ' FileData is stored exactly as GetItem returns it; no decoding
                            ' happens in this class.
                            DownloadContentsItem.FileData = GetItem(xDownload.GetElementsByTagName("FileData"))                '   Base64 エンコード済み公文書内容
                            ' 構造体に格納
                            ApplDataTag.DownloadItem.Add(DownloadContentsItem)

                        Next
                    End If

                End If
            End If

        Catch ex As Exception
            ' DownloadItem keeps the entries added before the failure.
            XmlAnalyze = -2
        End Try

    End Function

End Class
