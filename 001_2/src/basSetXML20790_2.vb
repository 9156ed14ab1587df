' Builds one XML file from the FileID template in fixed stages. It copies the template to an _01
' file, loads that copy at DataRoot, saves it, places it with AppointSetFolder and logs the set as
' complete. Unlike the other modules here, it takes an ikkatuFileSetUnit and records the placed
' name in the first slot of its strTempFileName array rather than in strSinseiFileName.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20790_2
	
	'****************************************************************************************************
	'機能: 申請書XMLに各値を書き込む
	'
	'引数: strFileLineData  - IN/OUT - 各行データ
	'      intSinSetNum     - IN      - 処理対象のタグ
	'      strSinseiUnit    - IN/OUT  - 申請別単位の構造体
	'
	'返り: 0>のとき失敗
	'****************************************************************************************************
	
	Private Const FileID As String = "495000020790030538" ' ★フォーマット変更によるファイルスタンプ桁数変更のため修正 (2008/07)
	
	
	''' <summary>
	''' The result starts at -1, so every early exit reports failure. The stages pass different
	''' codes to ErrLogMake: -42 after a failed load, -40 for a nonzero item total, -46 after a
	''' failed save and -41 after a failed placement.
	''' </summary>
	Public Function SetXML20790_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
		
		Dim intCnt As Short
		Dim intLoopCnt As Short
		
		Dim objXMLDoc As DOMDocument60 = New DOMDocument60Class
		
		Dim objXMLNode As MSXML2.IXMLDOMNode = Nothing
		
		Dim RET As Short
		Dim strFormFileName As String
		Dim strTagName As String
		Dim strXMLFileName As String
		Dim strSaveFileName As String
		
		'XML設定値初期化
		SetXML20790_2 = -1
		
		'カウンタ初期化
		intLoopCnt = 0
		
		'XMLファイル読み込み①(様式)
		strFormFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		FileSystem.FileCopy(strFormFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		' RET is reused for every helper status, so each check must come straight after its call,
		' before the next call overwrites it.
		RET = XMLLoad(strXMLFileName, "DataRoot", objXMLDoc, objXMLNode)
		If RET <> 0 Then
			
			Call ErrLogMake(-42, intSinseiNum, "") ' ★エラー処理追加 2008/05
			Exit Function
			
		End If
		
		strTagName = "A-250046-004_1/"
		
		'被保険者氏名変更届(様式第３号(1の１)による被保険者)
		For intCnt = 0 To 11
			
		Next 
		
		strTagName = "A-250046-004_2/"
		
		For intCnt = 0 To 11
			
		Next 
		
		'戻り値ループカウンタ
		If intLoopCnt <> 0 Then
			
			Call ErrLogMake(-40, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'ファイル保存前の最終処理
		RET = XMLSave(strXMLFileName, objXMLDoc)
		If RET <> 0 Then
			
			Call ErrLogMake(-46, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'ファイル格納フォルダ指定
		strSaveFileName = GetFileName(strXMLFileName)
		' The one-based set number is intSinSetNum + 1, for example 2 for intSinSetNum 1. The same
		' number appears in the completion log line.
		RET = AppointSetFolder(strXMLFileName, intSinSetNum + 1, strSaveFileName)
		If RET <> 0 Then
			
			Call ErrLogMake(-41, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		
		'処理済みのXMLファイル名を構造体にセット
		strSinseiUnit.strTempFileName(0) = strSaveFileName
		
		'申請書作成完了ログ書込
		GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Both object references are released on success just as on each later failure path.
		objXMLNode = Nothing
		objXMLDoc = Nothing
		
		'XML設定値正常終了
		SetXML20790_2 = 0
		
	End Function
	
End Module
