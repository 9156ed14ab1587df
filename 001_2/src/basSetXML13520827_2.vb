' Builds one filled-in transmission XML file from a single parsed data row. The template named
' after FileID is copied beside itself with an "_01" suffix, and that copy is loaded. Cells
' between 237 and 263 of the row are written into item paths under one form node. The copy is then
' saved and handed to AppointSetFolder. Each checked failure logs its own code through ErrLogMake
' and returns -1; 0 is returned only when every step succeeds, and only then is the file name
' stored in the caller's strSinseiUnit.
Option Strict Off
Option Explicit On

Imports MSXML2
Imports Scripting

Module basSetXML13520827_2
	
	''' <summary>
	''' Serves as the template's base name and as the start-of-run log marker; the working copy is
	''' FileID plus "_01.xml" in the same XML folder.
	''' </summary>
	Private Const FileID As String = "495013520827030632"
	
	Function SetXML13520827_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
		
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
		Dim strHituyou As String '必要
		
		objChildNode3 = Nothing
		' Starts at -1 so every early Exit Function reports failure; only the final statement sets
		' 0.
		SetXML13520827_2 = -1
		
		Call GSLogOut("====> " & FileID)
		
		' The template is only read. FileCopy replaces any earlier _01 copy, and all loading,
		' editing and saving happen on that copy, so each call starts from the same unfilled
		' template.
		strXMLFileName = My.Application.Info.DirectoryPath & ("\XML\" & FileID & ".xml")
		'UPGRADE_WARNING: My.Application にはユーザー編集可能なファイル パスが含まれています。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED027B-140E-463F-93F9-493DBEF38317"' をクリックしてください。
		FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & ("\XML\" & FileID & "_01.xml"))
		'UPGRADE_WARNING: My.Application にはユーザー編集可能なファイル パスが含まれています。 詳細については、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="1EED027B-140E-463F-93F9-493DBEF38317"' をクリックしてください。
		strXMLFileName_new = My.Application.Info.DirectoryPath & ("\XML\" & FileID & "_01.xml")
		
		' The node path "DataRoot/A-330449-002_1" makes objChildNode3 point at the form node
		' itself, so every item path below is relative to it. If loading fails, the function ends
		' with -1 and nothing is written or saved.
		intRet = XMLLoad(strXMLFileName_new, "DataRoot/A-330449-002_1", XMLDoc, objChildNode3)
		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		intErrStat = 0
		
		' Left empty because the loaded node is already the form node, so item names need no
		' prefix.
		strHoshuu = ""
		' The first number field prefers cell 238 whenever it holds anything besides spaces,
		' passing it through MyNoDec; otherwise cell 237 is used untrimmed. For example, cell 238
		' = "   " is blank after Trim, so cell 237's raw text is written.
		If Trim(strFileLineData.strFileCellData(238)) <> "" Then
			strHituyou = MyNoDec(strFileLineData.strFileCellData(238))
		Else
			strHituyou = strFileLineData.strFileCellData(237)
		End If
		' Each SetXMLItemWrite result is added to intErrStat instead of being tested at once. As a
		' result, every item is attempted and a single check after the last write decides failure.
		intErrStat = intErrStat + SetXMLItemWrite(strHituyou, strHoshuu & "配偶者の個人番号または基礎年金番号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), strHoshuu & "配偶者の氏名", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), strHoshuu & "配偶者の生年月日/元号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), strHoshuu & "配偶者の生年月日/年", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), strHoshuu & "配偶者の生年月日/月", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), strHoshuu & "配偶者の生年月日/日", objChildNode3)
		' The second number field uses the same choice: cell 245 through MyNoDec when non-blank,
		' else cell 244 as it stands.
		If Trim(strFileLineData.strFileCellData(245)) <> "" Then
			strHituyou = MyNoDec(strFileLineData.strFileCellData(245))
		Else
			strHituyou = strFileLineData.strFileCellData(244)
		End If
		intErrStat = intErrStat + SetXMLItemWrite(strHituyou, strHoshuu & "個人番号または基礎年金番号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), strHoshuu & "被保険者氏名xカナx", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), strHoshuu & "被保険者氏名x漢字x", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), strHoshuu & "被保険者の生年月日/元号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), strHoshuu & "被保険者の生年月日/年", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), strHoshuu & "被保険者の生年月日/月", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), strHoshuu & "被保険者の生年月日/日", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strHoshuu & "郵便番号x親番号x", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strHoshuu & "郵便番号x子番号x", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strHoshuu & "所在地", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strHoshuu & "名称", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strHoshuu & "事業主氏名", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strHoshuu & "電話番号/市外局番", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strHoshuu & "電話番号/局番", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strHoshuu & "電話番号/番号", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strHoshuu & "提出年月日/年", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strHoshuu & "提出年月日/月", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strHoshuu & "提出年月日/日", objChildNode3)
		intErrStat = intErrStat + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strHoshuu & "社会保険労務士の提出代行者名記載欄", objChildNode3)
		
		' A nonzero total skips XMLSave, so the edits are dropped and the _01 file on disk remains
		' a plain copy of the template.
		If intErrStat <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			objChildNode3 = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		' The save must happen before AppointSetFolder, which is given the path of the saved copy.
		intRet = XMLSave(strXMLFileName_new, XMLDoc)
		If intRet <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			objChildNode3 = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		strSinseiFileName = GetFileName(strXMLFileName_new)
		' intSinSetNum is zero-based here; adding 1 gives the set number used by AppointSetFolder
		' and the completion log, e.g. 0 becomes set 1.
		intRet = AppointSetFolder(strXMLFileName_new, intSinSetNum + 1, strSinseiFileName)
		' Only after this succeeds does the caller's strSinseiUnit receive the file name, in slot
		' 0 of strTempFileName. On any earlier exit it is left unchanged.
		If intRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			objChildNode3 = Nothing
			XMLDoc = Nothing
			Exit Function
		End If
		
		'一括申請フォルダ名格納
		strSinseiUnit.strTempFileName(0) = strSinseiFileName
		
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		objChildNode3 = Nothing
		XMLDoc = Nothing
		
		' Reached only after the load, every item write, the save and the folder placement have
		' all succeeded.
		SetXML13520827_2 = 0
		
	End Function
End Module
