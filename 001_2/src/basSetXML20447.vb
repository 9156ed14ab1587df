' Fills one XML application form from a row of cell data and registers it as one set of a batch
' run. It copies a template XML to a working file, loads it, writes trimmed cell values to element
' paths under a fixed root, and saves the document back to that same file. It then passes the file
' to AppointSetFolder and records the file name in strSinseiUnit. Each failure stage logs its own
' code through ErrLogMake: -42 for load, -40 for item writes, -46 for save, -41 for folder
' placement. The function returns -1 on every such failure and 0 only after the whole sequence
' succeeds.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Module basSetXML20447
	'==========================================================================================
	'処理概要   : ７－２０４４７ｱをセットする
	'戻り値     :  0：ファイル作成成功
	'           : -1：致命的なエラー発生
	'----- UPDATE -------------------------------------------------------------------------------
	'NO         DATE        BY              DETAILS
	'000        2018/01/23  
	'000        2018/04/10  
	'000        2018/04/12  
	'==========================================================================================
	
	' ----------------------- Ver.6.20 start -----------------------
	Private Const FileID As String = "495000020447029989"
	' ----------------------- Ver.6.20 end -----------------------
	
	Public Function SetXML20447(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' Path of the working copy. It is loaded and saved in place, then handed to GetFileName
		' and AppointSetFolder, so all later steps act on this one file.
		Dim strXMLSaveFile As String
		Dim wkSinseiFileName As String
		
		' The DOM is created empty here. XMLLoad fills it from the working copy, and XMLSave later
		' writes it back.
		Dim objMXW60 As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		' Receives the "DataRoot" node found by XMLLoad. Every SetXMLItemWrite call resolves its
		' path relative to this node.
		Dim objRootNodeList As MSXML2.IXMLDOMNode
		
		' Reused for the status of XMLLoad, XMLSave and AppointSetFolder, where any nonzero value
		' means that step failed.
		Dim result As Short
		
		' Sum of the return values of every SetXMLItemWrite call. All writes run even after one
		' fails, and only a nonzero total after the last write sends the function down the failure
		' path.
		Dim intDefErrFLG As Short
		
		
		Dim strTempletFile As String
		
		objRootNodeList = Nothing
		' Defaults the result to failure, so every early Exit Function returns -1. Only the last
		' step of the success path sets 0.
		SetXML20447 = -1
		intDefErrFLG = 0
		
		' The template sits in the XML folder beside the executable and is only read, never
		' written. Each call can therefore start again from the same blank form.
		strTempletFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' Overwrites any earlier working copy, so each call begins from the template. The working
		' name is fixed, so successive calls reuse one path. There is no error handler, so a
		' missing template raises an exception to the caller instead of returning -1.
		FileCopy(strTempletFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		strXMLSaveFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		' Loads the working copy and locates "DataRoot". On a nonzero result, code -42 is logged
		' against the current application number, and no item is written.
		result = basXMLAccess.XMLLoad(strXMLSaveFile, "DataRoot", objMXW60, objRootNodeList)
		If result <> 0 Then
			SetXML20447 = -1
			
			'ｴﾗｰﾛｸﾞのセット
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			
			Exit Function
		End If
		
		'====ルート======
		Dim ROOT As String
		' Prefix joined to each relative element path. For example, ROOT & "生年月日/年" gives
		' "G00005-A-250045-001_1/生年月日/年". The writes below map cells 3 to 75 to fixed paths. Cells
		' 28 and 31 are never read, and cells 71 and 73 are combined into one element.
		ROOT = "G00005-A-250045-001_1/"
		
		'被保険者番号/被保険者番号4桁
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), ROOT & "被保険者番号/被保険者番号4桁", objRootNodeList)
		'被保険者番号/被保険者番号6桁
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), ROOT & "被保険者番号/被保険者番号6桁", objRootNodeList)
		'被保険者番号/被保険者番号CD
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), ROOT & "被保険者番号/被保険者番号CD", objRootNodeList)
		'取得
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), ROOT & "取得", objRootNodeList)
		'性別
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), ROOT & "性別", objRootNodeList)
		'事業所番号/事業所番号4桁
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), ROOT & "事業所番号/事業所番号4桁", objRootNodeList)
		'事業所番号/事業所番号6桁
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), ROOT & "事業所番号/事業所番号6桁", objRootNodeList)
		'事業所番号/事業所番号CD
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), ROOT & "事業所番号/事業所番号CD", objRootNodeList)
		'被保険者となったことの原因
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), ROOT & "被保険者となったことの原因", objRootNodeList)
		'賃金/支払の態様
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), ROOT & "賃金/支払の態様", objRootNodeList)
		'賃金/賃金月額
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), ROOT & "賃金/賃金月額", objRootNodeList)
		'雇用形態
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), ROOT & "雇用形態", objRootNodeList)
		'職種
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), ROOT & "職種", objRootNodeList)
		'一週間の所定労働時間/時間
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), ROOT & "一週間の所定労働時間/時間", objRootNodeList)
		'一週間の所定労働時間/分
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), ROOT & "一週間の所定労働時間/分", objRootNodeList)
		'契約期間の定め
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), ROOT & "契約期間の定め", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間開始/年号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年号", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間開始/年
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間開始/年", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間開始/月
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間開始/月", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間開始/日
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間開始/日", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間終了/年号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年号", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間終了/年
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間終了/年", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間終了/月
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間終了/月", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約期間終了/日
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約期間終了/日", objRootNodeList)
		'契約期間の定めの有無/契約期間の定め有/契約更新条項有無
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), ROOT & "契約期間の定めの有無/契約期間の定め有/契約更新条項有無", objRootNodeList)
		'備考
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), ROOT & "備考", objRootNodeList)
		'事業主/住所
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), ROOT & "事業主/住所", objRootNodeList)
		'あて先
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), ROOT & "あて先", objRootNodeList)
		'社会保険労務士記載欄/作成年月日/年号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), ROOT & "社会保険労務士記載欄/作成年月日/年号", objRootNodeList)
		'社会保険労務士記載欄/作成年月日/年
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), ROOT & "社会保険労務士記載欄/作成年月日/年", objRootNodeList)
		'社会保険労務士記載欄/作成年月日/月
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), ROOT & "社会保険労務士記載欄/作成年月日/月", objRootNodeList)
		'社会保険労務士記載欄/作成年月日/日
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), ROOT & "社会保険労務士記載欄/作成年月日/日", objRootNodeList)
		'社会保険労務士記載欄/提出代行者事務代理者の表示
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), ROOT & "社会保険労務士記載欄/提出代行者事務代理者の表示", objRootNodeList)
		'社会保険労務士記載欄/氏名
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), ROOT & "社会保険労務士記載欄/氏名", objRootNodeList)
		'社会保険労務士記載欄/電話番号/市外局番
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), ROOT & "社会保険労務士記載欄/電話番号/市外局番", objRootNodeList)
		'社会保険労務士記載欄/電話番号/市内局番
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), ROOT & "社会保険労務士記載欄/電話番号/市内局番", objRootNodeList)
		'社会保険労務士記載欄/電話番号/加入者番号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), ROOT & "社会保険労務士記載欄/電話番号/加入者番号", objRootNodeList)
		'社会保険労務士記載欄/付記欄
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), ROOT & "社会保険労務士記載欄/付記欄", objRootNodeList)
		'生年月日/年号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), ROOT & "生年月日/年号", objRootNodeList)
		'生年月日/年
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), ROOT & "生年月日/年", objRootNodeList)
		'生年月日/月
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), ROOT & "生年月日/月", objRootNodeList)
		'生年月日/日
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), ROOT & "生年月日/日", objRootNodeList)
		'資格取得年月日/年号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), ROOT & "資格取得年月日/年号", objRootNodeList)
		'資格取得年月日/年
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), ROOT & "資格取得年月日/年", objRootNodeList)
		'資格取得年月日/月
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), ROOT & "資格取得年月日/月", objRootNodeList)
		'資格取得年月日/日
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), ROOT & "資格取得年月日/日", objRootNodeList)
		'届出年月日/年号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), ROOT & "届出年月日/年号", objRootNodeList)
		'届出年月日/年
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), ROOT & "届出年月日/年", objRootNodeList)
		'届出年月日/月
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), ROOT & "届出年月日/月", objRootNodeList)
		'届出年月日/日
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), ROOT & "届出年月日/日", objRootNodeList)
		'事業所名称
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), ROOT & "事業所名称", objRootNodeList)
		'事業主/氏名
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), ROOT & "事業主/氏名", objRootNodeList)
		'事業主/電話番号/市外局番
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), ROOT & "事業主/電話番号/市外局番", objRootNodeList)
		'事業主/電話番号/市内局番
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), ROOT & "事業主/電話番号/市内局番", objRootNodeList)
		'事業主/電話番号/加入者番号
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), ROOT & "事業主/電話番号/加入者番号", objRootNodeList)
		'被保険者氏名
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), ROOT & "被保険者氏名", objRootNodeList)
		'被保険者氏名フリガナ
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), ROOT & "被保険者氏名フリガナ", objRootNodeList)
		'変更後の氏名
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), ROOT & "変更後の氏名", objRootNodeList)
		'変更後の氏名フリガナ
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), ROOT & "変更後の氏名フリガナ", objRootNodeList)
		'国籍_地域
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), ROOT & "国籍_地域", objRootNodeList)
		'在留資格
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), ROOT & "在留資格", objRootNodeList)
		'在留期間/年
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), ROOT & "在留期間/年", objRootNodeList)
		'在留期間/月
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), ROOT & "在留期間/月", objRootNodeList)
		'在留期間/日
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), ROOT & "在留期間/日", objRootNodeList)
		'資格外活動許可の有無
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), ROOT & "資格外活動許可の有無", objRootNodeList)
		'派遣_請負就労区分
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), ROOT & "派遣_請負就労区分", objRootNodeList)
		'個人番号
		' ----------------------- Ver.6.20 start -----------------------
		If Trim(strFileLineData.strFileCellData(71)) <> "" Or Trim(strFileLineData.strFileCellData(73)) <> "" Then
			' MyNoDec関数を使用
			Dim strMyNo As String = MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(71)) & MyNoEnDec.MyNoDec(strFileLineData.strFileCellData(73))
			' Cells 71 and 73 are passed to MyNoDec untrimmed, and the two results are joined in
			' that order. This write happens only when at least one of the two cells is non-blank
			' after trimming. Otherwise the element keeps whatever the template holds. Cell 72 is
			' written separately just after.
			intDefErrFLG = intDefErrFLG + SetXMLItemWrite(strMyNo, ROOT & "個人番号", objRootNodeList)
		End If
		' ----------------------- Ver.6.20 end -----------------------
		'就職経路
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), ROOT & "就職経路", objRootNodeList)
		'被保険者氏名ローマ字
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), ROOT & "被保険者氏名ローマ字", objRootNodeList)
		'----> 2023.06.19 追加↓
		'在留資格_不明理由
		intDefErrFLG = intDefErrFLG + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), ROOT & "在留資格_不明理由", objRootNodeList)
		'<---- 2023.06.19 追加↑
		If intDefErrFLG <> 0 Then
			' At least one item write returned nonzero. The document is not saved, so the working
			' file keeps the copied template content, and code -40 is logged.
			SetXML20447 = -1
			'ｴﾗｰﾛｸﾞのセット
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			
			' Drops the node and document references before leaving. The same pair of releases
			' precedes each exit after this point.
			objRootNodeList = Nothing
			objMXW60 = Nothing
			
			Exit Function
		End If
		
		' Reached only when the summed item results are zero. This writes the filled DOM over the
		' working copy at the path it was loaded from.
		result = basXMLAccess.XMLSave(strXMLSaveFile, objMXW60)
		
		' A nonzero save result logs code -46. The folder step and the file name update are then
		' skipped.
		If result <> 0 Then
			SetXML20447 = -1
			
			'ｴﾗｰﾛｸﾞのセット
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			
			objRootNodeList = Nothing
			objMXW60 = Nothing
			
			Exit Function
		End If
		
		
		
		' The name taken from the working path is both passed to AppointSetFolder and stored in
		' strSinseiUnit, so the two always match.
		wkSinseiFileName = GetFileName(strXMLSaveFile)
		
		' The set number is passed as intSinSetNum + 1, which turns a zero-based index into a
		' one-based set. For example, intSinSetNum 0 places the file as set 1.
		result = AppointSetFolder(strXMLSaveFile, intSinSetNum + 1, wkSinseiFileName)
		' A nonzero result logs code -41. The caller's unit then keeps its previous file name.
		If result <> 0 Then
			SetXML20447 = -1
			
			'ｴﾗｰﾛｸﾞのセット
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			
			objRootNodeList = Nothing
			objMXW60 = Nothing
			
			Exit Function
		End If
		
		' Assigned only after load, all writes, save and placement have succeeded. Through ByRef,
		' this is the only change the caller's unit receives.
		strSinseiUnit.strSinseiFileName = wkSinseiFileName
		
		' Uses the same one-based number as the placement. For example, intSinSetNum 2 logs "3
		' セット目 申請書ファイル作成 完了!".
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		
		objRootNodeList = Nothing
		objMXW60 = Nothing
		' Success is signalled only here, after the references are released, overriding the -1 set
		' at entry.
		SetXML20447 = 0
		
		Exit Function
		
	End Function
	
End Module
