Imports System.Xml
Imports RalnoZo.XmlInterface
Imports RalnoZo

''' <summary>
''' Fetches notice information for one arrival ID with a GET to 1/access/notice/{ArriveID}. The ID
''' is appended without encoding.
''' </summary>
Public Class HttpNotice
    Inherits HttpBase

    '**********************************************************************
    '*　機能　：　通知書情報取得（照会）
    '*　関数名　：　HttpGet（AccessKey As String, ArriveID As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataNotice）
    '*　戻り値　：　int型
    '*　引数　：　(I-)AccessKey：アプリケーションキー
    '*　（止お）　（I-)ArriveID：到達番号
    '*　（止お）　　(O-)recvResult
    '*　（止お）　　(O-)recvApplData
    '*　備考　：　結果がOKの場合、受信したデータが recvResult および recvApplData に設定されます
    '**********************************************************************
    Public Function HttpGet(AccessKey As String, ArriveID As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataNotice) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                                           '受信データ
        Dim xmlR As New XmlNoticeR                                          '受信データ解析クラス
        Dim xml As New XmlDocument()                                        '受信データ用XMLコントロール
        Dim result As Integer                                               '処理結果

        ' -1 remains when HttpRecv fails after a good send. -10004 marks a send failure, and -2
        ' marks any exception, such as a reply LoadXml rejects.
        ret = LANRAVOConst.RTN_NG

        Try
            ' SetHeader copies this field into the x-eGovAPI-AccessKey header.
            LoginAccessKey = AccessKey
            url = EGOVAPI_URL & "1/access/notice/" & ArriveID

            '電文送信
            result = HttpSend()
            If result <> LANRAVOConst.RTN_OK Then
                ret = LANRAVOConst.RTN_SEND_ERROR              '通信エラー
            End If
            '電文受信
            If result = LANRAVOConst.RTN_OK Then
                result = HttpRecv(strRes)
            End If

            If result = LANRAVOConst.RTN_OK Then
                '受信データをXML解析
                xml.LoadXml(strRes)
                xmlR.XmlAnalyze(xml, recvResult, recvApplData)              '電文解析
                ' 0 is returned only after the reply was parsed into the outputs.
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
