' Posts signed user data to the e-Gov API "authentication/user" path. XmlUserS builds the document
' from sendPara, signs it with SigID and SigDate and attaches the signature; HttpSend posts it and
' HttpRecv reads the reply. XmlUserR parses that reply into the ByRef outputs. Each stage runs
' only after the one before returned RTN_OK.
Imports System.Xml
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates

Public Class HttpUser
    Inherits HttpBase
    Public Function HttpPost(ByVal SigID As String, ByVal SigDate As String, ByVal sendPara As RalnoZo.XmlInterface.DataRootUser,
                             ByRef recvResult As RalnoZo.XmlInterface.Result,
                             ByRef recvApplData As RalnoZo.XmlInterface.ApplDataUser) As Integer
        Dim rc As Integer
        Dim recvData As String = ""
        Dim resparser As New RalnoZo.XmlUserR
        Dim reqgenerator As New RalnoZo.XmlUserS
        Dim xd As XmlDocument = New XmlDocument()

        ' Stage failures give -10001 to -10004 and WebErrMsg text, and RTN_OK is set only after
        ' parsing. The catch below is empty, so an exception returns the value set so far, which
        ' is RTN_NG when no stage code was set.
        HttpPost = LANRAVOConst.RTN_NG
        Try
            url = EGOVAPI_URL + "1/authentication/user"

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
                ' The signed document is sent with the one-argument HttpSend, which uses method
                ' POST.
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
                xd.LoadXml(recvData)
                resparser.XmlAnalyze(xd, recvResult, recvApplData)
                HttpPost = LANRAVOConst.RTN_OK
            End If

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Only calls the base, so this request sends the Basic and software ID headers but no access
    ''' key.
    ''' </summary>
    Protected Overrides Sub SetHeader()
        MyBase.SetHeader()
    End Sub
End Class
