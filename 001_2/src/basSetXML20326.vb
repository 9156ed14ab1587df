' Builds one application-form XML file from a single row of input cells. It copies a template XML
' under a new name, loads the copy, writes each non-blank cell into a named item below a node,
' saves the file and places it in a folder for the current set. The function returns 0 on success
' and -1 on failure. Each failing stage logs its own code: -42 for load, -40 for item writes, -46
' for save and -41 for folder placement. The caller's unit record gets the file name only after
' every stage has succeeded.
Option Strict Off
Option Explicit On

Imports MSXML2

''' <summary>
''' Holds only SetXML20326, which the caller runs once per form row, passing the zero-based set
''' index.
''' </summary>
Module basSetXML20326
	
	'********************************************************************************
	' 機能      :  申請書(様式）XML作成
	' 返り値    :  基本情報XML作成関数 0成功/-1失敗
	' 機能説明  :  現在の行が申請書(様式）の場合、XMLを作成する
	' 備考      :
	'********************************************************************************
	Function SetXML20326(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		' Status of the most recent helper call; the code treats any nonzero value as failure.
		Dim intRtn As Short
		' Running sum of the XMLItemWrite results. It starts at 0 by VB default, so it stays 0
		' only while every attempted write returns 0.
		Dim intErrCnt As Short
		Dim Domc As DOMDocument60 'コントロルドキュメント
		Dim objNodeC As IXMLDOMNode
		Dim strSinseiIPXMLFile As String
		Dim strSinseiMoto As String
		Dim strFileName As String
		
		' A fresh DOM document is made for each call, so no content carries over from an earlier
		' row.
		Domc = New DOMDocument60Class
		objNodeC = Nothing
		' The function starts out as failure, so every Exit Function below returns -1 and only the
		' final assignment reports success.
		SetXML20326 = -1
		
		' The template file lives in the XML folder under the application's directory and is never
		' edited itself.
		strSinseiMoto = My.Application.Info.DirectoryPath & "\XML\495000020326029842" & ".xml"
		
		' All edits go to the _01 copy, so the template keeps its original content for the next
		' row. That copy path is the one loaded, saved and placed below.
		FileCopy(strSinseiMoto, My.Application.Info.DirectoryPath & "\XML\495000020326029842_01.xml")
		strSinseiIPXMLFile = My.Application.Info.DirectoryPath & "\XML\495000020326029842_01.xml"
		' Loads the copy into Domc and obtains objNodeC for the node at
		' DataRoot/G00006-A-250046-001_1. Every item path written below is resolved against
		' objNodeC, so this load must succeed before any write.
		intRtn = basXMLAccess.XMLLoad(strSinseiIPXMLFile, "DataRoot/G00006-A-250046-001_1", Domc, objNodeC)
		If intRtn <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		' Each block below follows one rule. A cell that is empty or only spaces is skipped, so
		' its template value stays in place. Otherwise the untrimmed cell text is written to the
		' item at the slash-separated path under objNodeC, and the result is added to intErrCnt.
		' For example, " " trims to "" and is skipped, while " 5" is written with its space.
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), "資格喪失届", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), "氏名変更届", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			' Items with a slash, such as 被保険者番号/被保険者番号4桁, address a child element inside a group.
			' One number is split across three cells, 5, 6 and 7.
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号4桁", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号6桁", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者番号/被保険者番号CD", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), "事業所番号/事業所番号4桁", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号6桁", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号CD", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			' Each date is written as four separate items (era, year, month and day) taken from
			' four consecutive cells, here 11 to 14.
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), "資格取得年月日/年号", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), "資格取得年月日/年", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), "資格取得年月日/月", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), "資格取得年月日/日", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), "離職等年月日/年号", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), "離職等年月日/年", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), "離職等年月日/月", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), "離職等年月日/日", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), "喪失原因", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), "離職票交付希望", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), "変更後漢字氏名", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), "変更後カナ氏名", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), "補充採用予定の有無", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		
		' Cell indexes jump here and again later. Cells that no block below reads never reach the
		' XML.
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), "性別", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), "住所又は居所", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' From here on, the cell index and the item order no longer follow the form layout
		' one-to-one. Each block still writes only its own named item.
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), "被保険者でなくなったことの原因", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), "所定労働時間/時間", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), "所定労働時間/分", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), "第7条第1項", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), "第14条第1項", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), "事業主/住所", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), "事業主/あて先", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(44), "社会保険労務士記載欄/氏名", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(48), "社会保険労務士記載欄/付記欄", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' Cell 24 is written here, after the cells from 25 to 48, rather than in index order.
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者氏名", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(51)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(51), "生年月日/年号", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(52)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(52), "生年月日/年", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(53)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(53), "生年月日/月", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(54), "生年月日/日", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(55)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(55), "事業所名略称", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(56), "事業主/氏名", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(57)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(57), "事業主/電話番号/市外局番", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(58), "事業主/電話番号/市内局番", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(59), "事業主/電話番号/加入者番号", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(60), "届出年月日/年号", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(61), "届出年月日/年", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(62)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(62), "届出年月日/月", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(63), "届出年月日/日", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' Items under 備考欄 are filled from cells 64 to 69. Blank ones stay as they are in the
		' template like every other item.
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(64), "備考欄/国籍", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(65), "備考欄/在留資格", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(66)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(66), "備考欄/在留期間/年", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(67)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(67), "備考欄/在留期間/月", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(68)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(68), "備考欄/在留期間/日", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(69)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(69), "備考欄/備考欄_2以外の事業所で就労していた", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' The last two items, 管轄区分 and 取得時期被保険者種類, come from cells 70 and 71.
		If Trim(strFileLineData.strFileCellData(70)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(70), "管轄区分", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		If Trim(strFileLineData.strFileCellData(71)) <> "" Then
			intRtn = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(71), "取得時期被保険者種類", objNodeC)
			intErrCnt = intErrCnt + intRtn
		End If
		
		' The check comes only after every non-blank cell has been tried, so one -40 log entry
		' covers any number of failed writes. For example, two writes that each return -1 give
		' intErrCnt = -2. On this path the copy is neither saved nor placed.
		If intErrCnt <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			objNodeC = Nothing
			Domc = Nothing
			Exit Function
		End If
		
		'任意保存
		intRtn = XMLSave(strSinseiIPXMLFile, Domc)
		' XMLSave writes the edited DOM back over the _01 copy, so the folder step below picks up
		' the written items.
		If intRtn <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			objNodeC = Nothing
			Domc = Nothing
			Exit Function
		End If
		
		' Only the bare file name is kept. It becomes both the name passed for placement and the
		' name stored in the caller's record.
		strFileName = GetFileName(strSinseiIPXMLFile)
		
		'任意保存
		intRtn = AppointSetFolder(strSinseiIPXMLFile, intSinSetNum + 1, strFileName)
		' AppointSetFolder receives the set number as intSinSetNum + 1, making it one-based. For
		' intSinSetNum = 0, the file goes to set 1 and the log line below reads "1 セット目".
		If intRtn <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			objNodeC = Nothing
			Domc = Nothing
			Exit Function
		End If
		
		' The caller's unit record gets the file name only at this point, so a failure at any
		' earlier stage leaves strSinseiFileName unchanged.
		strSinseiUnit.strSinseiFileName = strFileName
		
		' Progress log entry, using the same one-based set number as the folder placement.
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Both references are released before the success return, as on every failure path after a
		' successful load.
		objNodeC = Nothing
		Domc = Nothing
		
		' Reached only when load, all writes, save and placement have each returned 0.
		SetXML20326 = 0
	End Function
End Module
