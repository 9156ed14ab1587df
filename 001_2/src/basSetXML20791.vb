' Fills an XML application form with one input row's cell values and files it for the current set.
' The FileID template is copied to an _01 working file, which is loaded at its DataRoot node. Each
' field is written under one tag prefix, and the per-field statuses are added into intLoopCnt. The
' code then saves the file, places it with AppointSetFolder and stores the placed name in
' strSinseiUnit.strSinseiFileName. A failure at load, write, save or placement logs its own
' ErrLogMake code and returns -1; 0 is returned only after all stages succeed.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20791
	
	'****************************************************************************************************
	'機能: 申請書XMLに各値を書き込む
	'
	'引数: strFileLineData  - IN/OUT - 各行データ
	'      intSinSetNum     - IN      - 処理対象のタグ
	'      strSinseiUnit    - IN/OUT  - 申請別単位の構造体
	'
	'返り: 0>のとき失敗
	'****************************************************************************************************
	
	Private Const FileID As String = "495000020791030539" ' ★フォーマット変更によるファイルスタンプ桁数変更のため修正 (2008/07)
	
	
	''' <summary>
	''' strFileLineData must hold a strFileCellData array reaching at least index 54. The writes
	''' read cells 3 through 54 and never read cells 0 to 2. The result is -1 until the very end.
	''' </summary>
	Public Function SetXML20791(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		Dim intLoopCnt As Short
		
		Dim objXMLDoc As DOMDocument60 = New DOMDocument60Class
		
		Dim objXMLNode As MSXML2.IXMLDOMNode = Nothing
		
		Dim intRtn As Short
		
		Dim strFormFileName As String
		Dim strTagName As String
		Dim strXMLFileName As String
		Dim strSaveFileName As String
		
		'XML設定値初期化
		SetXML20791 = -1
		
		'カウンタ初期化
		intLoopCnt = 0
		
		'XMLファイル読み込み①(様式)
		strFormFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		' The template file is never written. Each call recopies it, so the working copy starts
		' from the unfilled form and any earlier _01 file is replaced.
		FileSystem.FileCopy(strFormFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		' XMLLoad fills both objXMLDoc and objXMLNode. Every SetXMLItemWrite call below writes
		' through objXMLNode, so nothing is written if this load fails.
		intRtn = XMLLoad(strXMLFileName, "DataRoot", objXMLDoc, objXMLNode)
		
		If intRtn <> 0 Then
			
			Call ErrLogMake(-42, intSinseiNum, "") ' ★エラー処理追加 2008/05
			Exit Function
			
		End If
		
		' Every field path is this prefix plus a slash-separated element path. For example, the
		' first write targets "G00005-A-250050-001_1/被保険者番号/被保険者番号4桁".
		strTagName = "G00005-A-250050-001_1/"
		
		'被保険者氏名変更届(様式第３号(1の１)による被保険者)
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTagName & "被保険者番号/被保険者番号4桁", objXMLNode) '被保険者番号/被保険者番号4桁
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTagName & "被保険者番号/被保険者番号6桁", objXMLNode) '被保険者番号/被保険者番号6桁
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTagName & "被保険者番号/被保険者番号CD", objXMLNode) '被保険者番号/被保険者番号CD
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTagName & "生年月日/年号", objXMLNode) '生年月日/年号
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTagName & "生年月日/年", objXMLNode) '生年月日/年
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTagName & "生年月日/月", objXMLNode) '生年月日/月
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTagName & "生年月日/日", objXMLNode) '生年月日/日
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTagName & "被保険者漢字氏名", objXMLNode) '被保険者漢字氏名
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTagName & "被保険者カナ氏名", objXMLNode) '被保険者カナ氏名
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTagName & "被保険者氏名ローマ字", objXMLNode) '被保険者氏名ローマ字
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTagName & "資格取得年月日/年号", objXMLNode) '資格取得年月日/年号
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTagName & "資格取得年月日/年", objXMLNode) '資格取得年月日/年
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTagName & "資格取得年月日/月", objXMLNode) '資格取得年月日/月
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTagName & "資格取得年月日/日", objXMLNode) '資格取得年月日/日
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTagName & "事業所番号/事業所番号4桁", objXMLNode) '事業所番号/事業所番号4桁
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTagName & "事業所番号/事業所番号6桁", objXMLNode) '事業所番号/事業所番号6桁
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTagName & "事業所番号/事業所番号CD", objXMLNode) '事業所番号/事業所番号CD
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTagName & "転勤前の事業所番号/事業所番号4桁", objXMLNode) '転勤前の事業所番号/事業所番号4桁
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTagName & "転勤前の事業所番号/事業所番号6桁", objXMLNode) '転勤前の事業所番号/事業所番号6桁
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTagName & "転勤前の事業所番号/事業所番号CD", objXMLNode) '転勤前の事業所番号/事業所番号CD
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTagName & "転勤年月日/年号", objXMLNode) '転勤年月日/年号
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTagName & "転勤年月日/年", objXMLNode) '転勤年月日/年
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTagName & "転勤年月日/月", objXMLNode) '転勤年月日/月
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTagName & "転勤年月日/日", objXMLNode) '転勤年月日/日
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strTagName & "転勤前事業所名称所在地", objXMLNode) '転勤前事業所名称所在地
		' Cells 49 to 54 come here, out of cell order, so the name-change fields are written in
		' the template's field order rather than the row's column order. A field can be moved only
		' by changing the cell index in its call.
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strTagName & "変更前氏名フリガナ", objXMLNode) '変更前氏名フリガナ
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strTagName & "変更前氏名", objXMLNode) '変更前氏名
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strTagName & "氏名変更年月日/年号", objXMLNode) '氏名変更年月日/年号
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strTagName & "氏名変更年月日/年", objXMLNode) '氏名変更年月日/年
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strTagName & "氏名変更年月日/月", objXMLNode) '氏名変更年月日/月
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strTagName & "氏名変更年月日/日", objXMLNode) '氏名変更年月日/日
		' Cell order resumes at 28 for 備考 and runs through 33 for the employer fields.
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strTagName & "備考", objXMLNode) '備考
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strTagName & "事業主/住所", objXMLNode) '事業主/住所
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strTagName & "事業主/氏名", objXMLNode) '事業主/氏名
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTagName & "事業主/電話番号/市外局番", objXMLNode) '事業主/電話番号/市外局番
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTagName & "事業主/電話番号/市内局番", objXMLNode) '事業主/電話番号/市内局番
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTagName & "事業主/電話番号/加入者番号", objXMLNode) '事業主/電話番号/加入者番号
		' あて先 reads cell 38 before the notification date fields read cells 34 to 37. The order of
		' writes follows the element paths, not the cell numbers.
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTagName & "あて先", objXMLNode) 'あて先
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTagName & "届出年月日/年号", objXMLNode) '届出年月日/年号
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTagName & "届出年月日/年", objXMLNode) '届出年月日/年
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTagName & "届出年月日/月", objXMLNode) '届出年月日/月
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTagName & "届出年月日/日", objXMLNode) '届出年月日/日
		' Cells 39 through 48 fill the remaining fields under 社会保険労務士記載欄 in order, ending the row
		' at index 48.
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTagName & "社会保険労務士記載欄/作成年月日/年号", objXMLNode) '社会保険労務士記載欄/作成年月日/年号
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTagName & "社会保険労務士記載欄/作成年月日/年", objXMLNode) '社会保険労務士記載欄/作成年月日/年
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTagName & "社会保険労務士記載欄/作成年月日/月", objXMLNode) '社会保険労務士記載欄/作成年月日/月
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTagName & "社会保険労務士記載欄/作成年月日/日", objXMLNode) '社会保険労務士記載欄/作成年月日/日
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTagName & "社会保険労務士記載欄/提出代行者事務代理者の表示", objXMLNode) '社会保険労務士記載欄/提出代行者事務代理者の表示
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strTagName & "社会保険労務士記載欄/氏名", objXMLNode) '社会保険労務士記載欄/氏名
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strTagName & "社会保険労務士記載欄/電話番号/市外局番", objXMLNode) '社会保険労務士記載欄/電話番号/市外局番
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strTagName & "社会保険労務士記載欄/電話番号/市内局番", objXMLNode) '社会保険労務士記載欄/電話番号/市内局番
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strTagName & "社会保険労務士記載欄/電話番号/加入者番号", objXMLNode) '社会保険労務士記載欄/電話番号/加入者番号
		intLoopCnt = intLoopCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strTagName & "社会保険労務士記載欄/付記欄", objXMLNode) '社会保険労務士記載欄/付記欄
		
		'戻り値ループカウンタ
		If intLoopCnt <> 0 Then
			
			' Reached when the summed write statuses are nonzero. The file is then neither saved
			' nor placed, and strSinseiFileName is left unchanged.
			Call ErrLogMake(-40, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'ファイル保存前の最終処理
		intRtn = XMLSave(strXMLFileName, objXMLDoc)
		
		' Only a successful save lets the working copy go on to placement, so AppointSetFolder
		' always receives a file that contains this row's values.
		If intRtn <> 0 Then
			
			Call ErrLogMake(-46, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'ファイル格納フォルダ指定
		strSaveFileName = GetFileName(strXMLFileName)
		' intSinSetNum + 1 gives a one-based set number, for example set 3 for intSinSetNum 2. The
		' same number is used in the completion log line.
		intRtn = AppointSetFolder(strXMLFileName, intSinSetNum + 1, strSaveFileName)
		
		If intRtn <> 0 Then
			
			Call ErrLogMake(-41, intSinseiNum, "") ' ★エラー処理追加 2008/05
			objXMLNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'処理済みのXMLファイル名を構造体にセット
		strSinseiUnit.strSinseiFileName = strSaveFileName
		
		' This log line is written only after placement succeeds, so it marks a fully filed set.
		GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		objXMLNode = Nothing
		objXMLDoc = Nothing
		
		'XML設定値正常終了
		SetXML20791 = 0
		
	End Function
	
End Module
