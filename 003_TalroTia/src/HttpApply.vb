Imports System.Xml
Imports RalnoZo.XmlInterface
Imports RalnoZo

''' <summary>
''' Submits a new application with a POST to 1/access/apply, the same path that HttpApplylist and
''' HttpSendList read with GET.
''' </summary>
Public Class HttpApply
    Inherits HttpBase

    '**********************************************************************
    '*　機能　：　新規申請
    '*　関数名　：　HttpPost（AccessKey As String, sendPara As DataRootApply, recvResult As Result, recvApplData As ApplDataApply）
    '*　戻り値　：　int型
    '*　引数　：　(I-)AccessKey：アプリケーションキー
    '*              sendPara：送信情報
    '*　（止お）　　(O-)recvResult：結果情報
    '*　（止お）　　(O-)recvApplData：申請情報（申請日時）
    '*　備考　：　通常電文

    '**********************************************************************
    Public Function HttpPost(AccessKey As String, sendPara As DataRootApply, ByRef recvResult As Result, ByRef recvApplData As ApplDataApply) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                                           '受信データ
        Dim xmlR As New XmlApplyR                                           '受信データ解析クラス
        Dim xmlS As New XmlApplyS                                           '送信データXML作成クラス
        Dim xml As New XmlDocument()                                        '受信データ用XMLコントロール
        Dim result As Integer                                               '処理結果
        ' Return codes: 0 success, -10004 send failure, -1 receive failure after a good send, and
        ' -2 any exception, including unparsable XML. -10001 is set when XmlCreate fails.
        ret = LANRAVOConst.RTN_NG

        Try
            ' SetHeader copies this field into the x-eGovAPI-AccessKey header, so it is set on
            ' every call.
            LoginAccessKey = AccessKey
            ' アクセスURL作成
            url = EGOVAPI_URL & "1/access/apply"
            '電文送信
            ' 送信情報をXMLに設定
            result = xmlS.XmlCreate(sendPara)
            If result <> LANRAVOConst.RTN_OK Then
                ret = LANRAVOConst.RTN_XML_CREATE_ERROR
                Return ret
            End If

            'ＨＴＴＰ送信
            result = HttpSend(xmlS.xDocument.OuterXml)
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
                ' The outputs, including the application date and time, are valid only when 0 is
                ' returned.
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
    '*　戻り値  : なし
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
