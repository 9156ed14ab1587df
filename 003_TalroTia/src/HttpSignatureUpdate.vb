' Updates a certificate registration through 1/authentication/certificate/update with a signed XML
' request. HttpPost builds the request from sendPara with XmlSignatureUpdateS, signs it using
' UpdateSigID and SigDate, adds the signature, sends the document and parses the reply with
' XmlSignatureAppendR. The steps are chained on result staying RTN_OK, so each failure skips the
' rest and keeps its own return code. No access key is involved, and SetHeader applies only the
' base headers.
Imports System.Xml
Imports RalnoZo.XmlInterface
Imports RalnoZo

Public Class HttpSignatureUpdate
    Inherits HttpBase

    '**********************************************************************
    '*　機能　：　証明書更新
    '*　関数名　：　HttpPost（UpdateSigID As String, SigDate As String, sendPara As DataRootSignatureUpdate, recvResult As Result, recvApplData As ApplDataSignatureAppend）
    '*　戻り値　：　int型
    '*　引数　：　(I-)UpdateSigID：署名／XAdES署名要素
    '*              SigDate：署名タイムスタンプ
    '*              sendPara：送信情報
    '*　（止お）　　(O-)recvResult：結果情報
    '*　（止お）　　(O-)recvApplData：申請情報（申請日時）
    '*　備考　：　通常電文

    '**********************************************************************
    Public Function HttpPost(UpdateSigID As String, SigDate As String, sendPara As DataRootSignatureUpdate, recvResult As Result, recvApplData As ApplDataSignatureAppend) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                               '受信データ
        Dim xmlR As New XmlSignatureAppendR                     '受信データ解析クラス
        Dim xmlS As New XmlSignatureUpdateS                     '送信データXML作成クラス
        Dim xml As New XmlDocument()                            '受信データ用XMLコントロール
        Dim result As Integer                                   '処理結果
        ' Only an HttpRecv failure leaves this at RTN_NG, because that step records no code of its
        ' own.
        ret = LANRAVOConst.RTN_NG

        Try
            ' アクセスURL作成
            url = EGOVAPI_URL & "1/authentication/certificate/update"
            '電文送信
            ' 送信パラメータよりデータ作成

            ' 送信情報をXMLに設定
            result = xmlS.XmlCreate(sendPara)
            ' A failed XmlCreate does not return early. Instead, the later checks on result skip
            ' the remaining steps.
            If result <> LANRAVOConst.RTN_OK Then
                ret = LANRAVOConst.RTN_XML_CREATE_ERROR
            End If
            If result = LANRAVOConst.RTN_OK Then
                '署名作成
                result = xmlS.CreateSig(UpdateSigID, SigDate)
                ' CreateSig runs only after XmlCreate has succeeded, with UpdateSigID and SigDate
                ' passed straight through.
                If result <> LANRAVOConst.RTN_OK Then
                    ret = LANRAVOConst.RTN_SIG_CREATE_ERROR
                End If
            End If

            If result = LANRAVOConst.RTN_OK Then
                '署名追加
                result = xmlS.XmlSigAdd
                If result <> LANRAVOConst.RTN_OK Then
                    ret = LANRAVOConst.RTN_SIG_ADD_ERROR
                End If
            End If

            ' OuterXml is taken only after XmlSigAdd, so the sent text follows the signing steps.
            If result = LANRAVOConst.RTN_OK Then
                'ＨＴＴＰ送信
                result = HttpSend(xmlS.xDocument.OuterXml)
                If result <> LANRAVOConst.RTN_OK Then
                    ret = LANRAVOConst.RTN_SEND_ERROR          '通信エラー
                End If
            End If
            '電文受信
            If result = LANRAVOConst.RTN_OK Then
                result = HttpRecv(strRes)
            End If

            If result = LANRAVOConst.RTN_OK Then
                '受信データをXML解析
                xml.LoadXml(strRes)
                xmlR.XmlAnalyze(xml, recvResult, recvApplData)              '電文解析
                ret = LANRAVOConst.RTN_OK
            End If

        Catch ex As Exception
            ' Any thrown exception, such as LoadXml rejecting a malformed reply, replaces the
            ' step's code with RTN_ERR.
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
    End Sub
End Class
