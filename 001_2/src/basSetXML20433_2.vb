' Fills a wage-certificate XML for one application set. A template in the application's XML folder
' is copied to a _01 working file, and the two repeating pay-status tables are spliced into that
' file as raw text by line number. The single-value fields are then written through the DOM before
' saving. The input row is a flat array of cells in which fixed indices map to XML paths, and each
' table occupies twelve 14-cell rows, starting at cells 44 and 235. SetPayStatusInfo must run
' before XMLLoad, because it rewrites the file on disk and a DOM loaded earlier would overwrite
' those edits when saved. The finished file is handed to AppointSetFolder and its name is returned
' in the caller's unit structure, while any failure logs an error code and leaves the result at
' -1.
Option Strict Off
Option Explicit On

Module basSetXML20433_2
	
	'********************************************************************************
	'*  処理概要：六十歳到達時賃金証明書情報設定
	'*　参照元　：basIkkatuRun.bas
	'*
	'*　機能：XMLファイルの読み込みを行い、六十歳到達時賃金証明書の情報を設定する
	'*　引数：T_FileData 　　　型：入力　　　ファイルラインデータ
	'*　　　：intSinSetNum　　型：入力　　　帳票セット数
	'*　　　：ikkatuFileSetUnit型：入力／出力　電子証明書ファイル情報
	'*　戻値：0  : 正常終了
	'*　　　：0以外 : エラー
	'*
	'********************************************************************************
	Function SetXML20433_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
		
		' The document is only filled by XMLLoad, which also returns the DataRoot node; that node
		' is passed to every XMLItemWrite call together with a slash-separated path below it.
		Dim obj495000020433029976Document As MSXML2.DOMDocument60
		Dim obj495000020433029976Node As MSXML2.IXMLDOMNode
		
		Dim lngTargetCol As Integer
		Dim strTargetString As String
		
		Dim intRetCode As Short
		
		Dim intCount As Short
		Dim intRecCount As Short
		
		Dim intStaCount As Short
		
		Dim strBracketsData As T_PayStateSet
		Dim strBracketsSet() As T_PayStateSet
		
		Dim strLoadFileName As String
		Dim strOutputFileName As String
		Dim intCount2 As Short
		Dim intCount3 As Short
		
		'------------------------------------------------------------------------------
		'　変数初期化
		'------------------------------------------------------------------------------
		obj495000020433029976Document = New MSXML2.DOMDocument60Class
		obj495000020433029976Node = Nothing
		
		' Every early Exit Function leaves this -1, so callers see nonzero for any failure; only
		' the end of the success path sets 0.
		SetXML20433_2 = -1
		
		' The template itself is never edited. FileCopy overwrites the _01 working copy on each
		' run, so a previous run's values do not carry over, and every later step reads and writes
		' only the copy.
		strLoadFileName = My.Application.Info.DirectoryPath & "\XML\495000020433029976.xml"
		
		FileCopy(strLoadFileName,  _
			My.Application.Info.DirectoryPath & "\XML\495000020433029976_01.xml")
		strLoadFileName = My.Application.Info.DirectoryPath & "\XML\495000020433029976_01.xml"
		
		'------------------------------------------------------------------------------
		' 賃金支払状況等2情報の数をカウント（個数分ループ）
		'------------------------------------------------------------------------------
		ReDim strBracketsSet(0)
		' Because the loop stops at the first blank row, filled rows are always contiguous from
		' index 0 and intStaCount equals the number of entries SetPayStatusInfo will read, entries
		' 0 to intStaCount - 1.
		intStaCount = 0
		For intCount2 = 0 To 11 Step 1
			' A row counts as filled if any of four of its 14 cells, at offsets 0, 5, 10 and 13,
			' is non-blank; for row 1 these are cells 58, 63, 68 and 71. The other cells are
			' copied but not tested, so a row with data only in them ends the table.
			If Trim(strFileLineData.strFileCellData((intCount2 * 14) + 44)) <> "" Or _
				Trim(strFileLineData.strFileCellData((intCount2 * 14) + 49)) <> "" Or _
				Trim(strFileLineData.strFileCellData((intCount2 * 14) + 54)) <> "" Or _
			Trim(strFileLineData.strFileCellData((intCount2 * 14) + 57)) <> "" Then
				' ReDim Preserve grows the array to intCount2 + 1 entries and keeps earlier rows.
				' When no row is filled, the ReDim before the loop leaves one empty entry, which
				' is harmless because SetPayStatusInfo returns before touching the array when the
				' count is 0.
				ReDim Preserve strBracketsSet(intCount2)
				
				' Each row gets its own 14-element item array, indices 0 to 13, matching the 14
				' cells per row and the 14 line edits in SetPayStatusInfo.
				ReDim Preserve strBracketsSet(intCount2).strPayStateItem(13)
				For intCount3 = 0 To 13 Step 1
					' Values are stored trimmed, XML-escaped and in cell order, so item k is cell start + k.
					strBracketsSet(intCount2).strPayStateItem(intCount3) = EscapeXmlText(Trim(strFileLineData.strFileCellData((intCount2 * 14) + 44 + intCount3)))
				Next 
				
				intStaCount = intStaCount + 1
				
			Else
				' Rows after the first blank row are ignored, not skipped over. The last row
				' checked is 11, whose cells are 198 to 211.
				Exit For
			End If 
		Next 
		
		'対象数０の時には処理を行わない
		intRetCode = SetPayStatusInfo(intStaCount, strBracketsSet, strLoadFileName, 1)
		
		If intRetCode <> 0 Then
			ErrLogMake(-54, intSinseiNum, "")
			
			obj495000020433029976Node = Nothing
			obj495000020433029976Document = Nothing
			
			Exit Function
		End If
		
		'------------------------------------------------------------------------------
		' 賃金支払状況等3情報の数をカウント（個数分ループ）
		'------------------------------------------------------------------------------
		ReDim strBracketsSet(0)
		' The second table uses the same 12-row, 14-cell layout starting at cell 235, so row 0
		' spans cells 235 to 248 and row 11 spans cells 389 to 402.
		intStaCount = 0
		For intCount2 = 0 To 11 Step 1
			If Trim(strFileLineData.strFileCellData((intCount2 * 14) + 235)) <> "" Or _
				Trim(strFileLineData.strFileCellData((intCount2 * 14) + 240)) <> "" Or _
				Trim(strFileLineData.strFileCellData((intCount2 * 14) + 245)) <> "" Or _
			Trim(strFileLineData.strFileCellData((intCount2 * 14) + 248)) <> "" Then
				ReDim Preserve strBracketsSet(intCount2)
				
				ReDim Preserve strBracketsSet(intCount2).strPayStateItem(13)
				For intCount3 = 0 To 13 Step 1
					strBracketsSet(intCount2).strPayStateItem(intCount3) = EscapeXmlText(Trim(strFileLineData.strFileCellData((intCount2 * 14) + 235 + intCount3)))
				Next 
				
				intStaCount = intStaCount + 1
				
			Else
				Exit For
			End If 
		Next 
		
		'対象数０の時には処理を行わない
		intRetCode = SetPayStatusInfo(intStaCount, strBracketsSet, strLoadFileName, 2)
		
		' Page 2 edits a different line range of the same working file. Replace only changes text
		' within a line, so page 1's edits do not shift page 2's fixed starting line.
		If intRetCode <> 0 Then
			ErrLogMake(-54, intSinseiNum, "")
			
			obj495000020433029976Node = Nothing
			obj495000020433029976Document = Nothing
			
			Exit Function
		End If
		
		'------------------------------------------------------------------------------
		' ファイルのオープン
		'------------------------------------------------------------------------------
		
		intRetCode = XMLLoad(strLoadFileName, "DataRoot", obj495000020433029976Document, obj495000020433029976Node)
		' XMLLoad reads the file that now holds both spliced tables, so those values are in the
		' DOM and survive the XMLSave below.
		If intRetCode <> 0 Then
			ErrLogMake(-42, intSinseiNum, "")
			
			Exit Function
		Else
			'申請書部分設定データのマッピング＆設定
			strTargetString = "A-250240-002_1/"
			' Each field is written only when its cell is non-blank after trimming, but the
			' untrimmed cell value is what gets written; a blank cell leaves whatever the template
			' holds. Return codes are summed in intRecCount, a local that starts at 0, and the sum
			' is checked once after the group rather than after each write.
			If Trim(strFileLineData.strFileCellData(3)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(3), strTargetString & "被保険者番号/被保険者番号4桁", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(4)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(4), strTargetString & "被保険者番号/被保険者番号6桁", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(5)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(5), strTargetString & "被保険者番号/被保険者番号CD", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(6)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(6), strTargetString & "事業所番号/事業所番号4桁", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(7)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(7), strTargetString & "事業所番号/事業所番号6桁", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(8)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(8), strTargetString & "事業所番号/事業所番号CD", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(9)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(9), strTargetString & "フリガナ", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(10)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(10), strTargetString & "六十歳に達した者の氏名", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(11)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(11), strTargetString & "事業所/名称", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(12)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(12), strTargetString & "事業所/所在地", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(13)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(13), strTargetString & "事業所/電話番号/市外局番", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(14)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(14), strTargetString & "事業所/電話番号/市内局番", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(15)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(15), strTargetString & "事業所/電話番号/加入者番号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(16)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(16), strTargetString & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(17)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(17), strTargetString & "六十歳に達した者の住所又は居所/郵便番号/町域番号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(18)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(18), strTargetString & "六十歳に達した者の住所又は居所/住所", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(19)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(19), strTargetString & "六十歳に達した者の住所又は居所/電話番号/市外局番", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(20)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(20), strTargetString & "六十歳に達した者の住所又は居所/電話番号/市内局番", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(21)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(21), strTargetString & "六十歳に達した者の住所又は居所/電話番号/加入者番号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(22)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(22), strTargetString & "六十歳に達した日等の年月日/年号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(23)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(23), strTargetString & "六十歳に達した日等の年月日/年", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(24)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(24), strTargetString & "六十歳に達した日等の年月日/月", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(25)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(25), strTargetString & "六十歳に達した日等の年月日/日", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(26)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(26), strTargetString & "六十歳に達した者の生年月日/年号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(27)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(27), strTargetString & "六十歳に達した者の生年月日/年", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(28)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(28), strTargetString & "六十歳に達した者の生年月日/月", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(29)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(29), strTargetString & "六十歳に達した者の生年月日/日", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(30)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(30), strTargetString & "事業主/住所", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(31)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(31), strTargetString & "事業主/氏名", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(32)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(32), strTargetString & "六十歳に達した日等の翌日/月", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(33)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(33), strTargetString & "六十歳に達した日等の翌日/日", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(34)) <> "" Then
				' Cells 34 to 43 hold the single first pay-status row, which is written by path
				' through the DOM; only the second and third tables go through SetPayStatusInfo.
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(34), strTargetString & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(35)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(35), strTargetString & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(36)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(36), strTargetString & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(37)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(37), strTargetString & "賃金支払状況等1/賃金支払対象期間_前日/月", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(38)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(38), strTargetString & "賃金支払状況等1/賃金支払対象期間_前日/日", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(39)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(39), strTargetString & "賃金支払状況等1/賃金支払対象期間_基礎日数", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(40)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(40), strTargetString & "賃金支払状況等1/賃金額A", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(41)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(41), strTargetString & "賃金支払状況等1/賃金額B", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(42)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(42), strTargetString & "賃金支払状況等1/賃金額計", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(43)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(43), strTargetString & "賃金支払状況等1/備考", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			' Cell 212 follows directly after the last cell of the first table (row 11 ends at
			' 211), and cells 213 to 222 sit before the second table at 235.
			If Trim(strFileLineData.strFileCellData(212)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(212), strTargetString & "賃金に関する特記事項", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(213)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(213), strTargetString & "社会保険労務士記載欄/作成年月日/年号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(214)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(214), strTargetString & "社会保険労務士記載欄/作成年月日/年", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(215)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(215), strTargetString & "社会保険労務士記載欄/作成年月日/月", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(216)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(216), strTargetString & "社会保険労務士記載欄/作成年月日/日", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(217)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(217), strTargetString & "社会保険労務士記載欄/提出代行者_事務代理者の表示", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(218)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(218), strTargetString & "社会保険労務士記載欄/氏名", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(219)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(219), strTargetString & "社会保険労務士記載欄/電話番号/市外局番", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(220)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(220), strTargetString & "社会保険労務士記載欄/電話番号/市内局番", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(221)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(221), strTargetString & "社会保険労務士記載欄/電話番号/加入者番号", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(222)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(222), strTargetString & "社会保険労務士記載欄/付記欄", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			
			' Because this check exits on a nonzero sum, intRecCount is still 0 when the next
			' group starts, so each later check covers only the writes made since.
			If intRecCount <> 0 Then
				ErrLogMake(-55, intSinseiNum, "")
				
				obj495000020433029976Node = Nothing
				obj495000020433029976Document = Nothing
				
				Exit Function
			End If 
			
			strTargetString = "A-250240-002_2/続紙/"
			' Cell 403 follows the last cell of the second table (402) and is written under the 続紙
			' element of the second form.
			If Trim(strFileLineData.strFileCellData(403)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(403), strTargetString & "賃金に関する特記事項", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			
			If intRecCount <> 0 Then
				ErrLogMake(-56, intSinseiNum, "")
				
				obj495000020433029976Node = Nothing
				obj495000020433029976Document = Nothing
				
				Exit Function
			End If 
			
			strTargetString = "A-250240-002_2/"
			If Trim(strFileLineData.strFileCellData(404)) <> "" Then
				' The two flags go directly under the second form's root rather than under 続紙.
				' Their group logs the same -56 code as the continuation-sheet group.
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(404), strTargetString & "check_flg", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			If Trim(strFileLineData.strFileCellData(405)) <> "" Then
				intRetCode = XMLItemWrite(strFileLineData.strFileCellData(405), strTargetString & "check_flg2", obj495000020433029976Node)
				intRecCount = intRecCount + intRetCode
			End If 
			
			If intRecCount <> 0 Then
				ErrLogMake(-56, intSinseiNum, "")
				
				obj495000020433029976Node = Nothing
				obj495000020433029976Document = Nothing
				
				Exit Function
			End If 
			
			'ファイルを保存する
			intRetCode = XMLSave(strLoadFileName, obj495000020433029976Document)
			
			If intRetCode <> 0 Then
				ErrLogMake(-46, intSinseiNum, "")
				
				obj495000020433029976Node = Nothing
				obj495000020433029976Document = Nothing
				
				Exit Function
			End If 
		End If 
		
		'審査請求フォルダにＸＭＬをコピー
		
		strOutputFileName = GetFileName(strLoadFileName)
		' The copy step receives intSinSetNum + 1, the same 1-based number shown in the completion
		' log, together with the bare name from GetFileName. That name is stored in
		' strTempFileName(0) only after the copy succeeds.
		intRetCode = AppointSetFolder(strLoadFileName, intSinSetNum + 1, strOutputFileName)
		If intRetCode <> 0 Then
			ErrLogMake(-41, intSinseiNum, "")
			
			obj495000020433029976Node = Nothing
			obj495000020433029976Document = Nothing
			
			Exit Function
		End If 
		
		strSinseiUnit.strTempFileName(0) = strOutputFileName
		
		GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		obj495000020433029976Node = Nothing
		obj495000020433029976Document = Nothing
		
		SetXML20433_2 = 0
		
		Exit Function
		
	End Function
	
	'---------------------------------------------------------------------------------------------------
	Private Function SetPayStatusInfo(ByVal intSetNum As Short, ByRef strSetData() As T_PayStateSet, ByRef strSetFileName As String, ByVal intPageNum As Short) As Short
		' Splices one table's rows into the XML file as text. The file is converted into Work.txt
		' beside the executable and read into an array of lines. The rows are inserted at fixed
		' line numbers, and the lines are written back and converted into the original file before
		' the work file is deleted. Returns 0 on success or when there are no rows, and -1
		' otherwise. Only pages 1 and 2 have a starting line, and strSetData must hold at least
		' intSetNum entries with 14 items each.
		Dim intRetCode As Integer
		Dim intCount As Short
		Dim intFileNumber As Short
		Dim strFileImage() As String
		Dim strFilePath As String
		
		Dim intHitLine As Short
		
		Dim intNowLine As Short
		
		'------------------------------------------------------------------------------
		'　変数初期化
		'------------------------------------------------------------------------------
		
		SetPayStatusInfo = -1
		
		' A zero count returns success without touching the file, which lets the caller pass an
		' array holding only the placeholder entry.
		If intSetNum = 0 Then
			GSLogOut(intPageNum & "頁目:雇用保険被保険者六十歳到達時等賃金証明書 賃金支払状況等2情報 なし。")
			SetPayStatusInfo = 0
			Exit Function
		End If 
		
		'------------------------------------------------------------------------------
		' ファイルの存在チェック（存在しない場合は異常終了）
		'------------------------------------------------------------------------------
		If PathFileExists(strSetFileName) = 0 Then
			' PathFileExists returns 0 when the path does not exist, so a missing working copy
			' fails with -38 and the file name goes into the log.
			ErrLogMake(-38, intSinseiNum, strSetFileName)
			Exit Function
		End If 
		
		'------------------------------------------------------------------------------
		' 文字コードの変換（JIS->SJIS)
		'------------------------------------------------------------------------------
		strFilePath = My.Application.Info.DirectoryPath & "\Work.txt"
		' Both paths are passed with a trailing vbNullChar as null-terminated strings. Mode 0 is
		' the direction used before editing, and mode 1 below is the reverse, used after editing.
		intRetCode = TransFile(0, strSetFileName & vbNullChar, strFilePath & vbNullChar)
		If intRetCode <> 0 Then
			ErrLogMake(-57, intSinseiNum, "")
			Exit Function
		End If 
		
		'------------------------------------------------------------------------------
		' バッチファイルのインポート
		'------------------------------------------------------------------------------
		
		intFileNumber = FreeFile()
		' GFlngFileOpen is checked before each FileOpen on Work.txt. A nonzero result logs the
		' path and returns -1 without opening the file.
		intRetCode = GFlngFileOpen(strFilePath)
		If intRetCode <> 0 Then
			GSLogOut("× SetXML20433_2(" & strFilePath & "）有無異常")
			Exit Function
		End If 
		
		' LineInput drops line terminators, and the array grows by one element per line, so index
		' n holds line n + 1 of the converted file.
		FileOpen(intFileNumber, strFilePath, OpenMode.Input)
		intCount = 0
		Do While EOF(intFileNumber) = False
			ReDim Preserve strFileImage(intCount)
			strFileImage(intCount) = LineInput(intFileNumber)
			intCount = intCount + 1
		Loop 
		FileClose(intFileNumber)
		
		' 81 and 399 are zero-based indices of the line carrying the first row's closing </月> tag
		' on each page. They hold only while the template's line layout stays unchanged.
		If intPageNum = 1 Then
			intNowLine = 81
		ElseIf intPageNum = 2 Then 
			intNowLine = 399
		End If 
		
		For intCount = 0 To intSetNum - 1 Step 1
			strFileImage(intNowLine) = Replace(strFileImage(intNowLine), "</月>", strSetData(intCount).strPayStateItem(0) & "</月>")                         '被保険者期間算定対象期間_前日/月
			strFileImage(intNowLine + 1) = Replace(strFileImage(intNowLine + 1), "</日>", strSetData(intCount).strPayStateItem(1) & "</日>")              '被保険者期間算定対象期間_前日/日
			strFileImage(intNowLine + 4) = Replace(strFileImage(intNowLine + 4), "</月>", strSetData(intCount).strPayStateItem(2) & "</月>")             '賃金支払対象期間_前日/月
			strFileImage(intNowLine + 5) = Replace(strFileImage(intNowLine + 5), "</日>", strSetData(intCount).strPayStateItem(3) & "</日>")              '賃金支払対象期間_前日/日
			strFileImage(intNowLine + 7) = Replace(strFileImage(intNowLine + 7), "</被保険者期間算定対象期間_基礎日数>", strSetData(intCount).strPayStateItem(4) & "</被保険者期間算定対象期間_基礎日数>")                                                                                        '被保険者期間算定対象期間_基礎日数
			strFileImage(intNowLine + 9) = Replace(strFileImage(intNowLine + 9), "</月>", strSetData(intCount).strPayStateItem(5) & "</月>")           '賃金支払状況等2_賃金支払対象期間/月
			strFileImage(intNowLine + 10) = Replace(strFileImage(intNowLine + 10), "</日>", strSetData(intCount).strPayStateItem(6) & "</日>")                        '賃金支払状況等2_賃金支払対象期間/日
			strFileImage(intNowLine + 13) = Replace(strFileImage(intNowLine + 13), "</月>", strSetData(intCount).strPayStateItem(7) & "</月>")                  '賃金支払状況等2_賃金支払対象期間/月
			strFileImage(intNowLine + 14) = Replace(strFileImage(intNowLine + 14), "</日>", strSetData(intCount).strPayStateItem(8) & "</日>")                       '賃金支払状況等2_賃金支払対象期間/日
			strFileImage(intNowLine + 16) = Replace(strFileImage(intNowLine + 16), "</賃金支払対象期間_基礎日数>", strSetData(intCount).strPayStateItem(9) & "</賃金支払対象期間_基礎日数>") '賃金支払対象期間_基礎日数
			strFileImage(intNowLine + 17) = Replace(strFileImage(intNowLine + 17), "</賃金額A>", strSetData(intCount).strPayStateItem(10) & "</賃金額A>")              '賃金額A
			strFileImage(intNowLine + 18) = Replace(strFileImage(intNowLine + 18), "</賃金額B>", strSetData(intCount).strPayStateItem(11) & "</賃金額B>")              '賃金額B
			strFileImage(intNowLine + 19) = Replace(strFileImage(intNowLine + 19), "</賃金額計>", strSetData(intCount).strPayStateItem(12) & "</賃金額計>")             '賃金額計
			strFileImage(intNowLine + 20) = Replace(strFileImage(intNowLine + 20), "</備考>", strSetData(intCount).strPayStateItem(13) & "</備考>")                     '備考
			
			' Replace changes every occurrence of the tag on the line but never adds or removes
			' lines, so the 24-line stride stays aligned for every row.
			intNowLine = intNowLine + 24
		Next 
		
		'------------------------------------------------------------------------------
		' バッチファイルのアウトプット
		'------------------------------------------------------------------------------
		
		intFileNumber = FreeFile()
		intRetCode = GFlngFileOpen(strFilePath)
		If intRetCode <> 0 Then
			GSLogOut("× SetXML20433_2(" & strFilePath & "）有無異常")
			Exit Function
		End If 
		
		' OpenMode.Output truncates Work.txt, and PrintLine ends each line with a terminator, so
		' the file is rewritten with the same number of lines it was read with.
		FileOpen(intFileNumber, strFilePath, OpenMode.Output)
		For intCount = 0 To UBound(strFileImage) Step 1
			PrintLine(intFileNumber, strFileImage(intCount))
		Next 
		FileClose(intFileNumber)
		
		'------------------------------------------------------------------------------
		' 文字コードの変換（SJIS->JIS)
		'------------------------------------------------------------------------------
		intRetCode = TransFile(1, strFilePath & vbNullChar, strSetFileName & vbNullChar)
		' Mode 1 converts the edited work file back over strSetFileName, the working copy that the
		' caller loads next.
		If intRetCode <> 0 Then
			ErrLogMake(-57, intSinseiNum, "")
			Exit Function
		End If 
		
		'------------------------------------------------------------------------------
		' バッチファイルの削除
		'------------------------------------------------------------------------------
		Kill(strFilePath)
		
		SetPayStatusInfo = 0
		
	End Function
	
	
	''' <summary>
	''' Holds one table row. strPayStateItem is sized to 14 entries by the caller, and its index
	''' order matches the order of the 14 line edits in SetPayStatusInfo.
	''' </summary>
	Private Structure T_PayStateSet
		Dim strPayStateItem() As String '賃金支払状況等2情報データ部分
	End Structure
End Module
