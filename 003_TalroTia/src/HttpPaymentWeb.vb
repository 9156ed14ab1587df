Imports System.Text
Imports SHDocVw
Imports RalnoZo.XmlInterface
Imports RalnoZo

''' <summary>
''' Opens the payment page in an Internet Explorer window through SHDocVw, instead of reading the
''' reply itself.
''' </summary>
Public Class HttpPaymentWeb
    Inherits HttpBase

    '**********************************************************************
    '*　機能　：　電子納付画面表示
    '*　関数名　：　HttpExeIE（AccessKey As String, ArriveID As String, PayNumber As String, BankName As String, ProcID As String）
    '*　戻り値　：　int型（0：処理成功、-2：例外発生）
    '*　引数　：　(I-)AccessKey：アプリケーションキー
    '*　（止お）　（I-)ArriveID：到達番号
    '*　（止お）　（I-)PayNumber：納付番号
    '*　（止お）　（I-)BankName：金融機関名
    '*　（止お）　（I-)ProcID：手続ID
    '*　備考　：　ブラウザを起動して決済画面を表示します
    '**********************************************************************
    Public Function HttpExeIE(AccessKey As String, ArriveID As String, PayNumber As String, BankName As String, ProcID As String) As Integer
        ' Only 0 or -2 can be returned, because this value is overwritten on every path.
        HttpExeIE = LANRAVOConst.RTN_NG

        Try
            '送信メッセージ
            Dim sReq As String = "SoftwareID=" & SOFTWAREID_VAL _
            & "&AccessKey=" & System.Web.HttpUtility.UrlEncode(AccessKey) _
            & "&ArriveID=" & ArriveID _
            & "&PayNumber=" & PayNumber _
            & "&BankName=" & System.Web.HttpUtility.UrlEncode(BankName) _
            & "&ProcID=" & ProcID

            '追加のヘッダー
            Dim sHeader As Object
            ' Navigate2 takes extra headers as one string, with each line ended by CRLF.
            sHeader = "Content-Type: application/x-www-form-urlencoded" & vbCrLf _
            & "Authorization: Basic " & B64Enc(BASIC_USERID & ":" & BASIC_PASSWORD) & vbCrLf

            ' Passing bytes as PostData makes Navigate2 send a POST.
            Dim objData As Object = Encoding.UTF8.GetBytes(sReq)
            Dim objIE As IWebBrowser2 = New InternetExplorer()
            objIE.Visible = True
            Dim targetUrl As Object = EGOVAPI_URL & "1/access/payment"
            objIE.Navigate2(targetUrl, , , objData, sHeader)
            ' 0 means navigation was started; the page load is not awaited.
            HttpExeIE = LANRAVOConst.RTN_OK

        Catch ex As Exception
            HttpExeIE = LANRAVOConst.RTN_ERR
        End Try
    End Function
End Class
