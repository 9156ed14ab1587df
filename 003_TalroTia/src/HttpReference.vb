Imports System.Xml
Imports RalnoZo.XmlInterface
Imports RalnoZo

''' <summary>
''' Fetches reference information for one arrival ID with a GET to 1/access/reference/{ArriveID}.
''' The ID is appended to the path as given, and the access key travels in the x-eGovAPI-AccessKey
''' header.
''' </summary>
Public Class HttpReference
    Inherits HttpBase

    '**********************************************************************
    '*  機能    :  参照情報検索（審査機関）
    '*  関数名  :  HttpGet（AccessKey As String, ArriveID As String, ByRef recvResult As Result, ByRef recvApplDataReference As ApplDataReference）
    '*  構文    :  Public Function HttpGet（AccessKey As String, ArriveID As String, ByRef recvResult As Result, ByRef recvApplDataReference As ApplDataReference）As Integer
    '*  戻り値  :  Integer
    '*  補足説明:  結果が０の場合、受信したデータ（結果部分及び申請情報）が recvResult および recvApplDataReference に設定されます
    '*
    '**********************************************************************
    Public Function HttpGet(AccessKey As String, ArriveID As String, ByRef recvResult As Result, ByRef recvApplDataReference As ApplDataReference) As Integer
        Dim ret As Integer
        Dim strRes As String = ""                                           '受信データ
        Dim xmlR As New XmlReferenceR                                       '受信データ解析クラス
        Dim xml As New XmlDocument()                                        '受信データ用XMLコントロール
        Dim result As Integer                                               '処理結果

        ' Stays -1 when the send succeeds but HttpRecv fails. -10004 means a send failure, and -2
        ' means any exception, including a reply that LoadXml cannot parse.
        ret = LANRAVOConst.RTN_NG

        Try
            ' SetHeader builds the access-key header from this field, so it is assigned on every
            ' call and a key from an earlier call is not reused.
            LoginAccessKey = AccessKey
            url = EGOVAPI_URL & "1/access/reference/" & ArriveID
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
                xmlR.XmlAnalyze(xml, recvResult, recvApplDataReference)     '電文解析
                ' Only this path returns 0, so the ByRef outputs are meaningful only when the
                ' result is 0.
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
