' Builds one application XML for the insured person's wage-month form from a single parsed input
' row. It copies a fixed template file to a working copy and loads it, which yields a node under
' the given root path. Each non-blank cell is then written to a named element beneath that node.
' The write results are checked only after every item has been attempted; the document is then
' saved and handed to AppointSetFolder under a one-based set number. The return value is -1 on any
' handled failure and RTN_OK on success, and the final file name is written back into the caller's
' unit record.
Option Strict Off
Option Explicit On

Module basSetXML20377
	
	'〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜
	' 機能：被保険者賃金月日、申請用XMLデータを作成する
	'
	' 返り：0(OK) or -1(NG)
	'
	' 機能説明　：XMLファイルを開く → XML項目へデータセットする。
	'〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜〜
	Public Function SetXML20377(ByRef strFileLineData As basIkkatuRun.T_FileData, _
							   ByVal intSinSetNum As Short, _
							   ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' 項目書込み結果の合計
		Dim intRetCode As Short
		
		' Receives each helper's result. intRetCode, declared just above, is never assigned before
		' use, so it starts at VB's default of 0 and the running sum begins clean.
		Dim intRtn As Short
		
		' Holds the name produced by GetFileName and then passed through AppointSetFolder. Only
		' that final value is stored in strSinseiUnit.
		Dim strSetFileName As String
		Dim strOrgFileName As String
		' Path of the working copy. The same path is used for the load, the save and the folder
		' placement, so all three steps act on the same file.
		Dim strSinFileName As String
		' Root path given to XMLLoad. Every item path written below is resolved relative to the
		' node that XMLLoad returns for it, so a template whose root differs fails at the load
		' step.
		Const strXMLRoot As String = "DataRoot/A-250075-008_1"
		
		' A fresh DOM is created on each call. stXMLProc stays Nothing until XMLLoad fills it, and
		' no XMLItemWrite may run before that.
		Dim stXMLDom As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		Dim stXMLProc As MSXML2.IXMLDOMNode
		
		'XML読み込み用初期化
		stXMLProc = Nothing
		
		'返り値の初期化
		SetXML20377 = -1
		
		'テスト用新パス
		strOrgFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020377029914.xml"
		' Copies the template to a fixed _01 name, so loads and saves below never touch the
		' template itself. Every call targets the same working-copy path. FileCopy raises an
		' exception if the source is missing, and nothing here catches it, so that case surfaces
		' to the caller instead of returning -1.
		FileCopy(strOrgFileName, My.Application.Info.DirectoryPath & "\XML\" & "495000020377029914_01.xml")
		strSinFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020377029914_01.xml"
		
		' Fills both stXMLDom and stXMLProc from the working copy. Any result other than RTN_OK
		' stops the run before a single item is written.
		intRtn = XMLLoad(strSinFileName, strXMLRoot, stXMLDom, stXMLProc)
		If intRtn <> RTN_OK Then
			' Code -42 marks a load failure. The jump leaves the return value at the -1 set
			' earlier.
			ErrLogMake(-42, intSinseiNum, "")
			GoTo SetXML20377_Err
		End If
		
		'---------------------------------ヘッダー部
		'2008.08.13 change Start


		'-----氏名
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each block maps one cell index to one element path. Cells that are empty or contain
			' only spaces are skipped, so that element keeps whatever the loaded file already
			' held. The mapping is purely positional, and indexes 7, 11, 19, 23, 31, 39, 47, 52
			' and 62 are never read.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(3), "氏名", stXMLProc)
			' Results are summed rather than checked one by one. A failing write does not stop the
			' remaining writes, and the set counts as clean only if the total is zero once every
			' item has been tried.
			intRetCode = intRetCode + intRtn
		End If

		'-----被保険者番号4桁
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			' A slash in the path addresses a child inside a group element. The text must match
			' the template's element names exactly for the write to find its target.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号4桁", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----被保険者番号6桁
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号6桁", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----被保険者番号CD
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(6), "被保険者番号/被保険者番号CD", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----資格取得年月日 年
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			' Dates arrive as separate year, month and day cells and are written separately.
			' Nothing here checks that they form a real date or that all three parts are present.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----資格取得年月日 月
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----資格取得年月日 日
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(10), "資格取得年月日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----育児休業開始年月日　年
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(12), "育児休業開始年月日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----育児休業開始年月日　月
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(13), "育児休業開始年月日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----育児休業開始年月日　日
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(14), "育児休業開始年月日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----事業所番号4桁
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(15), "事業所番号/事業所番号4桁", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----事業所番号6桁
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(16), "事業所番号/事業所番号6桁", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----事業所番号CD
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(17), "事業所番号/事業所番号CD", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----管轄区分
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(18), "管轄区分", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----出産年月日　年
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(20), "出産年月日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----出産年月日　月
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(21), "出産年月日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----出産年月日　日
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(22), "出産年月日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----支給単位期間1_初日　年
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			' For payment periods 1 and 2, the first day takes year, month and day, while the last
			' day takes only month and day (cells 27–28 and 35–36). The end date therefore has no
			' year element written here.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(24), "支給単位期間1/支給単位期間1_初日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給単位期間1_初日　月
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(25), "支給単位期間1/支給単位期間1_初日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給単位期間1_初日　日
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(26), "支給単位期間1/支給単位期間1_初日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----支給単位期間1_末日　月
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(27), "支給単位期間1/支給単位期間1_末日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給単位期間1_末日　日
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(28), "支給単位期間1/支給単位期間1_末日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----就業日数1
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(29), "就業日数1", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支払われた賃金額1
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(30), "支払われた賃金額1", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----支給単位期間2_初日　年
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(32), "支給単位期間2/支給単位期間2_初日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給単位期間2_初日　月
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(33), "支給単位期間2/支給単位期間2_初日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給単位期間2_初日　日
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(34), "支給単位期間2/支給単位期間2_初日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----支給単位期間2_末日　月
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(35), "支給単位期間2/支給単位期間2_末日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給単位期間2_末日　日
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(36), "支給単位期間2/支給単位期間2_末日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----就業日数2
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(37), "就業日数2", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支払われた賃金額2
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(38), "支払われた賃金額2", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----最終支給単位期間_初日　年
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			' Cells 40–46 go under the 最終支給単位期間 group, but their child elements use the 支給単位期間3
			' prefix. Both parts of each path must match the template as written.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(40), "最終支給単位期間/支給単位期間3_初日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----最終支給単位期間_初日　月
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(41), "最終支給単位期間/支給単位期間3_初日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----最終支給単位期間_初日　日
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(42), "最終支給単位期間/支給単位期間3_初日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----最終支給単位期間_末日　月
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(43), "最終支給単位期間/支給単位期間3_末日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----最終支給単位期間_末日　日
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(44), "最終支給単位期間/支給単位期間3_末日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----就業日数3
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(45), "就業日数3", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支払われた賃金額3
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(46), "支払われた賃金額3", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----職場復帰年月日_年
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			' The return-to-work date uses the 職場復帰年月日_申請 group, and cell 51 that follows holds a
			' single reason code rather than a date.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(48), "職場復帰年月日_申請/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----職場復帰年月日_月
		If Trim(strFileLineData.strFileCellData(49)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(49), "職場復帰年月日_申請/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----職場復帰年月日_日
		If Trim(strFileLineData.strFileCellData(50)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(50), "職場復帰年月日_申請/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----支給対象期間延長事由_期間/事由
		If Trim(strFileLineData.strFileCellData(51)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(51), "支給対象期間延長事由_期間/事由", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----支給対象期間延長事由_期間/延長期間_初日/年
		If Trim(strFileLineData.strFileCellData(53)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(53), "支給対象期間延長事由_期間/延長期間_初日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給対象期間延長事由_期間/延長期間_初日/月
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(54), "支給対象期間延長事由_期間/延長期間_初日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給対象期間延長事由_期間/延長期間_初日/日
		If Trim(strFileLineData.strFileCellData(55)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(55), "支給対象期間延長事由_期間/延長期間_初日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----支給対象期間延長事由_期間/延長期間_末日/月
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(56), "支給対象期間延長事由_期間/延長期間_末日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----支給対象期間延長事由_期間/延長期間_末日/日
		If Trim(strFileLineData.strFileCellData(57)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(57), "支給対象期間延長事由_期間/延長期間_末日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----配偶者育休取得
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			' Cell 58 is written alone, and the spouse's three-part insured number follows in
			' cells 59–61. Each part is skipped independently when blank, so a partly filled
			' number is written partly.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(58), "配偶者育休取得", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----配偶者の被保険者番号4桁
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(59), "配偶者の被保険者番号/被保険者番号4桁", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----配偶者の被保険者番号6桁
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(60), "配偶者の被保険者番号/被保険者番号6桁", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----配偶者の被保険者番号CD
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(61), "配偶者の被保険者番号/被保険者番号CD", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----事業主証明欄/事業主証明年月日/年
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(63), "事業主証明欄/事業主証明年月日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----事業主証明欄/事業主証明年月日/月
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(64), "事業主証明欄/事業主証明年月日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----事業主証明欄/事業主証明年月日/日
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(65), "事業主証明欄/事業主証明年月日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----事業主証明欄/事業所名_所在地
		If Trim(strFileLineData.strFileCellData(66)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(66), "事業主証明欄/事業所名_所在地", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----事業主証明欄/事業所_電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(67)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(67), "事業主証明欄/事業所_電話番号/市外局番", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----事業主証明欄/事業所_電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(68)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(68), "事業主証明欄/事業所_電話番号/市内局番", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----事業主証明欄/事業所_電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(69)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(69), "事業主証明欄/事業所_電話番号/加入者番号", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----事業主証明欄/事業主氏名
		If Trim(strFileLineData.strFileCellData(70)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(70), "事業主証明欄/事業主氏名", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----申請欄/申請年月日/年号
		'2008.09.29 change Start
		intRtn = XMLItemWrite(strFileLineData.strFileCellData(71), "申請欄/申請年月日/年号", stXMLProc)
		' Unlike every other item, cell 71 has no blank check. It is always passed to
		' XMLItemWrite, so this element receives whatever the cell holds, empty text included, and
		' its result always joins the sum.
		intRetCode = intRetCode + intRtn
		'2008.09.29 change End

		'-----申請欄/申請年月日/年
		If Trim(strFileLineData.strFileCellData(72)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(72), "申請欄/申請年月日/年", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----申請欄/申請年月日/月
		If Trim(strFileLineData.strFileCellData(73)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(73), "申請欄/申請年月日/月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----申請欄/申請年月日/日
		If Trim(strFileLineData.strFileCellData(74)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(74), "申請欄/申請年月日/日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----申請欄/あて先
		If Trim(strFileLineData.strFileCellData(75)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(75), "申請欄/あて先", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----申請欄/申請者氏名
		If Trim(strFileLineData.strFileCellData(76)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(76), "申請欄/申請者氏名", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----その他賃金に関する特記事項1
		If Trim(strFileLineData.strFileCellData(77)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(77), "その他賃金に関する特記事項1", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'-----その他賃金に関する特記事項2
		If Trim(strFileLineData.strFileCellData(78)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(78), "その他賃金に関する特記事項2", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----社会保険労務士記載欄/作成年月日_提出代行者_事務代理者
		If Trim(strFileLineData.strFileCellData(79)) <> "" Then
			' The preparer section uses cells 79–83, and the remarks section after it uses cells
			' 84–90. Both follow the same skip-if-blank rule.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(79), "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----社会保険労務士記載欄/社会保険労務士_氏名
		If Trim(strFileLineData.strFileCellData(80)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(80), "社会保険労務士記載欄/社会保険労務士_氏名", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----社会保険労務士記載欄/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(81)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(81), "社会保険労務士記載欄/電話番号/市外局番", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----社会保険労務士記載欄/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(82)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(82), "社会保険労務士記載欄/電話番号/市内局番", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----社会保険労務士記載欄/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(83)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(83), "社会保険労務士記載欄/電話番号/加入者番号", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'-----備考欄/賃金締切日
		If Trim(strFileLineData.strFileCellData(84)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(84), "備考欄/賃金締切日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----備考欄/賃金支払日_当翌月
		If Trim(strFileLineData.strFileCellData(85)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(85), "備考欄/賃金支払日_当翌月", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----備考欄/賃金支払日
		If Trim(strFileLineData.strFileCellData(86)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(86), "備考欄/賃金支払日", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----備考欄/通勤手当の有無
		If Trim(strFileLineData.strFileCellData(87)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(87), "備考欄/通勤手当の有無", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----備考欄/通勤手当の期間
		If Trim(strFileLineData.strFileCellData(88)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(88), "備考欄/通勤手当の期間", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----備考欄/通勤手当の期間_その他
		If Trim(strFileLineData.strFileCellData(89)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(89), "備考欄/通勤手当の期間_その他", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'-----備考欄/備考
		If Trim(strFileLineData.strFileCellData(90)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(90), "備考欄/備考", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If


		'2008.09.10 change Start
		'------------------------------------------------- 第１週
		'-----就業時間1
		If Trim(strFileLineData.strFileCellData(91)) <> "" Then
			' Cells 91–93 are the highest indexes read. strFileCellData must therefore reach index
			' 93, or the first out-of-range access raises an exception before any save.
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(91), "就業時間1", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'------------------------------------------------- 第２週
		'-----就業時間2
		If Trim(strFileLineData.strFileCellData(92)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(92), "就業時間2", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If

		'------------------------------------------------- 第３週
		'-----就業時間3
		If Trim(strFileLineData.strFileCellData(93)) <> "" Then
			intRtn = XMLItemWrite(strFileLineData.strFileCellData(93), "就業時間3", stXMLProc)
			intRetCode = intRetCode + intRtn
		End If
		'2008.09.10 change End

		'2008.08.13 change End
		
		If intRetCode <> 0 Then
			'Definedへの設定でエラーありならばエラー
			Call ErrLogMake(-40, intSinseiNum, "")
			
			'次の処理に備えてXMLのリソースを開放
			stXMLProc = Nothing
			' Both references are cleared before leaving, so nothing from this set is held over
			' into the next call.
			stXMLDom = Nothing
			
			GoTo SetXML20377_Err
		End If
		
		'保存処理１
		intRtn = XMLSave(strSinFileName, stXMLDom)
		' XMLSave writes the filled DOM back over the working copy at strSinFileName. The earlier
		' copy step is what keeps the template file unchanged.
		If intRtn <> RTN_OK Then
			' Code -46 marks a save failure. The working copy may be left in whatever state the
			' failed save produced.
			Call ErrLogMake(-46, intSinseiNum, "")
			'次の処理に備えてXMLのリソースを開放
			stXMLProc = Nothing
			stXMLDom = Nothing
			
			GoTo SetXML20377_Err
		End If
		
		'保存処理２（ファイル名を編集、フォルダ位置を変えて保存）
		strSetFileName = GetFileName(strSinFileName)
		' The set number passed on is one-based: intSinSetNum 0 becomes 1. The sum is computed as
		' an Integer, so CShort throws an overflow exception when intSinSetNum is 32767.
		intRtn = AppointSetFolder(strSinFileName, CShort(intSinSetNum + 1), strSetFileName)
		' This check compares against 0, not RTN_OK. Any non-zero result from AppointSetFolder
		' counts as failure.
		If intRtn <> 0 Then
			' Code -41 marks a failure to place the file in its set folder.
			Call ErrLogMake(-41, intSinseiNum, "")
			'次の処理に備えてXMLのリソースを開放
			stXMLProc = Nothing
			stXMLDom = Nothing
			
			GoTo SetXML20377_Err
		End If
		
		'2008.08.13 change Start
		strSinseiUnit.strSinseiFileName = strSetFileName
		' Records the final file name in the caller's unit. The log line uses the same one-based
		' count, so set 0 is reported as 1 セット目.
		Call GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		'2008.08.13 change End
		
		'次の処理に備えてXMLのリソースを開放
		stXMLProc = Nothing
		' Clears both references on the success path as well, matching the failure branches.
		stXMLDom = Nothing
		
		' This is the only line that returns RTN_OK. Every other exit keeps the -1 assigned at the
		' start.
		SetXML20377 = RTN_OK
		Exit Function
		
' The error label holds no statements. Each jump here simply ends the function with the initial -1
' still in place.
SetXML20377_Err:
	End Function
	
	
	
End Module
