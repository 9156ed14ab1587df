' Produces one filled-in transmission XML file from a parsed data row. The template named after
' FileID is copied to an "_01" file, and the copy is loaded at its DataRoot node. Cells between 3
' and 38 of the row are trimmed and written into items under the "A-330450-001_1/" path. The saved
' copy is then passed to AppointSetFolder. Each checked failure logs its own code through
' ErrLogMake and leaves the return value at -1. 0 is returned only after every step succeeds, at
' which point the file name is stored in the caller's strSinseiUnit.
Option Strict Off
Option Explicit On

Imports MSXML2
Imports Scripting

Module basSetXML13520828
	
	''' <summary>
	''' Base name of both the template and its working copy (FileID &amp; "_01.xml"), both in the
	''' XML folder under the application directory.
	''' </summary>
	Private Const FileID As String = "495013520828030634"
	
	Function SetXML13520828(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		'========================================================================================
		' 機能      : 伝送用XMLファイル作成処理
		'
		' 返り値    : 0   = 正常で処理できた場合
		'             0以外 = エラーの場合
		'
		' 機能説明  : 伝送用XMLファイルに必要項目を展開し、保存処理を行う
		'
		' 備考      :
		'
		'========================================================================================
		
		Dim strXMLFileName As String
		Dim strXMLFileName_new As String
		Dim intRet As Short
		Dim XMLDoc As DOMDocument60 = New DOMDocument60Class
		Dim strSinseiFileName As String
		Dim intErrStat As Short
		Dim objChildNode3 As IXMLDOMNode
		Dim strHoshuu As String '補充
		
		objChildNode3 = Nothing
		' Stays -1 until the very end, so each Exit Function reports failure to the caller.
		SetXML13520828 = -1
		
		' The template is only read. FileCopy replaces any previous _01 copy, and all edits and
		' the save go to that copy, so each call starts from the unmodified template.
		strXMLFileName = My.Application.Info.DirectoryPath & ("\XML\" & FileID & ".xml")
		'UPGRADE_WARNING: My.Application にはユーザー編集可能なファイル パスが含まれています。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED027B-140E-463F-93F9-493DBEF38317"' をクリックしてください。
		FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & ("\XML\" & FileID & "_01.xml"))
		'UPGRADE_WARNING: My.Application にはユーザー編集可能なファイル パスが含まれています。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED027B-140E-463F-93F9-493DBEF38317"' をクリックしてください。
		strXMLFileName_new = My.Application.Info.DirectoryPath & ("\XML\" & FileID & "_01.xml")
		
		' Loading at "DataRoot" means item paths must carry the form's node name, which strHoshuu
		' supplies. If loading fails, the function ends with -1, no item is written and no file is
		' saved.
		intRet = XMLLoad(strXMLFileName_new, "DataRoot", XMLDoc, objChildNode3)
		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		' Prefix joined to every item name. For example, "A-330450-001_1/" & "作成年月日/年" yields the
		' path "A-330450-001_1/作成年月日/年", resolved relative to DataRoot.
		strHoshuu = "A-330450-001_1/"
		' intErrStat is not assigned before this sum and relies on a Short local starting at 0.
		' Each write's result is added rather than tested, so every item is attempted and one
		' check follows the last write.
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strHoshuu & "識別情報x提出元ID", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strHoshuu & "識別情報x通番", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strHoshuu & "作成年月日/年", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strHoshuu & "作成年月日/月", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strHoshuu & "作成年月日/日", objChildNode3)
		' Writes follow the item layout rather than cell order: cell 38 goes between cells 7 and
		' 8, cell 35 follows cell 11, and cells 36 and 37 follow cell 17.
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strHoshuu & "事業所整理記号x都道府県コード", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strHoshuu & "事業所整理記号x郡市区記号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strHoshuu & "事業所整理記号x事業所記号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strHoshuu & "事業所番号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strHoshuu & "届書総件数x資格取得届70歳以上被用者該当届", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strHoshuu & "届書数x被扶養者異動国年3号被保険者関係届", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strHoshuu & "届書数x資格喪失届70歳以上被用者不該当届", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strHoshuu & "届書数x月額変更届70歳以上被用者月額変更届", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strHoshuu & "届書数x算定基礎届70歳以上被用者算定基礎届", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strHoshuu & "届書数x賞与支払届70歳以上被用者賞与支払届", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strHoshuu & "届書総件数x届書合計", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strHoshuu & "届書総件数x国年x国民年金第3号被保険者関係届", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strHoshuu & "届書総件数x国年x届書合計", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strHoshuu & "備考", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strHoshuu & "事業所所在地x郵便番号x親番号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strHoshuu & "事業所所在地x郵便番号x子番号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strHoshuu & "事業所所在地", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strHoshuu & "事業所名称", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strHoshuu & "事業主氏名", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strHoshuu & "電話番号/市外局番", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strHoshuu & "電話番号/局番", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strHoshuu & "電話番号/番号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strHoshuu & "提出年月日/年", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strHoshuu & "提出年月日/月", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strHoshuu & "提出年月日/日", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strHoshuu & "社会保険労務士の提出代行者名", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strHoshuu & "通知書希望形式", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strHoshuu & "添付書類/郵送", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strHoshuu & "添付書類/電子", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strHoshuu & "添付書類/なし", objChildNode3)
		' A nonzero total skips the save. The _01 file then stays a plain copy of the template,
		' and strSinseiUnit is not changed.
		If intErrStat <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			objChildNode3 = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		' The document must be saved before AppointSetFolder, which is given the saved file's
		' path.
		intRet = XMLSave(strXMLFileName_new, XMLDoc)
		If intRet <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			objChildNode3 = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		strSinseiFileName = GetFileName(strXMLFileName_new)
		' The set number is passed one-based: intSinSetNum 2 becomes 3, the same figure shown in
		' the completion log below.
		intRet = AppointSetFolder(strXMLFileName_new, intSinSetNum + 1, strSinseiFileName)
		' strSinseiUnit.strSinseiFileName receives the name from GetFileName only after this
		' placement succeeds. Every earlier exit leaves it as it was.
		If intRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			objChildNode3 = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		'一括申請フォルダ名格納
		strSinseiUnit.strSinseiFileName = strSinseiFileName
		
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		objChildNode3 = Nothing
		XMLDoc = Nothing
		
		' Set only here, after the load, all item writes, the save and the folder placement have
		' succeeded.
		SetXML13520828 = 0
		
	End Function
End Module
