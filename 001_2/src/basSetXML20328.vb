' Builds one application XML file for form 20328 from one parsed input line. It copies a fixed
' template in the application's XML folder, loads the copy, writes each non-blank cell of
' strFileLineData into an element under the G00004 node, saves the file, and then hands it to
' AppointSetFolder for the set numbered intSinSetNum + 1. These stages always run in that order.
' If a stage fails, the function logs a code through ErrLogMake that identifies the stage, and
' stops. The only results passed back are the Short return value and, on success, the file name
' stored in strSinseiUnit.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module basSetXML20328
	
	'    厚生年金保険 資格喪失届作成処理（届書 20328）
	
	Function SetXML20328(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' Starts at zero and adds up the status returned by every XMLItemWrite call. It is tested
		' only once, after all the writes, so one failed item does not stop the later items from
		' being attempted.
		Dim lngErrNum As Short 'エラー番号
		' Holds the status of whichever routine was called last. For XMLLoad, XMLSave and
		' AppointSetFolder, the checks below treat any non-zero value as failure.
		Dim lngResult As Short '関数戻り用
		
		Dim objXMLDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class 'XMLファイル操作用オブジェクト
		Dim objParentNode As MSXML2.IXMLDOMNode 'ノード操作用オブジェクト
		Dim strSinseiFileName As String '申請書ファイル名
		Dim strSourceFile As String '元ファイル名
		Dim strTargetFile As String '複製・編集ファイル名
		
		objParentNode = Nothing
		' Preset to -1 so that every Exit Function path returns -1 without setting it again. Only
		' the last statement changes it to 0, so callers can treat any non-zero result as "no file
		' produced".
		SetXML20328 = -1
		
		'雛形ＸＭＬファイルをコピーしてコピー先ファイルを開く
		strSourceFile = My.Application.Info.DirectoryPath & "\XML\" & "495000020328029845.xml"
		' The working copy has a fixed name, the template name plus "_01". Each call therefore
		' targets the same path and starts from the template's content, and the template file
		' itself is never edited.
		FileCopy(strSourceFile, My.Application.Info.DirectoryPath & "\XML\" & "495000020328029845" & "_01.xml")
		
		strTargetFile = My.Application.Info.DirectoryPath & "\XML\" & "495000020328029845" & "_01.xml"
		
		' Loads the copy and locates the node DataRoot/G00004-A-250051-001_1. Every item path
		' written below is relative to the node that XMLLoad leaves in objParentNode, so this call
		' must succeed before any write.
		lngResult = XMLLoad(strTargetFile, "DataRoot/G00004-A-250051-001_1", objXMLDoc, objParentNode)
		If lngResult <> 0 Then
			
			' A load failure logs -42 and returns -1 before any cell has been written.
			Call ErrLogMake(-42, intSinseiNum, "")
			
			Exit Function
			
		End If
		
		' Cells that are blank or only whitespace are skipped, so the template's existing content
		' for that element stays as it is. Trim is used only for this test; the cell text passed
		' to XMLItemWrite is the original, untrimmed value.
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(3), "資格喪失届", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(4), "氏名変更届", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			' A slash-separated path addresses a nested element under the parent node. Here the
			' insured person's number is split over cells 5, 6 and 7 into its 4-digit, 6-digit and
			' check-digit parts, and cells 8 to 10 do the same for the office number.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号4桁", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号6桁", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(7), "被保険者番号/被保険者番号CD", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所番号/事業所番号4桁", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(9), "事業所番号/事業所番号6桁", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号CD", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			' Each date is spread over four cells: era, year, month and day. For example, cells 11
			' to 14 fill the four children of 資格取得年月日, and cells 15 to 18 do the same for the
			' separation date.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(11), "資格取得年月日/年号", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(12), "資格取得年月日/年", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(13), "資格取得年月日/月", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(14), "資格取得年月日/日", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(15), "離職等年月日/年号", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(16), "離職等年月日/年", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(17), "離職等年月日/月", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(18), "離職等年月日/日", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(19), "喪失原因", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(20), "離職票交付希望", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(21), "変更後漢字氏名", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(22), "変更後カナ氏名", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(23), "補充採用予定の有無", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		' The cells are not mapped as one continuous run. Cell 24 is skipped here and written
		' later. Cells 27 to 30, 37, 49 and 50 are never written to any element by this function.
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(25), "性別", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(26), "住所又は居所", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(31), "被保険者でなくなったことの原因", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(32), "所定労働時間/時間", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(33), "所定労働時間/分", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(34), "第7条第1項", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(35), "第14条第1項", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(36), "事業主/住所", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(38), "事業主/あて先", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			' The sharoushi section nests up to three levels deep. Its preparation date uses cells
			' 39 to 42, in the same era/year/month/day order as the other dates.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(39), "社会保険労務士記載欄/作成年月日/年号", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(40), "社会保険労務士記載欄/作成年月日/年", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(41), "社会保険労務士記載欄/作成年月日/月", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(42), "社会保険労務士記載欄/作成年月日/日", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(43), "社会保険労務士記載欄/提出代行者事務代理者の表示", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(44), "社会保険労務士記載欄/氏名", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(45), "社会保険労務士記載欄/電話番号/市外局番", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(46), "社会保険労務士記載欄/電話番号/市内局番", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(47), "社会保険労務士記載欄/電話番号/加入者番号", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(48), "社会保険労務士記載欄/付記欄", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		' Cell 24 is written after cell 48 instead of in index order. The element it fills is the
		' same whatever the order of the calls.
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(24), "被保険者氏名", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(51)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(51), "生年月日/年号", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(52)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(52), "生年月日/年", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(53)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(53), "生年月日/月", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(54), "生年月日/日", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(55)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(55), "事業所名略称", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(56), "事業主/氏名", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(57)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(57), "事業主/電話番号/市外局番", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(58), "事業主/電話番号/市内局番", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(59), "事業主/電話番号/加入者番号", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(60), "届出年月日/年号", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(61), "届出年月日/年", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(62)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(62), "届出年月日/月", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(63), "届出年月日/日", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			' The remarks section covers nationality, residence status and a residence period
			' split into year, month and day cells 66 to 68.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(64), "備考欄/国籍", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(65), "備考欄/在留資格", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(66)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(66), "備考欄/在留期間/年", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(67)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(67), "備考欄/在留期間/月", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(68)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(68), "備考欄/在留期間/日", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(69)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(69), "備考欄/備考欄_2以外の事業所で就労していた", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(70)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(70), "管轄区分", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		If Trim(strFileLineData.strFileCellData(71)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(71), "取得時期被保険者種類", objParentNode)
			lngErrNum = lngErrNum + lngResult
		End If
		' Any non-zero status from the writes makes the total non-zero. The function then logs -40
		' and returns -1 without saving, so the copied file on disk keeps the template's content.
		If lngErrNum <> 0 Then
			
			Call ErrLogMake(-40, intSinseiNum, "")
			objParentNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'登録内容とXMLファイルを保存する
		lngResult = XMLSave(strTargetFile, objXMLDoc)
		' A save failure logs -46 and returns -1. The file has not yet been passed to
		' AppointSetFolder at this point, so no set folder receives it.
		If lngResult <> 0 Then
			
			Call ErrLogMake(-46, intSinseiNum, "")
			objParentNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		'申請ファイル名とパスを取得し保存先を指定する
		strSinseiFileName = GetFileName(strTargetFile)
		' intSinSetNum is treated as zero-based, and adding 1 gives the set number passed on. For
		' example, intSinSetNum = 0 places the file for set 1.
		lngResult = AppointSetFolder(strTargetFile, intSinSetNum + 1, strSinseiFileName)
		If lngResult <> 0 Then
			
			' A failure while placing the file logs -41 and returns -1. strSinseiUnit is left
			' unchanged, because it is assigned only after this check.
			Call ErrLogMake(-41, intSinseiNum, "")
			objParentNode = Nothing
			objXMLDoc = Nothing
			Exit Function
			
		End If
		
		' Runs only after loading, writing, saving and placing have all succeeded, so the caller's
		' unit receives a file name only for a completed file.
		strSinseiUnit.strSinseiFileName = strSinseiFileName
		
		' Uses the same one-based number as the placement call. With intSinSetNum = 2, the log
		' reads "3 セット目 申請書ファイル作成 完了!".
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' The node and document references are dropped before the success value is set, just as on
		' the error exits after a successful load.
		objParentNode = Nothing
		objXMLDoc = Nothing
		SetXML20328 = 0
		
	End Function
End Module
