''' <summary>
''' Fills one qualification-acquisition application XML from a single spreadsheet row and files the
''' result for one application set. It copies a fixed template under the application's XML folder to
''' a working file, loads it, and writes each non-blank cell into a named element under the located
''' node. Write failures are counted, not acted on, until every cell has been tried. Only when no
''' write failed does it save the working file, place it through AppointSetFolder and record the
''' placed name in strSinseiUnit. Every failure logs a code and returns -1, and success returns 0.
''' </summary>
Module basSetXML20520
	'********************************************************************************
	'　機能：資格取得届のXMLデータ作成処理
	'　引数：ByRef strFileLineData As T_FileData  ：エクセルファイル情報
	'　　　：ByVal intSinSetNum As Short          ：申請書セット目
	'　　　：ByRef strSinseiUnit As ikkatuSinFileUnit：申請書ファイル情報
	'　戻値：Short
	'　備考：　
	'********************************************************************************
	Function SetXML20520(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' Running sum of the XMLItemWrite return values; it starts at zero and is checked only
		' once, after all cells have been written.
		Dim intErrCnt As Short
		Dim ret As Short
		Dim strFileName As String
		Dim xmlDoc20520 As MSXML2.DOMDocument60
		Dim tempNode As MSXML2.IXMLDOMNode
		Dim strTempSinseiFile As String
		Dim strTempSinseiMsg As String
		
		' A fresh document is built on each call, so nothing from an earlier set carries into this
		' one.
		xmlDoc20520 = New MSXML2.DOMDocument60
		tempNode = Nothing
		
		'申請書xml読込
		SetXML20520 = -1
		' The function result is set to -1 just above, so every GoTo to the error label leaves
		' with -1 unless the success line near the end is reached.
		strTempSinseiFile = My.Application.Info.DirectoryPath & "\XML\495000020520030077.xml"
		'.Net対応
		FileCopy(strTempSinseiFile, My.Application.Info.DirectoryPath & "\XML\495000020520030077_01.xml")
		' All loading, writing and saving use the _01 working copy, so the template file itself is
		' only ever read by FileCopy.
		strFileName = My.Application.Info.DirectoryPath & "\XML\495000020520030077_01.xml"
		
		' tempNode is passed into XMLLoad, and every later XMLItemWrite writes through it. A
		' nonzero result logs code -42 and abandons the set before any cell is read.
		ret = XMLLoad(strFileName, "DataRoot/G00005-A-330328-001_1", xmlDoc20520, tempNode)
		If ret <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "") '要素ノード検索 エラー
			GoTo SetXML20520_Err
		End If
		
		'XMLデータのセットを行う
		'   全てのセル ： ファイル上の各行  //3〜49
		'     (Sheet5)
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each block writes one cell into one element under tempNode, and a cell that is empty
			' or only spaces is skipped entirely. For example, a cell holding "  " trims to "" and
			' leaves the template's element as it was, while "1" is passed on untrimmed.
			ret = XMLItemWrite(strFileLineData.strFileCellData(3), "標題x健康保険", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(4), "標題x厚生年金保険", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(5), "事業所所在地x郵便番号x親番号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(6), "事業所所在地x郵便番号x子番号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(7), "事業所所在地", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(8), "事業所名称", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(9), "事業主氏名", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			' The telephone number arrives as three separate cells (10, 11, 12), and each part is
			' written on its own, so a blank part leaves only that element untouched.
			ret = XMLItemWrite(strFileLineData.strFileCellData(10), "電話番号/市外局番", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(11), "電話番号/市内局番", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(12), "電話番号/加入者番号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(13), "社会保険労務士の提出代行者名", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			' Dates are split into separate year, month and day cells, here 14 to 16, and no check
			' ties the three together.
			ret = XMLItemWrite(strFileLineData.strFileCellData(14), "提出年月日/年", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(15), "提出年月日/月", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(16), "提出年月日/日", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(17), "事業所整理記号x郡市区記号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(18), "事業所整理記号x記号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(19), "事業所番号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(20), "被保険者カナ氏名", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(21), "被保険者漢字氏名", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			' The birth date adds an era cell (22) before its year, month and day cells (23 to
			' 25).
			ret = XMLItemWrite(strFileLineData.strFileCellData(22), "生年月日/元号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(23), "生年月日/年", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(24), "生年月日/月", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(25), "生年月日/日", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(26), "種別", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(27), "取得区分", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(28), "基礎年金番号x課所符号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(29), "基礎年金番号x一連番号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(30), "資格取得転勤年月日/年", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(31), "資格取得転勤年月日/月", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(32), "資格取得転勤年月日/日", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			' Cells 33 to 35 are written as given, and the total in cell 35 is not computed from
			' or checked against cells 33 and 34.
			ret = XMLItemWrite(strFileLineData.strFileCellData(33), "報酬月額x通貨によるものの額", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(34), "報酬月額x現物によるものの額", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(35), "報酬月額x合計", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(36), "被扶養者の有無", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(37), "被保険者住所x郵便番号x親番号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(38), "被保険者住所x郵便番号x子番号", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(39), "被保険者住所xカナ", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(40), "被保険者住所x漢字", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		'#1519 【5.00 対応】(項目追加)
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			' After cell 41 the mapping jumps to 46, so cells 42 to 45 of the row are never read
			' by this function.
			ret = XMLItemWrite(strFileLineData.strFileCellData(41), "備考", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(46), "添付書類/名称", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			ret = XMLItemWrite(strFileLineData.strFileCellData(47), "添付書類/区分", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		'#1880 【5.20対応】(項目追加)
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			' Cell 48 is handled the same way as the others.
			ret = XMLItemWrite(strFileLineData.strFileCellData(48), "通知書希望形式", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		'ADD START 2011/03/30 RSE対応
		If Trim(strFileLineData.strFileCellData(49)) <> "" Then
			' Cell 49 is the last cell this function reads from the row.
			ret = XMLItemWrite(strFileLineData.strFileCellData(49), "短時間労働者該当区分", tempNode)
			intErrCnt = intErrCnt + ret
		End If
		'ADD END 2011/03/30 RSE対応

		If intErrCnt <> 0 Then
			' A failed write does not stop the writes after it, and they are judged together here.
			' For instance, if two writes each return 1, the sum is 2, code -40 is logged and
			' nothing is saved.
			Call ErrLogMake(-40, intSinseiNum, "") 'XMLデータ作成処理 エラー
			GoTo SetXML20520_Err
		End If
		
		'申請書xmlファイル書込
		ret = XMLSave(strFileName, xmlDoc20520)
		' The filled document is saved over the working copy's path, and a failure logs -46 before
		' any placement is attempted.
		If ret <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "") 'XMLファイル作成　エラー
			GoTo SetXML20520_Err
		End If
		
		'申請書xmlファイルの配置
		strTempSinseiMsg = GetFileName(strFileName)
		' The set number passed on is one-based, so intSinSetNum 0 becomes 1. The sum is an
		' Integer, and CShort throws if it exceeds the Short range, which would happen for 32767.
		' There is no On Error here, so that exception would leave the function without reaching
		' the cleanup below.
		ret = AppointSetFolder(strFileName, CShort(intSinSetNum + 1), strTempSinseiMsg)
		If ret <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "") 'XMLデータ格納フォルダ作成処理 エラー
			GoTo SetXML20520_Err
		End If
		' The caller's unit gets the file name only after placement succeeds, so on any error path
		' this field keeps whatever it held before.
		strSinseiUnit.strSinseiFileName = strTempSinseiMsg
		
		' The log message uses the same one-based set number as the placement call.
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		' This is the only line that sets the result to 0, and it runs only after every step above
		' has succeeded.
		SetXML20520 = 0
		
' The label is reached both by falling through on success and by GoTo on every error, so the
' references below are cleared on both paths.
SetXML20520_Err: 
		'オブジェクトの解放
		tempNode = Nothing
		' The document reference is cleared after the node taken from it, on both exit paths.
		xmlDoc20520 = Nothing
	End Function
End Module
