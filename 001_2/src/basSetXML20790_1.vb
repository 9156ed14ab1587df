' Makes one application XML file from a fixed form template. The template named by FileID is
' copied to an _01 working file, which is loaded at its DataRoot node, saved, and handed to
' AppointSetFolder for the current set. The resulting name goes into the caller's structure. Each
' helper returns a Short status, and any nonzero status makes the function log a stage code
' through ErrLogMake and return -1.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20790_1
	
	'****************************************************************************************************
	'機能: 申請書XMLに各値を書き込む
	'
	'引数: strFileLineData  - IN/OUT - 各行データ
	'      intSinSetNum     - IN      - 処理対象のタグ
	'      strSinseiUnit    - IN/OUT  - 申請別単位の構造体
	'
	'返り: 0>のとき失敗
	'****************************************************************************************************
	
	Private Const FileID As String = "495000020790030537" ' ★フォーマット変更によるファイルスタンプ桁数変更のため修正 (2008/07)
	
	
	''' <summary>
	''' The result is preset to -1 before any work. Every Exit Function below therefore reports
	''' failure, and only the final assignment makes it 0.
	''' </summary>
	Public Function SetXML20790_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		Dim intLoopCnt As Short
		
		Dim objXMLDoc As DOMDocument60 = New DOMDocument60Class
		
		Dim objXMLNode As MSXML2.IXMLDOMNode = Nothing
		
		Dim intRtn As Short
		
		Dim strFormFileName As String
		Dim strTagName As String
		Dim strXMLFileName As String
		Dim strSaveFileName As String
		
		
		'XML設定値初期化
		SetXML20790_1 = -1
		
		'カウンタ初期化
		intLoopCnt = 0
		
		'XMLファイル読み込み①(様式)
		strFormFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		' FileCopy replaces any earlier _01 copy, so the template itself is never opened for
		' editing; only the copy is loaded and saved.
		FileSystem.FileCopy(strFormFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		intRtn = XMLLoad(strXMLFileName, "DataRoot", objXMLDoc, objXMLNode)
		
		
		If intRtn <> 0 Then
			
			Call ErrLogMake(-42, intSinseiNum, "") ' ★エラー処理追加 2008/05
			Exit Function
			
		End If
		
		
		strTagName = "A-250046-004_1/"
		
		'被保険者氏名変更届(様式第３号(1の１)による被保険者)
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
		' intSinSetNum counts from zero, so adding 1 makes the set number one-based: set index 0
		' is placed as set 1 and logged as "1 セット目".
		intRtn = AppointSetFolder(strXMLFileName, intSinSetNum + 1, strSaveFileName)
		
		If intRtn <> 0 Then
			
			Call ErrLogMake(-41, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'処理済みのXMLファイル名を構造体にセット
		strSinseiUnit.strSinseiFileName = strSaveFileName
		
		GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		objXMLNode = Nothing
		objXMLDoc = Nothing
		
		'XML設定値正常終了
		SetXML20790_1 = 0
		
	End Function
	
End Module
