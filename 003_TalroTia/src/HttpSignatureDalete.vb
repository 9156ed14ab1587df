' Deletes a registered certificate through 1/authentication/certificate/delete with a signed XML
' request. HttpPost uses XmlSignatureDeleteS to look up the certificate for DelSigID and writes
' its Base64 data into sendPara. It then builds the request XML, signs it with SigID and SigDate,
' adds the signature, sends it, and parses the reply with XmlSignatureAppendR. Each step runs only
' while result is still RTN_OK, so the first failure fixes the return code. No access key is set
' here, and SetHeader applies only the base headers.
Imports System.Xml
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports RalnoZo.XmlInterface
Imports RalnoZo

Public Class HttpSignatureDalete
    Inherits HttpBase

    '**********************************************************************
    '*　機能　：　証明書削除
    '*　関数名　：　HttpPost（DelSigID As String, SigID As String, SigDate As String, sendPara As DataRootSignatureDelete, recvResult As Result, recvApplData As ApplDataSignatureAppend）
    '*　戻り値　：　int型
    '*　引数　：　(I-)DelSigID：削除する証明書の署名ID
    '*              SigID：署名／XAdES署名要素
    '*              SigDate：署名タイムスタンプ
    '*              sendPara：送信情報
    '*　（止お）　　(O-)recvResult：結果情報
    '*　（止お）　　(O-)recvApplData：申請情報（申請日時）
    '*　備考　：　通常電文

    '**********************************************************************
    Public Function HttpPost(DelSigID As String, SigID As String, SigDate As String, sendPara As DataRootSignatureDelete, recvResult As Result, recvApplData As ApplDataSignatureAppend) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                                           '受信データ
        Dim xmlR As New XmlSignatureAppendR                                '受信データ解析クラス
        Dim xmlS As New XmlSignatureDeleteS                                '送信データXML作成クラス
        Dim xml As New XmlDocument()                                        '受信データ用XMLコントロール
        Dim result As Integer                                               '処理結果
        ' RTN_NG remains the return value when only HttpRecv fails, because that step sets no code
        ' of its own.
        ret = LANRAVOConst.RTN_NG

        Try
            ' アクセスURL作成
            url = EGOVAPI_URL & "1/authentication/certificate/delete"
            '電文送信
            ' 証明書情報を取得
            Dim cert As X509Certificate2 = Nothing
            ' 署名マネージャーよりX509証明書取得
            result = xmlS.GetX509(DelSigID, cert)
            If result <> LANRAVOConst.RTN_OK Then
                ret = LANRAVOConst.RTN_SIG_CREATE_ERROR
            End If
            ' X509証明書取得
            If result = LANRAVOConst.RTN_OK Then
                ' KeyInfoX509Data.GetXml yields an X509Data element whose first X509Certificate
                ' child holds the certificate as Base64 text. If that child is missing, the
                ' chained access throws and the method returns RTN_ERR.
                Dim xKeyData As New KeyInfoX509Data(cert)
                '削除する x509証明書情報を取得
                sendPara.ApplData_DelX509Certificate = xKeyData.GetXml.GetElementsByTagName("X509Certificate").Item(0).FirstChild.Value
            End If
            ' sendPara must carry the certificate before XmlCreate builds the request document
            ' from it.
            If result = LANRAVOConst.RTN_OK Then
                '送信情報をXMLに設定
                result = xmlS.XmlCreate(sendPara)
                If result <> LANRAVOConst.RTN_OK Then
                    ret = LANRAVOConst.RTN_XML_CREATE_ERROR
                End If
            End If

            If result = LANRAVOConst.RTN_OK Then
                '署名作成
                result = xmlS.CreateSig(SigID, SigDate)
                ' A failed certificate lookup and a failed CreateSig both return
                ' RTN_SIG_CREATE_ERROR, so the caller cannot tell them apart.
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

            ' The body is read from xDocument only after XmlSigAdd has run, so the sent text
            ' reflects the signing steps.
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
            ' An exception from any step, including LoadXml rejecting a malformed reply, overrides
            ' any earlier code with RTN_ERR.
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
