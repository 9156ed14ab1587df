' Builds one application XML file from one parsed input record by filling a copy of a fixed
' template, then hands that file to the folder for the current application set. SetXML20376_2
' copies the template, loads it, and writes each non-blank input cell to a slash-separated item
' path under the page prefix, adding each write result to a running count. Only if that count
' stays zero is the document saved, moved into the set folder and its file name recorded in the
' output unit. Every failure point logs a distinct error code and returns -1; success returns 0.
Imports VB = Microsoft.VisualBasic
Module basSetXML20376_2

	'********************************************************************************
	'   機能　：休業開始時賃金証明書XML書き出し
	'   引数　：In     strFileLineData   　    読込データ
	'       :In     intSinSetNum            申請書セット番号（0start)
	'         :   Out    strSinseiUnit           申請書セットデータ
	'
	'
	'   備考　：
	'
	'   機能詳細説明
	'
	'
	'********************************************************************************
	Public Function SetXML20376_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		' Holds the result of the most recent helper call; load, save and folder steps treat any
		' nonzero value as failure, while write results are only summed into intCnt.
		Dim intErrFlag As Short '制御文字列
		' Accumulates every item write result; it starts at zero by default, and any nonzero total
		' after all writes aborts the save with error -40, so one failing item rejects the whole
		' file.
		Dim intCnt As Short '項目数カウンタ

		' In-memory XML document for the working copy; it is filled by XMLLoad, edited through the
		' node below and written back by XMLSave.
		Dim objDom As New MSXML2.DOMDocument60 'DOMオブジェクト
		' Receives the node XMLLoad finds for "DataRoot" and is passed to every write call, so all
		' item paths in this function are resolved through it.
		Dim objDomNodeList As MSXML2.IXMLDOMNode 'DOM操作用ノードリスト
		Dim strBase As String 'テンプレートファイルパス
		Dim strFileName As String '申請書ファイル名
		Dim strName As String '項目名文字列
		Dim strPage As String 'ページ名文字列

		'初期化
		objDomNodeList = Nothing

		'戻り値を初期化（異常終了）
		SetXML20376_2 = -1

		'***** XML部分 *****
		'テンプレートファイル読込
		strBase = My.Application.Info.DirectoryPath & "\XML\495000020376029913.xml"

		'作業ファイルコピー
		FileCopy(strBase, My.Application.Info.DirectoryPath & "\XML\495000020376029913_01.xml")
		' From here strBase names the working copy, not the template, so the load, the save and
		' the folder move all act on the copy and the template file keeps its original content.
		strBase = My.Application.Info.DirectoryPath & "\XML\495000020376029913_01.xml"

		'テンプレート読込
		intErrFlag = XMLLoad(strBase, "DataRoot", objDom, objDomNodeList)
		' A load failure logs -42 and leaves the function before any item is written, returning
		' the -1 set above.
		If intErrFlag <> 0 Then
			' basIkkatuRun.intSinseiNum is passed with every error code here, tying the log entry
			' to the current application.
			Call ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If

		' Prefix for the first page's items; every path below is this prefix plus a group and item
		' name joined by "/", for example "A-250075-107_1/事業所/名称".
		strPage = "A-250075-107_1/"

		''賃金証明その２

		' 送信用XMLデータに項目データ書込
		' 休業開始時賃金月額証明書
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each item is written only when its cell is non-blank after trimming, so blank or
			' space-only cells leave the template's node as it was instead of overwriting it with
			' an empty value.
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(3), strPage & "休業開始時賃金月額証明書", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 所定労働時間短縮開始時賃金証明書
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(4), strPage & "所定労働時間短縮開始時賃金証明書", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 被保険者番号/被保険者番号4桁
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(5), strPage & "被保険者番号/被保険者番号4桁", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 被保険者番号/被保険者番号6桁
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(6), strPage & "被保険者番号/被保険者番号6桁", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 被保険者番号/被保険者番号CD
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(7), strPage & "被保険者番号/被保険者番号CD", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所番号/事業所番号4桁
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(8), strPage & "事業所番号/事業所番号4桁", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所番号/事業所番号6桁
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(9), strPage & "事業所番号/事業所番号6桁", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所番号/事業所番号CD
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(10), strPage & "事業所番号/事業所番号CD", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' フリガナ
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(11), strPage & "フリガナ", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した者の氏名
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(12), strPage & "休業等を開始した者の氏名", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した日の年月日/年
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			' The start date of leave is split across three cells, year, month and day, each
			' written to its own child item; the later pair at cells 30 and 31 carries only month
			' and day.
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(14), strPage & "休業等を開始した日の年月日/年", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した日の年月日/月
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(15), strPage & "休業等を開始した日の年月日/月", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した日の年月日/日
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(16), strPage & "休業等を開始した日の年月日/日", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所/名称
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(17), strPage & "事業所/名称", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所/所在地
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(18), strPage & "事業所/所在地", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(19), strPage & "事業所/電話番号/市外局番", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(20), strPage & "事業所/電話番号/市内局番", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業所/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(21), strPage & "事業所/電話番号/加入者番号", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した者の住所又は居所/郵便番号/配達局番号
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(22), strPage & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した者の住所又は居所/郵便番号/町域番号
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(23), strPage & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した者の住所又は居所/住所
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(24), strPage & "休業等を開始した者の住所又は居所/住所", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した者の住所又は居所/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(25), strPage & "休業等を開始した者の住所又は居所/電話番号/市外局番", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した者の住所又は居所/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(26), strPage & "休業等を開始した者の住所又は居所/電話番号/市内局番", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した者の住所又は居所/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(27), strPage & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業主/住所
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(28), strPage & "事業主/住所", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 事業主/氏名
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(29), strPage & "事業主/氏名", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した日/月
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(30), strPage & "休業等を開始した日/月", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 休業等を開始した日/日
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(31), strPage & "休業等を開始した日/日", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' strName adds the group for the single first wage-history row, so cells 32 to 41 land
		' under "休業等を開始した日前の賃金支払状況等1/".
		strName = strPage & "休業等を開始した日前の賃金支払状況等1/"

		' 被保険者期間算定対象期間_開始/月
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(32), strName & "被保険者期間算定対象期間_開始/月", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 被保険者期間算定対象期間_開始/日
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(33), strName & "被保険者期間算定対象期間_開始/日", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 被保険者期間算定対象期間_基礎日数
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(34), strName & "被保険者期間算定対象期間_基礎日数", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 賃金支払対象期間_開始/月
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(35), strName & "賃金支払対象期間_開始/月", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 賃金支払対象期間_開始/日
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(36), strName & "賃金支払対象期間_開始/日", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 賃金支払対象期間_基礎日数
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(37), strName & "賃金支払対象期間_基礎日数", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 賃金額A
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(38), strName & "賃金額A", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 賃金額B
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(39), strName & "賃金額B", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 賃金額計
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(40), strName & "賃金額計", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 備考
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(41), strName & "備考", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' Group prefix for the repeating wage-history rows on page one; the month and day items
		' use it, while basic-day counts, amounts and notes pass the group without the trailing
		' slash and the item name as a separate argument.
		strName = strPage & "休業等を開始した日前の賃金支払状況等2/"

		' Fifteen rows of fourteen cells each: row i reads cells 42 + 14*i through 55 + 14*i, so
		' row 0 uses 42 to 55 and row 14 uses 238 to 251, ending just before the special-notes
		' cell 252.
		For i As Short = 0 To 14

			' 被保険者期間算定対象期間_開始/月
			If Trim(strFileLineData.strFileCellData(42 + i * 14)) <> "" Then
				' XMLItemAcc2 gets the row as a 1-based number (i + 1, so 1 to 15) plus the leaf
				' name separately; start and end periods share one group name and differ only in
				' the leaf "月" or "日".
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(42 + i * 14), strName & "被保険者期間算定対象期間_開始", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_開始/日
			If Trim(strFileLineData.strFileCellData(43 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(43 + i * 14), strName & "被保険者期間算定対象期間_開始", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_終了/月
			If Trim(strFileLineData.strFileCellData(44 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(44 + i * 14), strName & "被保険者期間算定対象期間_終了", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_終了/日
			If Trim(strFileLineData.strFileCellData(45 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(45 + i * 14), strName & "被保険者期間算定対象期間_終了", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_基礎日数
			If Trim(strFileLineData.strFileCellData(46 + i * 14)) <> "" Then
				' Unlike the date items, this call passes strPage plus the bare group name, with
				' "被保険者期間算定対象期間_基礎日数" as the leaf, so the row number sits between group and item.
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(46 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_開始/月
			If Trim(strFileLineData.strFileCellData(47 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(47 + i * 14), strName & "賃金支払対象期間_開始", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_開始/日
			If Trim(strFileLineData.strFileCellData(48 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(48 + i * 14), strName & "賃金支払対象期間_開始", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_終了/月
			If Trim(strFileLineData.strFileCellData(49 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(49 + i * 14), strName & "賃金支払対象期間_終了", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_終了/日
			If Trim(strFileLineData.strFileCellData(50 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(50 + i * 14), strName & "賃金支払対象期間_終了", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_基礎日数
			If Trim(strFileLineData.strFileCellData(51 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(51 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金額A
			If Trim(strFileLineData.strFileCellData(52 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(52 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金額B
			If Trim(strFileLineData.strFileCellData(53 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(53 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金額計
			If Trim(strFileLineData.strFileCellData(54 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(54 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 備考
			If Trim(strFileLineData.strFileCellData(55 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(55 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

		Next i

		' 賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(252)) <> "" Then
			' Special notes for page one sit directly under the page prefix, outside any
			' wage-history row.
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(252), strPage & "賃金に関する特記事項", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' Employment-period items share this group; cell 253 holds whether a period is fixed, and
		' cells 255 to 259 give its end date and its length in years and months.
		strName = strPage & "休業開始時における雇用期間/"

		' 雇用期間の定め
		If Trim(strFileLineData.strFileCellData(253)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(253), strName & "雇用期間の定め", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 雇用期間_終了/年
		If Trim(strFileLineData.strFileCellData(255)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(255), strName & "雇用期間_終了/年", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 雇用期間_終了/月
		If Trim(strFileLineData.strFileCellData(256)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(256), strName & "雇用期間_終了/月", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 雇用期間_終了/日
		If Trim(strFileLineData.strFileCellData(257)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(257), strName & "雇用期間_終了/日", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 雇用期間_年月数/年
		If Trim(strFileLineData.strFileCellData(258)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(258), strName & "雇用期間_年月数/年", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 雇用期間_年月数/月
		If Trim(strFileLineData.strFileCellData(259)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(259), strName & "雇用期間_年月数/月", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' Items for the preparer's section come from cells 261 to 269: creation date, the agent
		' indication, name, a three-part phone number and a free note.
		strName = strPage & "社会保険労務士記載欄/"

		' 作成年月日/年
		If Trim(strFileLineData.strFileCellData(261)) <> "" Then
			' Creation date is split into year, month and day cells like the other dates in this
			' form.
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(261), strName & "作成年月日/年", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 作成年月日/月
		If Trim(strFileLineData.strFileCellData(262)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(262), strName & "作成年月日/月", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 作成年月日/日
		If Trim(strFileLineData.strFileCellData(263)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(263), strName & "作成年月日/日", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 提出代行者_事務代理者の表示
		If Trim(strFileLineData.strFileCellData(264)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(264), strName & "提出代行者_事務代理者の表示", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 氏名
		If Trim(strFileLineData.strFileCellData(265)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(265), strName & "氏名", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(266)) <> "" Then
			' Phone numbers here, as for the office and the applicant, arrive already split into
			' three cells and are written as three separate child items.
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(266), strName & "電話番号/市外局番", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(267)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(267), strName & "電話番号/市内局番", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(268)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(268), strName & "電話番号/加入者番号", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' 付記欄
		If Trim(strFileLineData.strFileCellData(269)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(269), strName & "付記欄", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		''賃金証明その２（続紙）
		strPage = "A-250075-107_2/続紙/"
		' Continuation sheet rows reuse the same group name under the continuation page prefix, so
		' the item names match page one's rows and only the page part differs.
		strName = strPage & "休業等を開始した日前の賃金支払状況等2/"

		' Same fifteen-row, fourteen-cell layout as page one, offset to start at 282: row 0 reads
		' 282 to 295 and row 14 reads 478 to 491, just before the continuation's notes cell 492.
		For i As Short = 0 To 14

			' 被保険者期間算定対象期間_開始/月
			If Trim(strFileLineData.strFileCellData(282 + i * 14)) <> "" Then
				' Row numbers again run 1 to 15 on the continuation sheet; they restart rather
				' than continuing from page one's rows.
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(282 + i * 14), strName & "被保険者期間算定対象期間_開始", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_開始/日
			If Trim(strFileLineData.strFileCellData(283 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(283 + i * 14), strName & "被保険者期間算定対象期間_開始", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_終了/月
			If Trim(strFileLineData.strFileCellData(284 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(284 + i * 14), strName & "被保険者期間算定対象期間_終了", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_終了/日
			If Trim(strFileLineData.strFileCellData(285 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(285 + i * 14), strName & "被保険者期間算定対象期間_終了", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 被保険者期間算定対象期間_基礎日数
			If Trim(strFileLineData.strFileCellData(286 + i * 14)) <> "" Then
				' As on page one, basic-day counts, amounts and notes pass the group path without
				' its slash and the field name as the leaf argument.
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(286 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_開始/月
			If Trim(strFileLineData.strFileCellData(287 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(287 + i * 14), strName & "賃金支払対象期間_開始", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_開始/日
			If Trim(strFileLineData.strFileCellData(288 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(288 + i * 14), strName & "賃金支払対象期間_開始", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_終了/月
			If Trim(strFileLineData.strFileCellData(289 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(289 + i * 14), strName & "賃金支払対象期間_終了", i + 1, "月", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_終了/日
			If Trim(strFileLineData.strFileCellData(290 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(290 + i * 14), strName & "賃金支払対象期間_終了", i + 1, "日", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金支払対象期間_基礎日数
			If Trim(strFileLineData.strFileCellData(291 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(291 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金額A
			If Trim(strFileLineData.strFileCellData(292 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(292 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金額B
			If Trim(strFileLineData.strFileCellData(293 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(293 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 賃金額計
			If Trim(strFileLineData.strFileCellData(294 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(294 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

			' 備考
			If Trim(strFileLineData.strFileCellData(295 + i * 14)) <> "" Then
				intErrFlag = XMLItemAcc2(2, strFileLineData.strFileCellData(295 + i * 14), strPage & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objDomNodeList)
				intCnt = intCnt + intErrFlag
			End If

		Next i

		' 賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(492)) <> "" Then
			' strPage still carries the continuation prefix here, so these special notes go under
			' "A-250075-107_2/続紙/" rather than page one's.
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(492), strPage & "賃金に関する特記事項", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' Resets the prefix to the second page root without the continuation segment, which the
		' two check-flag items below are written under.
		strPage = "A-250075-107_2/"

		' check_flg
		If Trim(strFileLineData.strFileCellData(493)) <> "" Then
			' Cells 493 and 494 are the last ones read, written as-is whenever non-blank.
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(493), strPage & "check_flg", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		' check_flg2
		If Trim(strFileLineData.strFileCellData(494)) <> "" Then
			intErrFlag = XMLItemWrite(strFileLineData.strFileCellData(494), strPage & "check_flg2", objDomNodeList)
			intCnt = intCnt + intErrFlag
		End If

		'XMLへの書込エラーチェック
		If intCnt <> 0 Then
			' Checked only after every item has been attempted, so all failing writes have already
			' run; the document is released and never saved, and -1 is returned.
			Call ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			objDomNodeList = Nothing
			objDom = Nothing
			Exit Function
		End If

		'XML書込
		intErrFlag = XMLSave(strBase, objDom)
		' A save failure logs -46; the working copy on disk may already exist from the copy step
		' but is not moved into a set folder.
		If intErrFlag <> 0 Then
			Call ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			objDomNodeList = Nothing
			objDom = Nothing
			Exit Function
		End If

		' The bare file name of the working copy is taken so the same name can be used inside the
		' set folder and stored in the output unit.
		strFileName = basIkkatuRun.GetFileName(strBase)
		' intSinSetNum is zero-based, so the folder gets the 1-based set number; for example set
		' index 0 goes to set 1. CShort keeps the argument Short after the addition.
		intErrFlag = basIkkatuRun.AppointSetFolder(strBase, CShort(intSinSetNum + 1), strFileName)
		If intErrFlag <> 0 Then
			' A folder placement failure logs -41 and returns -1 without recording the file name
			' in strSinseiUnit.
			Call ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			objDomNodeList = Nothing
			objDom = Nothing
			Exit Function
		End If

		' The file name is stored in slot 0 of the set unit's temporary file names only after save
		' and placement both succeed, so callers see a name only for a completed file.
		strSinseiUnit.strTempFileName(0) = strFileName

		' The progress message uses the same 1-based set number as the folder step, e.g. index 2
		' logs "3 セット目".
		Call GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

		'終了処理
		objDomNodeList = Nothing
		' Both DOM references are released on this success path too, matching each error exit
		' after loading.
		objDom = Nothing

		'戻り値セット
		SetXML20376_2 = 0
	End Function
End Module
