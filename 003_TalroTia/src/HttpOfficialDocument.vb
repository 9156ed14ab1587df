Imports System.Xml
Imports RalnoZo.XmlInterface
Imports RalnoZo

''' <summary>
''' Fetches one official document. It is addressed by arrival ID and notice sub-ID as two path
''' segments: 1/access/officialdocument/{ArriveID}/{NoticeSubID}.
''' </summary>
Public Class HttpOfficialDocument
    Inherits HttpBase

    '**********************************************************************
    '*　機能　：　公文書情報取得
    '*　関数名　：　HttpGet（AccessKey As String, ArriveID As String, NoticeSubID As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataOfficialDocument）
    '*　戻り値　：　int型
    '*　引数　：　(I-)AccessKey：アプリケーションキー
    '*　（止お）　（I-)ArriveID：到達番号
    '*　（止お）　（I-)NoticeSubID：通知番号
    '*　（止お）　　(O-)recvResult：結果情報
    '*　（止お）　　(O-)recvApplData：公文書情報
    '*　備考　：　結果がOKの場合、受信したデータが recvResult および recvApplData に設定されます
    '**********************************************************************
    Public Function HttpGet(AccessKey As String, ArriveID As String, NoticeSubID As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataOfficialDocument) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                                           '受信データ
        Dim xmlR As New XmlOfficialDocumentR                                '受信データ解析クラス
        Dim xml As New XmlDocument()                                        '受信データ用XMLコントロール
        Dim result As Integer                                               '処理結果

        ' Return codes: 0 success, -10004 send failure, -1 receive failure after a good send, and
        ' -2 any exception, including unparsable XML.
        ret = LANRAVOConst.RTN_NG

        Try
            ' SetHeader adds this field as the x-eGovAPI-AccessKey header.
            LoginAccessKey = AccessKey
            url = EGOVAPI_URL & "1/access/officialdocument/" & ArriveID & "/" & NoticeSubID
            '電文送信
            result = HttpSend()
            If result <> LANRAVOConst.RTN_OK Then
                ret = LANRAVOConst.RTN_SEND_ERROR          '通信エラー
            End If
            '電文受信
            If result = LANRAVOConst.RTN_OK Then
                result = HttpRecv(strRes)
            End If

            If result = LANRAVOConst.RTN_OK Then
                '受信データをXML解析
                xml.LoadXml(strRes)
                xmlR.XmlAnalyze(xml, recvResult, recvApplData)              '電文解析
                ' The outputs are valid only when 0 is returned.
                ret = LANRAVOConst.RTN_OK
            End If

        Catch ex As Exception
            ret = LANRAVOConst.RTN_ERR
        End Try

        Return ret
    End Function

    '**********************************************************************
    '*　関数名　：　SetHeader
    '*　機能　：　Headerタグ設定
    '*　引数　：　なし
    '*　備考　：　ヘッダを追加する場合、オーバーライドしてください
    '**********************************************************************
    Protected Overrides Sub SetHeader()
        ' 基底クラスのHTTPヘッダーの設定を呼び
        ' WebRequestのHTTPヘッダーにContent-Type, Authorizationを設定
        MyBase.SetHeader()

        ' Access key付加
        WebReq.Headers.Add("x-eGovAPI-AccessKey", LoginAccessKey)

    End Sub

End Class
