' Shows messages to the user in a modal message box, either the text alone or the text followed by
' a labelled number. Each routine builds one string and passes it to MsgBox, which blocks until
' the user closes the box.
Option Strict Off
Option Explicit On
Module basOutPutMsg
	
	' ===========================================================================================
	'     関数名：OutputMsgStr
	'       戻る：
	'        引数：strOutMsg    : メッセージ内容
	'        機能：メッセージ出力
	'      備考：
	'===========================================================================================
    Public Sub OutputMsgStr(ByVal strOutMsg As String)
        MsgBox(strOutMsg)
    End Sub
	
	' ===========================================================================================
	'     関数名：OutputMsgInt
	'       戻る：
	'        引数：strOutMsg    : メッセージ内容
	'        機能：メッセージ出力
	'      備考：
	'===========================================================================================
	Public Sub OutputMsgInt(ByVal strOutMsg As String, ByVal intRetern As Short)
		
        ' The & operator turns the Short into its decimal text and appends it straight after
        ' strOutMsg with no separator, so "処理終了" and 3 give "処理終了戻り値: 3".
        MsgBox(strOutMsg & "戻り値: " & intRetern)
		
	End Sub
	
	' ===========================================================================================
	'     関数名：OutputMsgLng
	'       戻る：
	'        引数：strOutMsg    : メッセージ内容
	'        機能：メッセージ出力
	'      備考：
	'===========================================================================================
	Public Sub OutputMsgLng(ByVal strOutMsg As String, ByVal lngRetern As Integer)
		
        MsgBox(strOutMsg & "戻り値: " & lngRetern)
		
	End Sub
    '=====================================================================
    Public Sub OutputMsgCot(ByVal strOutMsg As String, ByVal intRetern As Short)

        ' Unlike the other routines, this one puts a space before the label and shows the number
        ' as an error count.
        MsgBox(strOutMsg & " エラー数: " & intRetern)

    End Sub
End Module
