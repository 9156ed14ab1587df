' Fills one XML application form from a single input data row. A fixed template in the
' application's XML folder is copied to a working file with an _01 suffix, loaded, and each
' non-blank cell of strFileLineData.strFileCellData is written to a fixed element path below the
' loaded node. The return code of every write is added into ErrCode and checked once, after all
' writes. Only when that sum is zero is the document saved, placed by
' basIkkatuRun.AppointSetFolder under a one-based set number, and its file name stored in
' strSinseiUnit. Each failing step logs its own code and returns -1.
Option Strict Off
Option Explicit On
''' <summary>
''' The module has no fields. Everything the function uses is local to one call, except
''' basIkkatuRun.intSinseiNum, which is read only when an error code is logged.
''' </summary>
Module basSetXML20327_2
	
	'********************************************************************************
	'処理概要   : XMLに離職票１申請書指定データを登録確認する（様式2号（2））
	'
	'引数       : strFileLineData()    データ行構造体
	'           : intSinSetNum         申請データ番号
	'           : strSinseiUnit()      申請書添付ファイル情報構成体
	'
	'戻り値     : 0=正常, -1=エラー
	'
	'備考       : 
	'********************************************************************************



	Function SetXML20327_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		' The same instance is given to XMLLoad and, after all item writes, to XMLSave, so the
		' writes made through objNode between those two calls are what the save is handed.
		Dim xmldoc As New MSXML2.DOMDocument60
		' Set to Nothing first and then given to XMLLoad together with the name "DataRoot". Every
		' later XMLItemWrite and XMLItemAcc2 call gets this node plus a relative element path.
		Dim objNode As MSXML2.IXMLDOMNode
		' Holds first the XMLLoad result and then the running sum of all write results. On the
		' path that writes, it starts at 0, so writes returning 0, -1 and 0 leave it at -1 and
		' nothing is saved.
		Dim ErrCode As Short
		' The bare file name taken from the working path after a successful save. It is both
		' passed to AppointSetFolder and recorded in strSinseiUnit.strTempFileName(0).
		Dim strFileName As String
		' Holds the full path of the template file, not a folder. The template is only read by the
		' copy and is never loaded or written by this function.
		Dim strBaseFolderName As String
		' The path of the working copy. The same path is loaded, saved and given to
		' AppointSetFolder, so all three steps act on the one file.
		Dim strFilePath As String

		'オブジェクト初期化

		objNode = Nothing
		' Failure is the default result. Only the innermost success branch sets 0, so an early
		' load failure, a write failure, a save failure or a placement failure all return -1.
		SetXML20327_2 = -1

		' 変換元ファイル設定
		strBaseFolderName = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & "495000020327029844.xml"
		'495000020327029844_01.xml に変換ファイル複写
		FileCopy(strBaseFolderName, My.Application.Info.DirectoryPath & "\" & "XML" & "\" & "495000020327029844_01.xml")

		'495000020327029844_01.xml から当該申請書ファイルを作成する
		strFilePath = My.Application.Info.DirectoryPath & "\" & "XML" & "\" & "495000020327029844_01.xml"

		'XMLファイルロード
		ErrCode = basXMLAccess.XMLLoad(strFilePath, "DataRoot", xmldoc, objNode)

		' Item writing happens only when the load returned 0. Any other result goes straight to
		' logging code -42, with no writes and no save.
		If ErrCode = 0 Then
			'申請書XMLにデータ項目を設定する
			Dim RetCode As Short
			' aComp1 prefixes the paths of the first form part and aComp2 those of the
			' continuation part. Under VB.NET rules both names in this Dim are String.
			Dim aComp1, aComp2 As String
			' Each element path is this prefix plus a slash-separated relative path. For example,
			' aComp1 & "被保険者番号/被保険者番号4桁" yields "A-250046-004_1/被保険者番号/被保険者番号4桁".
			aComp1 = "A-250046-004_1/"
			' Every field follows this pattern. A cell that is empty or only spaces after Trim is
			' skipped, so the template's content at that path stays untouched. A non-blank cell is
			' written untrimmed, so leading and trailing spaces reach the XML. Cells 0 to 2 of the
			' row are never read here.
			If Trim(strFileLineData.strFileCellData(3)) <> "" Then
				' The insured number arrives split over cells 3, 4 and 5 and goes to three sibling
				' elements. Nothing here joins the parts or checks the check-digit part.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), aComp1 & "被保険者番号/被保険者番号4桁", objNode)
				' The result is added rather than assigned, so one failed write is still
				' remembered while all remaining writes run. No write is skipped because an
				' earlier one failed.
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(4)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), aComp1 & "被保険者番号/被保険者番号6桁", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(5)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), aComp1 & "被保険者番号/被保険者番号CD", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(6)) <> "" Then
				' The establishment number follows the same three-part split, using cells 6 to 8
				' for the 4-digit, 6-digit and CD elements.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), aComp1 & "事業所番号/事業所番号4桁", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(7)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), aComp1 & "事業所番号/事業所番号6桁", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(8)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), aComp1 & "事業所番号/事業所番号CD", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(9)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), aComp1 & "離職者氏名_フリガナ", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(10)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), aComp1 & "離職者氏名", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(11)) <> "" Then
				' The separation date comes as four separate cells: era, year, month and day in
				' cells 11 to 14. Each is written to its own element, and none is converted or
				' validated here.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), aComp1 & "離職年月日/年号", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(12)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), aComp1 & "離職年月日/年", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(13)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(13), aComp1 & "離職年月日/月", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(14)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), aComp1 & "離職年月日/日", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(15)) <> "" Then
				' Cells 15 to 19 hold the establishment's name, location and a telephone number
				' split into area code, local exchange and subscriber number.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), aComp1 & "事業所/名称", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(16)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), aComp1 & "事業所/所在地", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(17)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), aComp1 & "事業所/電話番号/市外局番", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(18)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), aComp1 & "事業所/電話番号/市内局番", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(19)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), aComp1 & "事業所/電話番号/加入者番号", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(20)) <> "" Then
				' Cells 20 to 25 hold the person's address. The postal code is in two parts (20,
				' 21), then the address text (22), then a three-part phone number (23 to 25).
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), aComp1 & "離職者の住所又は居所/郵便番号/配達局番号", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(21)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), aComp1 & "離職者の住所又は居所/郵便番号/町域番号", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(22)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), aComp1 & "離職者の住所又は居所/住所", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(23)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), aComp1 & "離職者の住所又は居所/電話番号/市外局番", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(24)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), aComp1 & "離職者の住所又は居所/電話番号/市内局番", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(25)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), aComp1 & "離職者の住所又は居所/電話番号/加入者番号", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(26)) <> "" Then
				' Cells 26 and 27 are the employer's address and name on the first part. The
				' continuation part repeats them later from cells 287 and 288.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), aComp1 & "事業主/住所", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(27)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), aComp1 & "事業主/氏名", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(28)) <> "" Then
				' Cells 28 and 29 carry only the month and day of the day after separation. No
				' year element is written under this group.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), aComp1 & "離職日の翌日/月", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(29)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), aComp1 & "離職日の翌日/日", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(30)) <> "" Then
				' Cells 30 to 39 fill the single 賃金支払状況等1 row. It uses XMLItemWrite with complete
				' fixed paths, unlike the repeated 賃金支払状況等2 rows below. Only the start month and
				' day are written for its periods.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), aComp1 & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(31)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), aComp1 & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", objNode)
				ErrCode += RetCode
			End If

			' Cell 32 is a day count passed through as text. Cells 33 to 35 give the wage payment
			' period start and that period's own day count.
			If Trim(strFileLineData.strFileCellData(32)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), aComp1 & "賃金支払状況等1/賃金支払基礎日数", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(33)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), aComp1 & "賃金支払状況等1/賃金支払対象期間_開始/月", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(34)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), aComp1 & "賃金支払状況等1/賃金支払対象期間_開始/日", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(35)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), aComp1 & "賃金支払状況等1/賃金支払対象期間_基礎日数", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(36)) <> "" Then
				' The wage amounts A, B and total (cells 36 to 38) are each written as given. The
				' total is not computed from A and B here, so a mismatch in the input carries into
				' the XML.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), aComp1 & "賃金支払状況等1/賃金額A", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(37)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), aComp1 & "賃金支払状況等1/賃金額B", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(38)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), aComp1 & "賃金支払状況等1/賃金額計", objNode)
				ErrCode += RetCode
			End If
			' Cell 39 is the remarks field of the single first wage row and the last fixed-index
			' cell before the repeated rows begin.
			If Trim(strFileLineData.strFileCellData(39)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), aComp1 & "賃金支払状況等1/備考", objNode)
				ErrCode += RetCode
			End If

			'賃金状況支払等２(繰り返し)
			Dim seq2 As Short
			' Twelve rows of 15 cells each. Row seq2 starts at cell 40 + seq2*15, so row 0 uses 40
			' to 54, row 1 uses 55 to 69 and row 11 uses 205 to 219. Changing the row count or
			' width shifts every fixed index from 220 onward.
			For seq2 = 0 To 11 Step +1
				' The offset inside the row (0 to 14) picks the field. For seq2 = 2 this tests
				' cell 70, the first field of the third row, which is written with row number 3.
				If Trim(strFileLineData.strFileCellData(40 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_開始(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(40 + seq2 * 15), aComp1 & "賃金支払状況等2/被保険者期間算定対象期間_開始", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				' XMLItemAcc2 gets the group path, the one-based row number seq2 + 1 and a leaf
				' name as separate arguments instead of one fixed path, so row seq2 = 0 is
				' addressed as 1. The first argument is the constant 2 in every call of both
				' loops.
				If Trim(strFileLineData.strFileCellData(41 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_開始(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(41 + seq2 * 15), aComp1 & "賃金支払状況等2/被保険者期間算定対象期間_開始", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(42 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_終了(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(42 + seq2 * 15), aComp1 & "賃金支払状況等2/被保険者期間算定対象期間_終了", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(43 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_終了(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(43 + seq2 * 15), aComp1 & "賃金支払状況等2/被保険者期間算定対象期間_終了", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If
				' Offset 4 writes only a 月 leaf under 短期雇用特例被保険者. The row has no day cell for this
				' item.
				If Trim(strFileLineData.strFileCellData(44 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.短期雇用特例被保険者(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(44 + seq2 * 15), aComp1 & "賃金支払状況等2/短期雇用特例被保険者", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If

				' From this offset on, the path stops at 賃金支払状況等2 and the field name travels as
				' the leaf argument. The period fields instead put a subgroup in the path and pass
				' only 月 or 日 as the leaf.
				If Trim(strFileLineData.strFileCellData(45 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払基礎日数(日数)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(45 + seq2 * 15), aComp1 & "賃金支払状況等2", seq2 + 1, "賃金支払基礎日数", objNode)
					ErrCode += RetCode
				End If

				If Trim(strFileLineData.strFileCellData(46 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_開始(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(46 + seq2 * 15), aComp1 & "賃金支払状況等2/賃金支払対象期間_開始", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(47 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_開始(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(47 + seq2 * 15), aComp1 & "賃金支払状況等2/賃金支払対象期間_開始", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(48 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_終了(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(48 + seq2 * 15), aComp1 & "賃金支払状況等2/賃金支払対象期間_終了", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(49 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_終了(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(49 + seq2 * 15), aComp1 & "賃金支払状況等2/賃金支払対象期間_終了", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If

				If Trim(strFileLineData.strFileCellData(50 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_基礎日数(日数)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(50 + seq2 * 15), aComp1 & "賃金支払状況等2", seq2 + 1, "賃金支払対象期間_基礎日数", objNode)
					ErrCode += RetCode
				End If

				' Offsets 11 to 13 are amount A, amount B and total for the row. As in the first
				' row, they are written separately with no arithmetic between them.
				If Trim(strFileLineData.strFileCellData(51 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金額A(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(51 + seq2 * 15), aComp1 & "賃金支払状況等2", seq2 + 1, "賃金額A", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(52 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金額B(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(52 + seq2 * 15), aComp1 & "賃金支払状況等2", seq2 + 1, "賃金額B", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(53 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金額計(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(53 + seq2 * 15), aComp1 & "賃金支払状況等2", seq2 + 1, "賃金額計", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(54 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.備考(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(54 + seq2 * 15), aComp1 & "賃金支払状況等2", seq2 + 1, "備考", objNode)
					ErrCode += RetCode
				End If

			Next seq2
			'賃金状況支払等１　賃金に関する特記事項 行設定
			If Trim(strFileLineData.strFileCellData(220)) <> "" Then
				' 220 = 40 + 12*15, the first cell after the last repeated row. It is written
				' once, outside the loop, under the first part's prefix.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(220), aComp1 & "賃金に関する特記事項", objNode)
				ErrCode += RetCode
			End If

			'	離職者署名	項目追加
			If Trim(strFileLineData.strFileCellData(221)) <> "" Then
				' Cells 221 to 274 are single fields of the first part, each written with
				' XMLItemWrite to its own distinct path in ascending cell order.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(221), aComp1 & "離職者署名", objNode)
				ErrCode += RetCode
			End If
			'	社会保険労務士作成年月日	項目追加
			If Trim(strFileLineData.strFileCellData(222)) <> "" Then
				' The creation date in the social insurance consultant section uses the same
				' four-cell layout as the separation date: era, year, month and day in cells 222
				' to 225.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(222), aComp1 & "社会保険労務士記載欄/作成年月日/年号", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(223)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(223), aComp1 & "社会保険労務士記載欄/作成年月日/年", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(224)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(224), aComp1 & "社会保険労務士記載欄/作成年月日/月", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(225)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(225), aComp1 & "社会保険労務士記載欄/作成年月日/日", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(226)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(226), aComp1 & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objNode)
				ErrCode += RetCode
			End If
			'	社会保険労務士氏名	項目追加
			If Trim(strFileLineData.strFileCellData(227)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(227), aComp1 & "社会保険労務士記載欄/氏名", objNode)
				ErrCode += RetCode
			End If
			'	社会保険労務士電話番号	項目追加
			If Trim(strFileLineData.strFileCellData(228)) <> "" Then
				' The consultant's phone number is split into three cells, 228 to 230, like the
				' other phone numbers in the row.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(228), aComp1 & "社会保険労務士記載欄/電話番号/市外局番", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(229)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(229), aComp1 & "社会保険労務士記載欄/電話番号/市内局番", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(230)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(230), aComp1 & "社会保険労務士記載欄/電話番号/加入者番号", objNode)
				ErrCode += RetCode
			End If
			'	社会保険労務士付記欄	項目追加
			If Trim(strFileLineData.strFileCellData(231)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(231), aComp1 & "社会保険労務士記載欄/付記欄", objNode)
				ErrCode += RetCode
			End If
			'	(事業主記入欄)１	項目追加
			If Trim(strFileLineData.strFileCellData(232)) <> "" Then
				' Cells 232 to 250 are the employer's selection entries under 離職理由/事業主記入欄, grouped
				' by the leading number in the element name. Group 1 uses two cells, 2 five, 3
				' four, 4 seven and 5 one, giving 19 cells in all.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(232), aComp1 & "離職理由/事業主記入欄/選択1_1", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(233)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(233), aComp1 & "離職理由/事業主記入欄/選択1_2", objNode)
				ErrCode += RetCode
			End If
			'	(事業主記入欄)２	項目追加
			If Trim(strFileLineData.strFileCellData(234)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(234), aComp1 & "離職理由/事業主記入欄/選択2_1", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(235)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(235), aComp1 & "離職理由/事業主記入欄/選択2_2", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(236)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(236), aComp1 & "離職理由/事業主記入欄/選択2_3", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(237)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(237), aComp1 & "離職理由/事業主記入欄/選択2_4", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(238)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(238), aComp1 & "離職理由/事業主記入欄/選択2_5", objNode)
				ErrCode += RetCode
			End If
			'	(事業主記入欄)３	項目追加
			If Trim(strFileLineData.strFileCellData(239)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(239), aComp1 & "離職理由/事業主記入欄/選択3_1", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(240)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(240), aComp1 & "離職理由/事業主記入欄/選択3_2", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(241)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(241), aComp1 & "離職理由/事業主記入欄/選択3_3_1", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(242)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(242), aComp1 & "離職理由/事業主記入欄/選択3_3_2", objNode)
				ErrCode += RetCode
			End If
			'	(事業主記入欄)４	項目追加
			If Trim(strFileLineData.strFileCellData(243)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(243), aComp1 & "離職理由/事業主記入欄/選択4_1_1", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(244)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(244), aComp1 & "離職理由/事業主記入欄/選択4_1_2", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(245)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(245), aComp1 & "離職理由/事業主記入欄/選択4_1_3", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(246)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(246), aComp1 & "離職理由/事業主記入欄/選択4_1_4", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(247)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(247), aComp1 & "離職理由/事業主記入欄/選択4_1_5", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(248)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(248), aComp1 & "離職理由/事業主記入欄/選択4_1_6", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(249)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(249), aComp1 & "離職理由/事業主記入欄/選択4_2", objNode)
				ErrCode += RetCode
			End If
			'	(事業主記入欄)５	項目追加
			If Trim(strFileLineData.strFileCellData(250)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(250), aComp1 & "離職理由/事業主記入欄/選択5", objNode)
				ErrCode += RetCode
			End If
			'	定年	項目追加
			If Trim(strFileLineData.strFileCellData(251)) <> "" Then
				' Cell 251 is the age entry under 離職理由/定年_年齢, written as text like every other
				' value.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(251), aComp1 & "離職理由/定年_年齢", objNode)
				ErrCode += RetCode
			End If

			'契約期間満了その他	項目追加
			If Trim(strFileLineData.strFileCellData(252)) <> "" Then
				' Cells 252 to 266 cover 契約期間満了: one dispatch selection, then seven cells for the
				' 常用労働者以外 case (253 to 259) and seven for 常用労働者 (260 to 266). Each set has one
				' element the other lacks.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(252), aComp1 & "離職理由/契約期間満了/派遣労働者の選択", objNode)
				ErrCode += RetCode
			End If
			'	契約期間満了その他	--常用労働者以外	項目追加
			If Trim(strFileLineData.strFileCellData(253)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(253), aComp1 & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(254)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(254), aComp1 & "離職理由/契約期間満了/常用労働者以外_通算契約期間", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(255)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(255), aComp1 & "離職理由/契約期間満了/常用労働者以外_契約更新回数", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(256)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(256), aComp1 & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(257)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(257), aComp1 & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(258)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(258), aComp1 & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(259)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(259), aComp1 & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", objNode)
				ErrCode += RetCode
			End If
			'	契約期間満了その他	--常用労働者	項目追加
			If Trim(strFileLineData.strFileCellData(260)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(260), aComp1 & "離職理由/契約期間満了/常用労働者_1回の契約期間", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(261)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(261), aComp1 & "離職理由/契約期間満了/常用労働者_通算契約期間", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(262)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(262), aComp1 & "離職理由/契約期間満了/常用労働者_契約更新回数", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(263)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(263), aComp1 & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(264)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(264), aComp1 & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(265)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(265), aComp1 & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(266)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(266), aComp1 & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", objNode)
				ErrCode += RetCode
			End If
			'	希望退職又は退職勧奨	--その他	項目追加
			If Trim(strFileLineData.strFileCellData(267)) <> "" Then
				' Cells 267 to 271 each hold a reason text or a yes/no entry for one reason
				' category. They are written independently, and nothing here checks that only one
				' category is filled.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(267), aComp1 & "離職理由/希望退職又は退職勧奨_その他_具体的理由", objNode)
				ErrCode += RetCode
			End If
			'	職場における事情	--職種転換等に適応困難	項目追加
			If Trim(strFileLineData.strFileCellData(268)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(268), aComp1 & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", objNode)
				ErrCode += RetCode
			End If
			'	職場における事情	--事業所移転により通勤困難	項目追加
			If Trim(strFileLineData.strFileCellData(269)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(269), aComp1 & "離職理由/職場における事情/事業所移転により通勤困難_所在地", objNode)
				ErrCode += RetCode
			End If
			'	職場における事情	--その他	項目追加
			If Trim(strFileLineData.strFileCellData(270)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(270), aComp1 & "離職理由/職場における事情/その他_具体的理由", objNode)
				ErrCode += RetCode
			End If
			'	その他	項目追加
			If Trim(strFileLineData.strFileCellData(271)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(271), aComp1 & "離職理由/その他_具体的理由", objNode)
				ErrCode += RetCode
			End If
			'	　－１	具体的事情記載欄	項目追加
			If Trim(strFileLineData.strFileCellData(272)) <> "" Then
				' Cell 272 is the employer's free-text circumstances field. Cells 273 and 274 that
				' follow belong to the separated person's own response.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(272), aComp1 & "具体的事情記載欄_事業主用", objNode)
				ErrCode += RetCode
			End If
			'	離職者本人の判断	項目追加	
			If Trim(strFileLineData.strFileCellData(273)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(273), aComp1 & "離職者本人の判断/離職理由に異議の有無", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(274)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(274), aComp1 & "離職者本人の判断/署名欄", objNode)
				ErrCode += RetCode
			End If

			'------------------------
			'続紙	項目追加

			aComp2 = "A-250046-004_2/続紙_"
			' From cell 275 on, writes target the continuation part. The path becomes, for
			' example, "A-250046-004_2/続紙_被保険者番号/被保険者番号4桁". Cells 275 to 288 repeat the
			' identifying header fields of the first part.
			If Trim(strFileLineData.strFileCellData(275)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(275), aComp2 & "被保険者番号/被保険者番号4桁", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(276)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(276), aComp2 & "被保険者番号/被保険者番号6桁", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(277)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(277), aComp2 & "被保険者番号/被保険者番号CD", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(278)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(278), aComp2 & "事業所番号/事業所番号4桁", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(279)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(279), aComp2 & "事業所番号/事業所番号6桁", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(280)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(280), aComp2 & "事業所番号/事業所番号CD", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(281)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(281), aComp2 & "離職者氏名_フリガナ", objNode)
				ErrCode += RetCode
			End If

			If Trim(strFileLineData.strFileCellData(282)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(282), aComp2 & "離職者氏名", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(283)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(283), aComp2 & "離職年月日/年号", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(284)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(284), aComp2 & "離職年月日/年", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(285)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(285), aComp2 & "離職年月日/月", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(286)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(286), aComp2 & "離職年月日/日", objNode)
				ErrCode += RetCode
			End If
			' The continuation part carries only the employer's address and name (287, 288), not
			' the establishment or personal address blocks of the first part.
			If Trim(strFileLineData.strFileCellData(287)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(287), aComp2 & "事業主/住所", objNode)
				ErrCode += RetCode
			End If
			If Trim(strFileLineData.strFileCellData(288)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(288), aComp2 & "事業主/氏名", objNode)
				ErrCode += RetCode
			End If
			'3枚目行設定
			For seq2 = 0 To 11 Step +1
				' The second loop reuses seq2 with the same 15-cell layout starting at 289. Row
				' seq2 covers 289 + seq2*15 to 303 + seq2*15, so row 11 ends at 468. Row numbers
				' again run 1 to 12, now under the aComp2 prefix.
				If Trim(strFileLineData.strFileCellData(289 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_開始(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(289 + seq2 * 15), aComp2 & "賃金支払状況等2/被保険者期間算定対象期間_開始", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(290 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_開始(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(290 + seq2 * 15), aComp2 & "賃金支払状況等2/被保険者期間算定対象期間_開始", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(291 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_終了(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(291 + seq2 * 15), aComp2 & "賃金支払状況等2/被保険者期間算定対象期間_終了", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(292 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.被保険者期間算定対象期間_終了(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(292 + seq2 * 15), aComp2 & "賃金支払状況等2/被保険者期間算定対象期間_終了", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(293 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.短期雇用特例被保険者(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(293 + seq2 * 15), aComp2 & "賃金支払状況等2/短期雇用特例被保険者", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If

				If Trim(strFileLineData.strFileCellData(294 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払基礎日数(日数)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(294 + seq2 * 15), aComp2 & "賃金支払状況等2", seq2 + 1, "賃金支払基礎日数", objNode)
					ErrCode += RetCode
				End If

				If Trim(strFileLineData.strFileCellData(295 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_開始(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(295 + seq2 * 15), aComp2 & "賃金支払状況等2/賃金支払対象期間_開始", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(296 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_開始(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(296 + seq2 * 15), aComp2 & "賃金支払状況等2/賃金支払対象期間_開始", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(297 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_終了(月)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(297 + seq2 * 15), aComp2 & "賃金支払状況等2/賃金支払対象期間_終了", seq2 + 1, "月", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(298 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_終了(日)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(298 + seq2 * 15), aComp2 & "賃金支払状況等2/賃金支払対象期間_終了", seq2 + 1, "日", objNode)
					ErrCode += RetCode
				End If

				If Trim(strFileLineData.strFileCellData(299 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金支払対象期間_基礎日数(日数)(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(299 + seq2 * 15), aComp2 & "賃金支払状況等2", seq2 + 1, "賃金支払対象期間_基礎日数", objNode)
					ErrCode += RetCode
				End If

				If Trim(strFileLineData.strFileCellData(300 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金額A(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(300 + seq2 * 15), aComp2 & "賃金支払状況等2", seq2 + 1, "賃金額A", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(301 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金額B(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(301 + seq2 * 15), aComp2 & "賃金支払状況等2", seq2 + 1, "賃金額B", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(302 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.賃金額計(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(302 + seq2 * 15), aComp2 & "賃金支払状況等2", seq2 + 1, "賃金額計", objNode)
					ErrCode += RetCode
				End If
				If Trim(strFileLineData.strFileCellData(303 + seq2 * 15)) <> "" Then
					'賃金状況支払等２.備考(物理セル39)
					RetCode = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(303 + seq2 * 15), aComp2 & "賃金支払状況等2", seq2 + 1, "備考", objNode)
					ErrCode += RetCode
				End If

			Next seq2
			'賃金状況支払等１　賃金に関する特記事項 行設定
			If Trim(strFileLineData.strFileCellData(469)) <> "" Then
				' 469 = 289 + 12*15, the first cell after the continuation rows, mirroring cell
				' 220 of the first part.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(469), aComp2 & "賃金に関する特記事項", objNode)
				ErrCode += RetCode
			End If

			'	社会保険労務士付記欄 項目追加
			If Trim(strFileLineData.strFileCellData(470)) <> "" Then
				' Cell 470 is the continuation part's consultant notes field. It is the last write
				' that uses the 続紙_ prefix.
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(470), aComp2 & "社会保険労務士記載欄/付記欄", objNode)
				ErrCode += RetCode
			End If
			'項目の19行目チェック列
			aComp2 = "A-250046-004_2/"
			' aComp2 has just been reset to drop 続紙_, so cells 471 to 473 go directly under
			' "A-250046-004_2/" as check_flg, check_flg2 and check_flg3. Their values are written
			' without any check, like every other cell.
			If Trim(strFileLineData.strFileCellData(471)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(471), aComp2 & "check_flg", objNode)
				ErrCode += RetCode
			End If
			'項目の57行目チェック列
			If Trim(strFileLineData.strFileCellData(472)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(472), aComp2 & "check_flg2", objNode)
				ErrCode += RetCode
			End If
			'項目の95行目チェック列
			If Trim(strFileLineData.strFileCellData(473)) <> "" Then
				RetCode = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(473), aComp2 & "check_flg3", objNode)
				ErrCode += RetCode
			End If
			' This is the only check of the write results. A nonzero sum logs -40 and returns -1
			' without calling XMLSave, and AppointSetFolder is never reached.
			If ErrCode <> 0 Then
				'データ項目設定処理異常時
				Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
				'UPGRADE_NOTE: オブジェクト objNode をガベージ コレクションが回収するように設定しました。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
				objNode = Nothing
				' The same pair of releases is repeated on each branch after a successful load. On
				' the load-failure branch neither reference is cleared here.
				xmldoc = Nothing
				'不整合時は処理スキップ

			Else
				'XMLファイルセーブ
				ErrCode = basXMLAccess.XMLSave(strFilePath, xmldoc)
				' A save failure logs -46. Placement and the strSinseiUnit update are skipped, so
				' strTempFileName(0) keeps whatever value it had before the call.
				If ErrCode <> 0 Then
					'ファイルセーブ異常時
					Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
					'UPGRADE_NOTE: オブジェクト objNode をガベージ コレクションが回収するように設定しました。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
					objNode = Nothing
					xmldoc = Nothing
				Else
					' GetFileName is given the working path. Its result is both the name
					' AppointSetFolder receives and the name recorded in strSinseiUnit.
					strFileName = basIkkatuRun.GetFileName(strFilePath)
					'変更ファイルを申請ファイル名に設定
					ErrCode = basIkkatuRun.AppointSetFolder(strFilePath, CShort(intSinSetNum + 1), strFileName)
					' intSinSetNum is zero-based and was passed as a one-based Short, so set 0 is
					' placed as set 1. A nonzero result here logs -41 and returns -1.
					If ErrCode <> 0 Then
						'フォルダ設定異常時
						Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
						'UPGRADE_NOTE: オブジェクト objNode をガベージ コレクションが回収するように設定しました。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
						objNode = Nothing
						xmldoc = Nothing
					Else
						' Only slot 0 of strTempFileName is set, and only after the file has been
						' loaded, filled, saved and placed without error.
						strSinseiUnit.strTempFileName(0) = strFileName

						' The log line uses the same one-based number. For example, intSinSetNum =
						' 2 produces "3 セット目 申請書ファイル作成 完了!".
						Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

						'UPGRADE_NOTE: オブジェクト objNode をガベージ コレクションが回収するように設定しました。"ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"' をクリックしてください。
						objNode = Nothing
						xmldoc = Nothing
						' This is the only place that sets 0, reached only when the load, every
						' item write, the save and the placement all returned 0.
						SetXML20327_2 = 0
					End If
				End If
			End If
		Else
			'ファイルロード異常時
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")

		End If
	End Function
End Module
