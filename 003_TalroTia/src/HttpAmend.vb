' Fetches amendment data for one arrival ID from the e-Gov API. It stores the access key and URL,
' lets the base class build a GET request, then reads the reply and gives the parsed XML to
' XmlAmendR, which fills the two ByRef results. The key must be stored before HttpSend, because
' the overridden SetHeader reads it while the request is built.
Imports System.Xml

Public Class HttpAmend
    Inherits HttpBase

    Public Function HttpGet(ByVal AccessKey As String, ByVal ArriveID As String,
                                 ByRef recvResult As RalnoZo.XmlInterface.Result,
                                 ByRef recvApplData As RalnoZo.XmlInterface.ApplDataAmend) As Integer
        Dim rc As Integer
        Dim recvData As String = ""
        Dim resParser As RalnoZo.XmlAmendR = New RalnoZo.XmlAmendR
        Dim xd As XmlDocument = New XmlDocument

        ' Stays RTN_NG when receiving fails, becomes RTN_SEND_ERROR when the request can't be
        ' built, and becomes RTN_OK only after parsing; any exception, including unparsable reply
        ' XML, returns RTN_ERR.
        HttpGet = LANRAVOConst.RTN_NG
        Try

            LoginAccessKey = AccessKey

            url = EGOVAPI_URL + "1/access/amend/" + ArriveID
            'ヘッダー設定は、HttpSend() で行う。

            rc = HttpSend()
            If rc <> LANRAVOConst.RTN_OK Then
                HttpGet = LANRAVOConst.RTN_SEND_ERROR
            End If

            'レスポンスの受信
            If rc = LANRAVOConst.RTN_OK Then
                rc = HttpRecv(recvData)
            End If

            '受信した情報をワークへ
            If rc = LANRAVOConst.RTN_OK Then
                xd.LoadXml(recvData)
                resParser.XmlAnalyze(xd, recvResult, recvApplData)
                HttpGet = LANRAVOConst.RTN_OK
            End If

        Catch ex As Exception
            Return LANRAVOConst.RTN_ERR
        End Try
    End Function

    ''' <summary>
    ''' Runs inside HttpSend after the base headers are added, so LoginAccessKey must already hold
    ''' the key.
    ''' </summary>
    Protected Overrides Sub SetHeader()
        MyBase.SetHeader()
        WebReq.Headers.Add(TalroTiaConst.EGOVAPI_ACCESSKEY_KEY, LoginAccessKey) 'ログイン時に払い出されるアクセスキー
    End Sub

End Class
