' Fetches financial institution information from the 1/access/bank endpoint and fills the caller's
' result and bank data from the XML reply. HttpGet sets the access key and URL on the HttpBase
' members, sends with no body, reads the reply and hands it to XmlBankR. The SetHeader override
' adds the key as the x-eGovAPI-AccessKey header on top of the base headers.
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports RalnoZo.XmlInterface
Imports RalnoZo

Public Class HttpBank
    Inherits HttpBase

    '**********************************************************************
    '*　関数名　：　HttpGet
    '*　機能　：　金融機関情報取得
    '*　引数　：　(I-)AccessKey：アプリケーションキー
    '*　（止お）　（O-)recvResult：受信結果
    '*　（止お）　　(O-)recvApplData：受信データ（申請データ部）
    '*　戻り値　：　リターンコードを返す（int型）、実行結果
    '*　　　　　　　　　　０：処理成功
    '*　　　　　　　　　　０以外：エラー発生
    '*　備考　：　結果がOKの場合、受信したデータが recvResult および recvApplData に設定されます
    '**********************************************************************
    Public Function HttpGet(AccessKey As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataBank) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                                           '受信データ
        Dim xmlR As New XmlBankR                                            '受信データ解析クラス
        Dim xml As New XmlDocument()                                        '受信データ用XMLコントロール
        Dim result As Integer                                               '処理結果

        ret = LANRAVOConst.RTN_NG

        Try
            ' SetHeader below reads LoginAccessKey, so it is assigned here before HttpSend runs.
            LoginAccessKey = AccessKey                                      ' Access keyを変数に入れる
            url = EGOVAPI_URL & "1/access/bank"
            '電文送信
            result = HttpSend()
            If result <> LANRAVOConst.RTN_OK Then
                ret = LANRAVOConst.RTN_SEND_ERROR              '通信エラー
            End If
            '電文受信
            If result = LANRAVOConst.RTN_OK Then
                ' If sending fails, receiving and parsing are skipped and ret keeps
                ' RTN_SEND_ERROR. If only HttpRecv fails, ret stays RTN_NG.
                result = HttpRecv(strRes)
            End If

            If result = LANRAVOConst.RTN_OK Then
                '受信データをXML解析
                xml.LoadXml(strRes)
                xmlR.XmlAnalyze(xml, recvResult, recvApplData)              '電文解析
                ret = LANRAVOConst.RTN_OK
            End If

        Catch ex As Exception
            ' A malformed reply makes LoadXml throw, so the method returns RTN_ERR even after a
            ' successful receive.
            ret = LANRAVOConst.RTN_ERR
        End Try

        Return ret
    End Function

    Protected Overrides Sub SetHeader()
        ' 基底クラスのHTTPヘッダーの設定を呼び
        ' WebRequestのHTTPヘッダーにContent-Type, Authorizationを設定
        MyBase.SetHeader()

        ' Access key付加
        WebReq.Headers.Add("x-eGovAPI-AccessKey", LoginAccessKey)
    End Sub

End Class
