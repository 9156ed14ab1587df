' Logs in to the e-Gov API with a signed XML request. XmlUserS builds the document from sendPara,
' signs it with the certificate chosen by SigID and SigDate, and attaches the signature. The XML
' is then posted, and XmlLoginR parses the reply into the ByRef outputs. Each stage runs only when
' the one before returned RTN_OK, so the first failure fixes both the return code and WebErrMsg.
Imports System.Xml
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates

Public Class HttpLogin
    Inherits HttpBase

    ''' <summary>
    ''' ログインデータの送信
    ''' </summary>
    ''' <returns></returns>
    Public Function HttpPost(ByVal SigID As String, ByVal SigDate As String, ByVal sendPara As RalnoZo.XmlInterface.DataRootUser,
                                 ByRef recvResult As RalnoZo.XmlInterface.Result,
                                 ByRef recvApplData As RalnoZo.XmlInterface.ApplDataLogin) As Integer
        Dim rc As Integer
        Dim recvData As String = ""
        Dim resparser As New RalnoZo.XmlLoginR
        Dim reqgenerator As New RalnoZo.XmlUserS
        Dim xd As XmlDocument = New XmlDocument()

        ' Codes: -10001 creation, -10002 signing, -10003 attaching, -10004 sending; a failed
        ' receive leaves RTN_NG, RTN_OK comes only after parsing, and an exception gives RTN_ERR.
        HttpPost = LANRAVOConst.RTN_NG
        Try

            url = EGOVAPI_URL + "1/authentication/login"
            'ヘッダー設定は、HttpSend() で行う。
            LogOut("SigID   : 【" + SigID + "】")
            LogOut("SigDate : 【" + SigDate + "】")
            LogOut("Id      : 【" + sendPara.ApplData_Id + "】")
            LogOut("UserID  : 【" + sendPara.ApplData_UserID + "】")

            rc = reqgenerator.XmlCreate(sendPara)
            If rc <> LANRAVOConst.RTN_OK Then
                HttpPost = LANRAVOConst.RTN_XML_CREATE_ERROR
                WebErrMsg = "送信データ作成に失敗しました"
            Else
                LogOut("送信データ作成OK")
            End If

            If rc = LANRAVOConst.RTN_OK Then
                rc = reqgenerator.CreateSig(SigID, SigDate)
                If rc <> LANRAVOConst.RTN_OK Then
                    HttpPost = LANRAVOConst.RTN_SIG_CREATE_ERROR
                    WebErrMsg = "証明書の作成に失敗しました"
                Else
                    LogOut("証明書の作成OK")
                End If
            End If
            If rc = LANRAVOConst.RTN_OK Then
                rc = reqgenerator.XmlSigAdd()
                If rc <> LANRAVOConst.RTN_OK Then
                    HttpPost = LANRAVOConst.RTN_SIG_ADD_ERROR
                    WebErrMsg = "証明書の付加に失敗しました"
                Else
                    LogOut("証明書の付加OK")
                End If
            End If

            'XMLを送信
            If rc = LANRAVOConst.RTN_OK Then
                ' The one-argument HttpSend posts the signed document's OuterXml with method POST.
                rc = HttpSend(reqgenerator.xDocument.OuterXml)
                If rc <> LANRAVOConst.RTN_OK Then
                    HttpPost = LANRAVOConst.RTN_SEND_ERROR
                End If
            End If
            'レスポンスの受信
            If rc = LANRAVOConst.RTN_OK Then
                rc = HttpRecv(recvData)
            End If
            '受信した情報をオブジェクトへ
            If rc = LANRAVOConst.RTN_OK Then
                ' A reply read from an HTTP error also arrives here, so XmlAnalyze sees the
                ' server's error XML too.
                xd.LoadXml(recvData)
                resparser.XmlAnalyze(xd, recvResult, recvApplData)
                HttpPost = LANRAVOConst.RTN_OK
            End If

        Catch ex As Exception
            LogOut("Exception => 【" + ex.Message + "】")
            HttpPost = LANRAVOConst.RTN_ERR
        End Try
    End Function

End Class
