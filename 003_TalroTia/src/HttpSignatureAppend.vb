' Adds another certificate through the e-Gov API. The certificate chosen by AddSigID is loaded and
' its Base64 text is copied into sendPara. XmlSignatureAppendS then builds the request, signs it
' with SigID and SigDate and attaches the signature. The XML is posted, and XmlSignatureAppendR
' parses the reply into the objects passed in. As with login, each stage runs only when the one
' before returned RTN_OK.
Imports System.Xml
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates

Public Class HttpSignatureAppend
    Inherits HttpBase

    Public Function HttpPost(ByVal AddSigID As String, ByVal SigID As String, ByVal SigDate As String,
                                ByVal sendPara As RalnoZo.XmlInterface.DataRootSignatureAppend,
                                ByVal recvResult As RalnoZo.XmlInterface.Result,
                                ByVal recvApplData As RalnoZo.XmlInterface.ApplDataSignatureAppend) As Integer
        Dim rc As Integer
        Dim recvData As String = ""
        Dim resparser As New RalnoZo.XmlSignatureAppendR
        Dim reqgenerator As New RalnoZo.XmlSignatureAppendS
        Dim xd As XmlDocument = New XmlDocument()

        ' Codes: -10002 for loading the certificate or signing, -10001 creation, -10003 attaching,
        ' -10004 sending; a failed receive leaves RTN_NG, and an exception gives RTN_ERR.
        HttpPost = LANRAVOConst.RTN_NG
        Try
            url = EGOVAPI_URL + "1/authentication/certificate/append"
            'ヘッダー設定（Basic)は、HttpSend() で行う。

            Dim cert As X509Certificate2 = Nothing
            'Xml証明書取得
            rc = reqgenerator.GetX509(AddSigID, cert)
            If rc <> LANRAVOConst.RTN_OK Then
                HttpPost = LANRAVOConst.RTN_SIG_CREATE_ERROR
            End If

            'XML作成
            If rc = LANRAVOConst.RTN_OK Then
                Dim kd As KeyInfoX509Data = New KeyInfoX509Data(cert)
                ' KeyInfoX509Data.GetXml yields an X509Data element whose X509Certificate child
                ' holds the certificate as Base64 text; that text node's value is taken.
                sendPara.ApplData_AddX509Certificate = kd.GetXml.GetElementsByTagName("X509Certificate").Item(0).FirstChild.Value
                If rc <> LANRAVOConst.RTN_OK Then
                    reqgenerator.XmlCreate(sendPara)
                End If
            End If

            If rc = LANRAVOConst.RTN_OK Then
                ' Built only after the certificate text is in sendPara, so the document carries
                ' it.
                rc = reqgenerator.XmlCreate(sendPara)
                If rc <> LANRAVOConst.RTN_OK Then
                    HttpPost = LANRAVOConst.RTN_XML_CREATE_ERROR
                End If
            End If
            If rc = LANRAVOConst.RTN_OK Then
                rc = reqgenerator.CreateSig(SigID, SigDate)
                If rc <> LANRAVOConst.RTN_OK Then
                    HttpPost = LANRAVOConst.RTN_SIG_CREATE_ERROR
                End If
            End If

            If rc = LANRAVOConst.RTN_OK Then
                rc = reqgenerator.XmlSigAdd()
                If rc <> LANRAVOConst.RTN_OK Then
                    HttpPost = LANRAVOConst.RTN_SIG_ADD_ERROR
                End If
            End If

            'XMLを送信
            If rc = LANRAVOConst.RTN_OK Then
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
            Return LANRAVOConst.RTN_ERR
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
