Imports System.Xml
Imports RalnoZo.XmlInterface
Imports RalnoZo

''' <summary>
''' Fetches send information either for one submission number or for a date range. Both public
''' overloads only set url and then share the private HttpGet.
''' </summary>
Public Class HttpSendList
    Inherits HttpBase
    '**********************************************************************
    '*  機能    :  送付情報取得（１件指定）
    '*  関数名  :  HttpGet（AccessKey As String, SendNumber As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataSendList）
    '*  構文    :  Public Function HttpGet（AccessKey As String, SendNumber As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataSendList）As Integer
    '*  戻り値  :  Integer
    '*　備考  :   結果が０の場合、受信したデータ（結果部分及び申請情報）が recvResult および recvApplData に設定されます
    '**********************************************************************
    Public Function HttpGet(AccessKey As String, SendNumber As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataSendList) As Integer
        ' The number follows the ";id=" matrix parameter as given, with no encoding.
        url = EGOVAPI_URL & "1/access/apply;id=" & SendNumber
        Dim ret As Integer = HttpGet(AccessKey, recvResult, recvApplData)

        Return ret
    End Function

    '**********************************************************************
    '*　関数名　：　HttpGet
    '*　機能　：　送付情報取得（期間指定）
    '*　引数　：　(I-)AccessKey：アプリケーションキー
    '*　（止お）　　（O-)recvResult：受信結果
    '*　（止お）　　(O-)recvApplData：受信データ（申請データ部）
    '*　（止お）    (I-) SendDateFrom：開始日
    '*　（止お）    (I-) SendDateTo：終了日
    '*　戻り値　：　リターンコードを返す（int型）、実行結果
    '*　　　　　　　　　　０：処理成功
    '*　　　　　　　　　　０以外：エラー発生
    '*　備考　：　結果がOKの場合、受信したデータが recvResult および recvApplData に設定されます
    '**********************************************************************
    Public Function HttpGet(AccessKey As String, SendDateFrom As String, SendDateTo As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataSendList) As Integer
        ' From and To are joined by a hyphen. With From = A and To = B, the path ends in
        ' apply;date=A-B, so the order of the two arguments is the order sent.
        url = EGOVAPI_URL & "1/access/apply;date=" & SendDateFrom & "-" & SendDateTo
        Dim ret As Integer = HttpGet(AccessKey, recvResult, recvApplData)

        Return ret
    End Function

    ''' <summary>
    ''' Uses whatever url the calling overload set; this method never assigns url itself.
    ''' </summary>
    Private Function HttpGet(AccessKey As String, ByRef recvResult As Result, ByRef recvApplData As ApplDataSendList) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                                           '受信データ
        Dim xmlR As New XmlSendListR                                        '受信データ解析クラス
        Dim xml As New XmlDocument()                                        '受信データ用XMLコントロール
        Dim result As Integer                                               '処理結果

        ' Stays -1 when the send works but HttpRecv fails. -10004 is a send failure, and -2 is any
        ' exception, such as unparsable XML.
        ret = LANRAVOConst.RTN_NG
        Try
            ' SetHeader reads this field for the x-eGovAPI-AccessKey header, so it is refreshed on
            ' each call.
            LoginAccessKey = AccessKey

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
                ' Reached only when send, receive, load and analysis all succeed.
                ret = LANRAVOConst.RTN_OK                                                     '処理結果=OK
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
