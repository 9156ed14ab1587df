''' <summary>
''' Header names and default values for e-Gov API calls. HttpAmend takes the access-key header name
''' from here, while HttpBase reads its URL, software ID and Basic credentials from the INI, with
''' its own fallbacks.
''' </summary>
Public Class TalroTiaConst
    Public Const EGOVAPI_BASIC_AUTHENTICATION_KEY As String = "Authorization" 'Basic認証
    Public Const EGOVAPI_BASIC_AUTHENTICATION_VAL As String = "Basic " 'Basic認証
    Public Const EGOVAPI_SOFTWAREID_KEY As String = "x-eGovAPI-SoftwareID" 'eGov API キー
    Public Const EGOVAPI_ACCESSKEY_KEY As String = "x-eGovAPI-AccessKey" 'ログイン時に払い出されるアクセスキー
    Public Const EGOVAPI_URL As String = "https://api.e-gov.go.jp/shinsei/"
    Public Const EGOVAPI_VERSION = "1"
    '本番ID
    Public Const EGOVAPI_SOFTWAREID_VAL As String = "U09GVFdBUkVfSUQ="
    Public Const EGOVAPI_BASIC_USERID As String = ""
    Public Const EGOVAPI_BASIC_PASSWORD As String = ""
End Class
