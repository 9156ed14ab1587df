' Produces one application XML file from the FileID template. The template is copied to an _01
' working file and loaded at DataRoot. After the intLoopCnt check, the file is saved and placed
' with AppointSetFolder, and the placed name is stored in strSinseiUnit.strSinseiFileName. The
' stages must run in this order, because each one uses the file left by the one before. A nonzero
' status at any stage logs a stage code and returns -1.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20792
	
	'****************************************************************************************************
	'機能: 申請書XMLに各値を書き込む
	'
	'引数: strFileLineData  - IN/OUT - 各行データ
	'      intSinSetNum     - IN      - 処理対象のタグ
	'      strSinseiUnit    - IN/OUT  - 申請別単位の構造体
	'
	'返り: 0>のとき失敗
	'****************************************************************************************************
	
	Private Const FileID As String = "495000020792030540" ' ★フォーマット変更によるファイルスタンプ桁数変更のため修正 (2008/07)
	
	''' <summary>
	''' The -1 preset means any Exit Function reports failure. Only the final statement, reached
	''' after every stage passes, returns 0.
	''' </summary>
	Public Function SetXML20792(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		Dim intLoopCnt As Short
		
		Dim objXMLDoc As DOMDocument60 = New DOMDocument60Class
		
		Dim objXMLNode As MSXML2.IXMLDOMNode = Nothing
		
		Dim intRtn As Short
		
		Dim strFormFileName As String
		Dim strTagName As String
		Dim strXMLFileName As String
		Dim strSaveFileName As String
		
		'XML設定値初期化
		SetXML20792 = -1
		
		'カウンタ初期化
		intLoopCnt = 0
		
		'XMLファイル読み込み①(様式)
		strFormFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		' Recopying the template on every call gives each set a fresh working file and replaces
		' any _01 file left from an earlier set.
		FileSystem.FileCopy(strFormFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		intRtn = XMLLoad(strXMLFileName, "DataRoot", objXMLDoc, objXMLNode)
		
		If intRtn <> 0 Then
			
			Call ErrLogMake(-42, intSinseiNum, "") ' ★エラー処理追加 2008/05
			Exit Function
			
		End If
		
		' The tag prefix for this form's fields is set here, with intLoopCnt still 0 from its
		' initialisation.
		strTagName = "A-250601-001_1/"
		
		'被保険者氏名変更届(様式8号の3(18－3))
		'戻り値ループカウンタ
		If intLoopCnt <> 0 Then
			
			Call ErrLogMake(-40, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'ファイル保存前の最終処理
		intRtn = XMLSave(strXMLFileName, objXMLDoc)
		
		If intRtn <> 0 Then
			
			Call ErrLogMake(-46, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'ファイル格納フォルダ指定
		strSaveFileName = GetFileName(strXMLFileName)
		' Placement uses a one-based set number, so set index 0 becomes set 1. The same number
		' appears in the completion log line.
		intRtn = AppointSetFolder(strXMLFileName, intSinSetNum + 1, strSaveFileName)
		
		If intRtn <> 0 Then
			
			Call ErrLogMake(-41, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'処理済みのXMLファイル名を構造体にセット
		strSinseiUnit.strSinseiFileName = strSaveFileName
		
		' The completion log is written only after the name has been stored in the caller's
		' structure.
		GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		objXMLNode = Nothing
		objXMLDoc = Nothing
		
		'XML設定値正常終了
		SetXML20792 = 0
		
	End Function
	
End Module
