' Fills one XML application file from a single record of cell strings and hands it to a numbered
' set folder. The function copies a template XML to a working file and loads it. It then walks
' fixed cell positions 3 to 478 of strFileLineData.strFileCellData and writes each non-blank value
' to an element path built from a sheet prefix plus a field path. Single fields go through
' XMLItemWrite, while the two 12-row wage tables go through XMLItemAcc2 with a row number. Every
' write result is summed, and only a zero sum lets the file be saved, passed to AppointSetFolder
' and its name recorded in strSinseiUnit. Each failing step logs its own code through ErrLogMake
' and returns -1; full success returns 0.
Option Strict Off
Option Explicit On

Imports MSXML2

''' <summary>
''' The module holds only SetXML20372_2. The XML helpers, logging and set-folder calls it uses are
''' reached either unqualified or through basIkkatuRun.
''' </summary>
Module basSetXML20372_2
	
	''' <summary>
	''' Returns 0 only when load, every write, save and set-folder copy all succeed, and -1 on every
	''' other return path. The record must hold at least 479 cells, because indexes up to 478 are
	''' read. intSinSetNum is used zero-based, since it is always passed on as intSinSetNum + 1.
	''' strSinseiUnit is ByRef and is changed only on the success path.
	''' </summary>
	Public Function SetXML20372_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		' This is a running sum of every write helper's return value, and it is never reset. One
		' nonzero total after all the writes makes the check near the end reject the whole file.
		' An unassigned Short local starts at 0 in VB, so no explicit initialisation is needed.
		Dim intWriteCount As Short
		' Loop counter for the two 12-row wage tables. Its largest product, 11 * 15 = 165, is far
		' inside the Short range.
		Dim i As Short
		' Stays -1 until every step has passed. It becomes the function result only on the success
		' path, while the failure paths assign -1 to SetXML20372_2 directly.
		Dim intFunctionReturnValue As Short
		Dim udtDomDoc As DOMDocument60
		' Root node that every write is made relative to. It starts as Nothing and is handed to
		' XMLLoad together with the root name DataRoot before any write uses it.
		Dim udtParentNode As IXMLDOMNode
		' Holds the status of each helper call. For XMLLoad, XMLSave and AppointSetFolder, any
		' nonzero value is treated as failure straight away. Write results are only accumulated
		' into intWriteCount.
		Dim lngResult As Short
		Dim strFileName As String
		' Used only to name the template that FileCopy reads. The template is never opened for
		' writing by this function.
		Dim strBookPath As String
		' Path of the working copy. The load, the save, the name extraction and the set-folder
		' copy all use this one string, so they all act on the same file.
		Dim strFilePath As String
		' Prefix joined in front of every field path. It is reassigned twice, so each write must
		' stay after the assignment for its sheet, or its value lands under the wrong element.
		Dim strSheetFolderName As String
		
		' A fresh document is created on each call, so no XML state carries over from one record
		' to the next.
		udtDomDoc = New DOMDocument60
		udtParentNode = Nothing
		intFunctionReturnValue = -1 '暫定
		
		'フォーマットファイル取得（今回は全部賃金支払状況等で共通なのでつめた）
		strBookPath = My.Application.Info.DirectoryPath & "\XML\495000020372029906.xml"
		' The template is copied beside itself, and only the copy is loaded, written and saved, so
		' the template stays as it was for later calls. The function has no error handler, so a
		' failing FileCopy raises an exception to the caller instead of returning -1, and no
		' ErrLogMake code is written for it.
		FileCopy(strBookPath, My.Application.Info.DirectoryPath & "\XML\495000020372029906_01.xml")
		
		'新規bookのパス
		strFilePath = My.Application.Info.DirectoryPath & "\XML\495000020372029906_01.xml"
		
		
		'フォーマットファイルの読み込み
		lngResult = XMLLoad(strFilePath, "DataRoot", udtDomDoc, udtParentNode)
		' A nonzero load status is logged as -42 and ends the call before any field is written.
		' Nothing here removes the working copy made above.
		If lngResult <> 0 Then
			' Every ErrLogMake call in this function passes the same basIkkatuRun.intSinseiNum and
			' an empty detail string. Only the numeric code tells which step failed.
			Call ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			SetXML20372_2 = -1
			Exit Function
		End If
		
'A-250594-001_1--------------------------------------------------------------------------------------------------------------------------------------------
		strSheetFolderName = "A-250594-001_1/"
		
		' 被保険者番号（基礎年金番号） - 4桁
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each field follows one pattern. The cell is tested after Trim, but the untrimmed
			' cell is what gets written, so surrounding spaces reach the XML. Blank, space-only or
			' Nothing cells (Trim turns Nothing into an empty string) are skipped and leave the
			' template's element as it was copied. This call's path becomes
			' A-250594-001_1/被保険者番号/被保険者番号4桁.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(3), strSheetFolderName & "被保険者番号/被保険者番号4桁", udtParentNode)
			' The helper's result is added rather than a count of calls, so a write that returns 0
			' leaves the sum unchanged. Skipped cells add nothing either.
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 被保険者番号（基礎年金番号） - 6桁
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			' Cells 3 to 30 map one-to-one and in ascending order onto the first sheet's header
			' fields. Inserting a field here would mean shifting every later index.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(4), strSheetFolderName & "被保険者番号/被保険者番号6桁", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 被保険者番号（基礎年金番号） - チェックデジット
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(5), strSheetFolderName & "被保険者番号/被保険者番号CD", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 事業所番号 - 4桁
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(6), strSheetFolderName & "事業所番号/事業所番号4桁", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所番号 - 6桁
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(7), strSheetFolderName & "事業所番号/事業所番号6桁", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所番号 - チェックデジット
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(8), strSheetFolderName & "事業所番号/事業所番号CD", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者氏名 - フリガナ
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			' Some paths join the group and item with an underscore instead of a slash, as in
			' 離職者氏名_フリガナ. The string is passed exactly as written, so it must stay as it is.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(9), strSheetFolderName & "離職者氏名_フリガナ", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 離職者氏名
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(10), strSheetFolderName & "離職者氏名", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 離職年月日 - 年号
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(11), strSheetFolderName & "離職年月日/年号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 離職年月日 - 年
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(12), strSheetFolderName & "離職年月日/年", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 離職年月日 - 月
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(13), strSheetFolderName & "離職年月日/月", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 離職年月日 - 日
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(14), strSheetFolderName & "離職年月日/日", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所 - 名称
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			' Cells 15 to 19 fill the 事業所 group. The phone number is split into three separate
			' cells, 17 to 19, under 電話番号.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(15), strSheetFolderName & "事業所/名称", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所 - 所在地
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(16), strSheetFolderName & "事業所/所在地", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所 - 電話番号（市外局番）
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(17), strSheetFolderName & "事業所/電話番号/市外局番", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所 - 電話番号（市内局番）
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(18), strSheetFolderName & "事業所/電話番号/市内局番", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所 - 電話番号（加入者番号）
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(19), strSheetFolderName & "事業所/電話番号/加入者番号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者の住所又は居所 - 郵便番号（配達局番号）
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			' Cells 20 to 25 fill 離職者の住所又は居所. The postal code and phone number each arrive
			' pre-split into separate cells, and no joining or formatting happens here.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(20), strSheetFolderName & "離職者の住所又は居所/郵便番号/配達局番号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 離職者の住所又は居所 - 郵便番号（町域番号）
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(21), strSheetFolderName & "離職者の住所又は居所/郵便番号/町域番号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者の住所又は居所 - 住所
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(22), strSheetFolderName & "離職者の住所又は居所/住所", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者の住所又は居所 - 電話番号（市外局番）
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(23), strSheetFolderName & "離職者の住所又は居所/電話番号/市外局番", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者の住所又は居所 - 電話番号（市内局番）
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(24), strSheetFolderName & "離職者の住所又は居所/電話番号/市内局番", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者の住所又は居所 - 電話番号（加入者番号）
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(25), strSheetFolderName & "離職者の住所又は居所/電話番号/加入者番号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業主 - 住所
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			' Cells 26 to 28 fill the 事業主 group. The name is kept as two separate lines, 上段 and
			' 下段.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(26), strSheetFolderName & "事業主/住所", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業主 - 氏名（上段）
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(27), strSheetFolderName & "事業主/氏名_上段", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業主 - 氏名（下段）
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(28), strSheetFolderName & "事業主/氏名_下段", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職日の翌日 - 月
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			' Cells 29 and 30 hold only a month and a day for 離職日の翌日. There is no year cell in
			' this group.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(29), strSheetFolderName & "離職日の翌日/月", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職日の翌日 - 日
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(30), strSheetFolderName & "離職日の翌日/日", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		'賃金支払状況等１
		' 賃金支払状況等1 - 被保険者期間算定対象期間（開始） - 月
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			' 賃金支払状況等1 is a single block of ten fields in cells 31 to 40, written with
			' XMLItemWrite. It is separate from the twelve numbered rows of 賃金支払状況等2 written by
			' the loop below, which starts at cell 41.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(31), strSheetFolderName & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 被保険者期間算定対象期間（開始） - 日
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(32), strSheetFolderName & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 賃金支払基礎日数
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(33), strSheetFolderName & "賃金支払状況等1/賃金支払基礎日数", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 賃金支払対象期間（開始） - 月
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(34), strSheetFolderName & "賃金支払状況等1/賃金支払対象期間_開始/月", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 賃金支払対象期間（開始） - 日
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(35), strSheetFolderName & "賃金支払状況等1/賃金支払対象期間_開始/日", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 賃金支払対象期間（基礎日数）
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			' 賃金支払対象期間_基礎日数 is a flat name directly under 賃金支払状況等1, not a child of the 賃金支払対象期間_開始
			' group written just above it.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(36), strSheetFolderName & "賃金支払状況等1/賃金支払対象期間_基礎日数", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 賃金額A
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(37), strSheetFolderName & "賃金支払状況等1/賃金額A", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 賃金額B
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(38), strSheetFolderName & "賃金支払状況等1/賃金額B", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 賃金額計
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(39), strSheetFolderName & "賃金支払状況等1/賃金額計", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 賃金支払状況等1 - 備考
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(40), strSheetFolderName & "賃金支払状況等1/備考", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		'賃金支払状況等２
		For i = 0 To 11
			
			'一応新規～
			If Trim(strFileLineData.strFileCellData(41 + (i * 15))) <> "" Then
				' Each of the 12 rows takes 15 consecutive cells, at 41 + i*15 plus offsets 0 to
				' 14. For i = 0 the row uses cells 41 to 55, and for i = 11 it uses 206 to 220.
				' XMLItemAcc2 receives the group path, the row number CShort(i + 1) from 1 to 12,
				' and the leaf name as separate arguments. Its leading argument is the constant 2
				' on every call in this function.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(41 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(42 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(42 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(43 + (i * 15))) <> "" Then
				' Offsets 2 and 3 write the 月 and 日 of 被保険者期間算定対象期間_終了 for the same row. They pair
				' with offsets 0 and 1 for 開始.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(43 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(44 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(44 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(45 + (i * 15))) <> "" Then
				' Offset 4 writes a single 月 leaf under 短期雇用特例被保険者 for the row. No 日 cell exists
				' for this group.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(45 + (i * 15)), strSheetFolderName & "賃金支払状況等2/短期雇用特例被保険者", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(46 + (i * 15))) <> "" Then
				' Offsets 5 and 9 to 14 pass the bare 賃金支払状況等2 group as the path and put the field
				' name in the leaf argument. These fields therefore sit directly in the row, with
				' no sub-group.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(46 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金支払基礎日数", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(47 + (i * 15))) <> "" Then
				' Offsets 6 to 8 write 賃金支払対象期間 開始 month and day and 終了 month. Offset 9, the 終了
				' day, follows in the next block.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(47 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_開始", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(48 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(48 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_開始", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(49 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(49 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_終了", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(50 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(50 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_終了", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(51 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(51 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金支払対象期間_基礎日数", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(52 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(52 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金額A", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(53 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(53 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金額B", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(54 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(54 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金額計", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(55 + (i * 15))) <> "" Then
				' Offset 14 is the last cell of each row. The stride of 15 and the first fixed
				' index after the loop are tied together: 41 + 12 * 15 = 221, so changing the row
				' width would overlap the fields read from 221 onward.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(55 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "備考", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
		Next 
		
		' 賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(221)) <> "" Then
			' Cell 221 is the first index after the twelve 15-cell rows. It is written once, not
			' per row.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(221), strSheetFolderName & "賃金に関する特記事項", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If

		' 離職者署名
		If Trim(strFileLineData.strFileCellData(222)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(222), strSheetFolderName & "離職者署名", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
' 社会保険労務士記載欄 - 作成年月日 - 年号
		If Trim(strFileLineData.strFileCellData(223)) <> "" Then
			' Cells 223 to 232 fill the 社会保険労務士記載欄 block. The date is split into era name, year,
			' month and day cells, and each is written as it stands.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(223), strSheetFolderName & "社会保険労務士記載欄/作成年月日/年号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 作成年月日 - 年
		If Trim(strFileLineData.strFileCellData(224)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(224), strSheetFolderName & "社会保険労務士記載欄/作成年月日/年", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 作成年月日 - 月
		If Trim(strFileLineData.strFileCellData(225)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(225), strSheetFolderName & "社会保険労務士記載欄/作成年月日/月", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 作成年月日 - 日
		If Trim(strFileLineData.strFileCellData(226)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(226), strSheetFolderName & "社会保険労務士記載欄/作成年月日/日", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 提出代行者・事務代理者の表示
		If Trim(strFileLineData.strFileCellData(227)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(227), strSheetFolderName & "社会保険労務士記載欄/提出代行者_事務代理者の表示", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 氏名
		If Trim(strFileLineData.strFileCellData(228)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(228), strSheetFolderName & "社会保険労務士記載欄/氏名", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 電話番号（市外局番）
		If Trim(strFileLineData.strFileCellData(229)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(229), strSheetFolderName & "社会保険労務士記載欄/電話番号/市外局番", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 電話番号（市内局番）
		If Trim(strFileLineData.strFileCellData(230)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(230), strSheetFolderName & "社会保険労務士記載欄/電話番号/市内局番", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 電話番号（加入者番号）
		If Trim(strFileLineData.strFileCellData(231)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(231), strSheetFolderName & "社会保険労務士記載欄/電話番号/加入者番号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 社会保険労務士記載欄 - 付記欄
		If Trim(strFileLineData.strFileCellData(232)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(232), strSheetFolderName & "社会保険労務士記載欄/付記欄", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
' 離職理由 - 事業主記入欄 - 選択1_1
		If Trim(strFileLineData.strFileCellData(233)) <> "" Then
			' Cells 233 to 251 are separate choice fields of the employer's reason section. Each
			' is written whenever it is non-blank, and no choice is compared against another, so
			' the source record alone decides which choices appear.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(233), strSheetFolderName & "離職理由/事業主記入欄/選択1_1", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択1_2
		If Trim(strFileLineData.strFileCellData(234)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(234), strSheetFolderName & "離職理由/事業主記入欄/選択1_2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択2
		If Trim(strFileLineData.strFileCellData(235)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(235), strSheetFolderName & "離職理由/事業主記入欄/選択2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択3_1
		If Trim(strFileLineData.strFileCellData(236)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(236), strSheetFolderName & "離職理由/事業主記入欄/選択3_1", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択3_2
		If Trim(strFileLineData.strFileCellData(237)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(237), strSheetFolderName & "離職理由/事業主記入欄/選択3_2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択3_3
		If Trim(strFileLineData.strFileCellData(238)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(238), strSheetFolderName & "離職理由/事業主記入欄/選択3_3", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択3_4
		If Trim(strFileLineData.strFileCellData(239)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(239), strSheetFolderName & "離職理由/事業主記入欄/選択3_4", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択4_1
		If Trim(strFileLineData.strFileCellData(240)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(240), strSheetFolderName & "離職理由/事業主記入欄/選択4_1", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択4_2
		If Trim(strFileLineData.strFileCellData(241)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(241), strSheetFolderName & "離職理由/事業主記入欄/選択4_2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択4_3_1
		If Trim(strFileLineData.strFileCellData(242)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(242), strSheetFolderName & "離職理由/事業主記入欄/選択4_3_1", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択4_3_2
		If Trim(strFileLineData.strFileCellData(243)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(243), strSheetFolderName & "離職理由/事業主記入欄/選択4_3_2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択5_1_1
		If Trim(strFileLineData.strFileCellData(244)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(244), strSheetFolderName & "離職理由/事業主記入欄/選択5_1_1", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択5_1_2
		If Trim(strFileLineData.strFileCellData(245)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(245), strSheetFolderName & "離職理由/事業主記入欄/選択5_1_2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択5_1_3
		If Trim(strFileLineData.strFileCellData(246)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(246), strSheetFolderName & "離職理由/事業主記入欄/選択5_1_3", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択5_1_4
		If Trim(strFileLineData.strFileCellData(247)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(247), strSheetFolderName & "離職理由/事業主記入欄/選択5_1_4", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択5_1_5
		If Trim(strFileLineData.strFileCellData(248)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(248), strSheetFolderName & "離職理由/事業主記入欄/選択5_1_5", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択5_1_6
		If Trim(strFileLineData.strFileCellData(249)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(249), strSheetFolderName & "離職理由/事業主記入欄/選択5_1_6", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択5_2
		If Trim(strFileLineData.strFileCellData(250)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(250), strSheetFolderName & "離職理由/事業主記入欄/選択5_2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 事業主記入欄 - 選択6
		If Trim(strFileLineData.strFileCellData(251)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(251), strSheetFolderName & "離職理由/事業主記入欄/選択6", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		
		' 離職理由 - 定年 - 定年 - 年齢
		If Trim(strFileLineData.strFileCellData(252)) <> "" Then
			' Cells 252 to 255 fill the 定年 sub-group of 離職理由.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(252), strSheetFolderName & "離職理由/定年/定年_年齢", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 定年 - 継続雇用希望の有無
		If Trim(strFileLineData.strFileCellData(253)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(253), strSheetFolderName & "離職理由/定年/継続雇用希望の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 定年 - 継続雇用希望者_離職理由
		If Trim(strFileLineData.strFileCellData(254)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(254), strSheetFolderName & "離職理由/定年/継続雇用希望者_離職理由", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 定年 - 継続雇用希望者_離職理由_その他_具体的理由
		If Trim(strFileLineData.strFileCellData(255)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(255), strSheetFolderName & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 派遣労働者の選択
		If Trim(strFileLineData.strFileCellData(256)) <> "" Then
			' Cells 256 to 270 fill 契約期間満了. The 常用労働者 set (257 to 263) and the 常用労働者以外 set (264 to
			' 270) run in parallel but are not identical. Cell 262 has no counterpart in the
			' second set, which instead ends with cell 270.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(256), strSheetFolderName & "離職理由/契約期間満了/派遣労働者の選択", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者_1回の契約期間
		If Trim(strFileLineData.strFileCellData(257)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(257), strSheetFolderName & "離職理由/契約期間満了/常用労働者_1回の契約期間", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者_通算契約期間
		If Trim(strFileLineData.strFileCellData(258)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(258), strSheetFolderName & "離職理由/契約期間満了/常用労働者_通算契約期間", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者_契約更新回数
		If Trim(strFileLineData.strFileCellData(259)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(259), strSheetFolderName & "離職理由/契約期間満了/常用労働者_契約更新回数", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者_契約更新する_確約合意の有無
		If Trim(strFileLineData.strFileCellData(260)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(260), strSheetFolderName & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者_契約更新しない_明示の有無
		If Trim(strFileLineData.strFileCellData(261)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(261), strSheetFolderName & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者_契約更新時に雇止め通知の有無
		If Trim(strFileLineData.strFileCellData(262)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(262), strSheetFolderName & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者_労働者_契約更新希望申出の有無
		If Trim(strFileLineData.strFileCellData(263)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(263), strSheetFolderName & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者以外_1回の契約期間
		If Trim(strFileLineData.strFileCellData(264)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(264), strSheetFolderName & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者以外_通算契約期間
		If Trim(strFileLineData.strFileCellData(265)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(265), strSheetFolderName & "離職理由/契約期間満了/常用労働者以外_通算契約期間", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者以外_契約更新回数
		If Trim(strFileLineData.strFileCellData(266)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(266), strSheetFolderName & "離職理由/契約期間満了/常用労働者以外_契約更新回数", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者以外_契約更新する_確約合意の有無
		If Trim(strFileLineData.strFileCellData(267)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(267), strSheetFolderName & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者以外_契約更新しない_明示の有無
		If Trim(strFileLineData.strFileCellData(268)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(268), strSheetFolderName & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者以外_労働者_契約更新希望申出の有無
		If Trim(strFileLineData.strFileCellData(269)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(269), strSheetFolderName & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - 契約期間満了 - 常用労働者以外_適用基準に該当する派遣就業指示の選択
		If Trim(strFileLineData.strFileCellData(270)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(270), strSheetFolderName & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 希望退職又は退職勧奨 - その他 - 具体的理由
		If Trim(strFileLineData.strFileCellData(271)) <> "" Then
			' The path places this field directly under 離職理由 as one underscore-joined name, not
			' inside a 希望退職又は退職勧奨 group.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(271), strSheetFolderName & "離職理由/希望退職又は退職勧奨_その他_具体的理由", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 職場における事情 - 職種転換等に適応困難 - 教育訓練の有無
		If Trim(strFileLineData.strFileCellData(272)) <> "" Then
			' Cells 272 to 274 go under 離職理由/職場における事情. Cell 275 returns to a flat name directly
			' under 離職理由.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(272), strSheetFolderName & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 職場における事情 - 事業所移転により通勤困難 - 所在地
		If Trim(strFileLineData.strFileCellData(273)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(273), strSheetFolderName & "離職理由/職場における事情/事業所移転により通勤困難_所在地", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 職場における事情 - その他 - 具体的理由
		If Trim(strFileLineData.strFileCellData(274)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(274), strSheetFolderName & "離職理由/職場における事情/その他_具体的理由", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職理由 - その他 - 具体的理由
		If Trim(strFileLineData.strFileCellData(275)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(275), strSheetFolderName & "離職理由/その他_具体的理由", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 具体的事情記載欄_事業主用
		If Trim(strFileLineData.strFileCellData(276)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(276), strSheetFolderName & "具体的事情記載欄_事業主用", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者本人の判断 - 離職理由に異議の有無
		If Trim(strFileLineData.strFileCellData(277)) <> "" Then
			' Cells 277 and 278 are the last fields of the first sheet. The continuation sheet
			' starts at 279.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(277), strSheetFolderName & "離職者本人の判断/離職理由に異議の有無", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者本人の判断 - 署名欄
		If Trim(strFileLineData.strFileCellData(278)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(278), strSheetFolderName & "離職者本人の判断/署名欄", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		'A-250594-001_2　続き--------------------------------------------------------------------------------------------------------------------------------------------------------
		strSheetFolderName = "A-250594-001_2/続紙_"
		
		' 被保険者番号（基礎年金番号） - 4桁
		If Trim(strFileLineData.strFileCellData(279)) <> "" Then
			' The prefix is now A-250594-001_2/続紙_ with no slash after 続紙_, so it fuses onto the
			' first path element. Cell 279 therefore goes to A-250594-001_2/続紙_被保険者番号/被保険者番号4桁.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(279), strSheetFolderName & "被保険者番号/被保険者番号4桁", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 被保険者番号（基礎年金番号） - 6桁
		If Trim(strFileLineData.strFileCellData(280)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(280), strSheetFolderName & "被保険者番号/被保険者番号6桁", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 被保険者番号（基礎年金番号） - チェックデジット
		If Trim(strFileLineData.strFileCellData(281)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(281), strSheetFolderName & "被保険者番号/被保険者番号CD", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 事業所番号 - 4桁
		If Trim(strFileLineData.strFileCellData(282)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(282), strSheetFolderName & "事業所番号/事業所番号4桁", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所番号 - 6桁
		If Trim(strFileLineData.strFileCellData(283)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(283), strSheetFolderName & "事業所番号/事業所番号6桁", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業所番号 - チェックデジット
		If Trim(strFileLineData.strFileCellData(284)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(284), strSheetFolderName & "事業所番号/事業所番号CD", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職者氏名 - フリガナ
		If Trim(strFileLineData.strFileCellData(285)) <> "" Then
			' Cells 279 to 293 repeat the first sheet's header in the same order. They omit the
			' 事業所, 離職者の住所又は居所 and 離職日の翌日 groups, so the 事業主 fields follow the dates directly.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(285), strSheetFolderName & "離職者氏名_フリガナ", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		' 離職者氏名
		If Trim(strFileLineData.strFileCellData(286)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(286), strSheetFolderName & "離職者氏名", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		
		' 離職年月日 - 年号
		If Trim(strFileLineData.strFileCellData(287)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(287), strSheetFolderName & "離職年月日/年号", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職年月日 - 年
		If Trim(strFileLineData.strFileCellData(288)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(288), strSheetFolderName & "離職年月日/年", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職年月日 - 月
		If Trim(strFileLineData.strFileCellData(289)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(289), strSheetFolderName & "離職年月日/月", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 離職年月日 - 日
		If Trim(strFileLineData.strFileCellData(290)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(290), strSheetFolderName & "離職年月日/日", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業主 - 住所
		If Trim(strFileLineData.strFileCellData(291)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(291), strSheetFolderName & "事業主/住所", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業主 - 氏名（上段）
		If Trim(strFileLineData.strFileCellData(292)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(292), strSheetFolderName & "事業主/氏名_上段", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 事業主 - 氏名（下段）
		If Trim(strFileLineData.strFileCellData(293)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(293), strSheetFolderName & "事業主/氏名_下段", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		'賃金支払状況等２
		For i = 0 To 11
			
			'一応新規～
			If Trim(strFileLineData.strFileCellData(294 + (i * 15))) <> "" Then
				' The second wage table uses the same 15-cell layout, starting at 294. Row i
				' occupies 294 + i*15 to 308 + i*15, so i = 11 ends at 473 and cell 474 follows.
				' Rows are numbered 1 to 12 again, but their paths carry the 続紙_ prefix and stay
				' apart from the first sheet's rows.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(294 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(295 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(295 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(296 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(296 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(297 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(297 + (i * 15)), strSheetFolderName & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(298 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(298 + (i * 15)), strSheetFolderName & "賃金支払状況等2/短期雇用特例被保険者", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(299 + (i * 15))) <> "" Then
				' As in the first table, the 賃金支払基礎日数 offset passes the bare group and puts the
				' field name in the leaf argument.
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(299 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金支払基礎日数", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(300 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(300 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_開始", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(301 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(301 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_開始", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(302 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(302 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_終了", CShort((i + 1)), "月", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(303 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(303 + (i * 15)), strSheetFolderName & "賃金支払状況等2/賃金支払対象期間_終了", CShort((i + 1)), "日", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(304 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(304 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金支払対象期間_基礎日数", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(305 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(305 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金額A", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(306 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(306 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金額B", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(307 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(307 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "賃金額計", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
			If Trim(strFileLineData.strFileCellData(308 + (i * 15))) <> "" Then
				lngResult = XMLItemAcc2(2, strFileLineData.strFileCellData(308 + (i * 15)), strSheetFolderName & "賃金支払状況等2", CShort((i + 1)), "備考", udtParentNode)
				intWriteCount = intWriteCount + lngResult
			End If
			
		Next 
		
		' 賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(474)) <> "" Then
			' Cell 474 is 41 + 12 * 15 + 253 = 294 + 180, the first index after the second table.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(474), strSheetFolderName & "賃金に関する特記事項", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		
' 社会保険労務士記載欄 - 付記欄
		If Trim(strFileLineData.strFileCellData(475)) <> "" Then
			' Cell 475 is the continuation sheet's only 社会保険労務士記載欄 field. The date, name and phone
			' fields of that block are not written for this sheet.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(475), strSheetFolderName & "社会保険労務士記載欄/付記欄", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		' 続紙_ is dropped here, so the three flag elements sit directly under the sheet, as in
		' A-250594-001_2/check_flg. This reassignment must stay ahead of the writes for cells 476
		' to 478.
		strSheetFolderName = "A-250594-001_2/"
		
		'隠し部（項目なし   後付け）
		If Trim(strFileLineData.strFileCellData(476)) <> "" Then
			' The flag cells are written as given, like every other field. Their content is not
			' checked here.
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(476), strSheetFolderName & "check_flg", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		If Trim(strFileLineData.strFileCellData(477)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(477), strSheetFolderName & "check_flg2", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		If Trim(strFileLineData.strFileCellData(478)) <> "" Then
			lngResult = XMLItemWrite(strFileLineData.strFileCellData(478), strSheetFolderName & "check_flg3", udtParentNode)
			intWriteCount = intWriteCount + lngResult
		End If
		
		
		'ここまで
		
		
		'エラーチェック
		If intWriteCount <> 0 Then
			' The check runs only after every field has been attempted, so a failing write does
			' not stop the writes after it. With any nonzero total, the in-memory document is
			' dropped unsaved and -40 is logged. The working copy on disk keeps the template
			' content it was copied with.
			Call ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			SetXML20372_2 = -1
			' References to the MSXML objects are dropped before each return that follows a
			' successful load, so the document can be released.
			udtParentNode = Nothing
			
			udtDomDoc = Nothing
			Exit Function
		End If
		
		'書き込みXML保存
		lngResult = XMLSave(strFilePath, udtDomDoc)
		If lngResult <> 0 Then
			' Save failures get their own code, -46. At this point every write has already
			' succeeded.
			Call ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			SetXML20372_2 = -1
			udtParentNode = Nothing
			udtDomDoc = Nothing
			Exit Function
		End If
		
		'文字列取得
		strFileName = basIkkatuRun.GetFileName(strFilePath)
		
		'データ書き込み完了で次のセットフォルダへ移動
		'セットフォルダへコピー
		lngResult = AppointSetFolder(strFilePath, CShort(intSinSetNum + 1), strFileName)
		If lngResult <> 0 Then
			' Set-folder failures log -41. The saved working copy stays in place, and
			' strSinseiUnit is left unchanged.
			Call ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			SetXML20372_2 = -1
			udtParentNode = Nothing
			udtDomDoc = Nothing
			Exit Function
		End If
		
		'成功したListファイルネームを記録
		strSinseiUnit.strTempFileName(0) = strFileName
		
		' Reached only after save and set-folder copy both succeed. By this point slot 0 of
		' strSinseiUnit.strTempFileName holds the file name, and slot 0 is the only slot this
		' function writes.
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		udtParentNode = Nothing
		udtDomDoc = Nothing
		' This is the only place the result becomes 0. Every earlier return has already exited
		' with -1.
		intFunctionReturnValue = 0
		SetXML20372_2 = intFunctionReturnValue
		
	End Function
End Module
