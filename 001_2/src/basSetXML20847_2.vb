Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
''' <summary>
''' Builds one separation certificate and its continuation sheet from one batch data row, files it
''' under set intSinSetNum + 1, and returns 0 on success or -1 on any failure.
''' </summary>
Module basSetXML20847_2
	
	'2013/02/01 Update Start
	Private Const FileID As String = "495000020847030670"
	'2013/02/01 Update End
	Public Function SetXML20847_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		' Running total of the write results; it starts at 0 and every field write adds to it.
		Dim intTempSheetRW As Short
		' Serves two loops, once as the row offset multiplier (cell = base + intLoop * 15) and
		' once, plus 1, as the 1-based row number passed to SetXMLItemAcc2.
		Dim intLoop As Short
		' Created empty when declared; XMLLoad fills it from the working copy, and XMLSave writes
		' this same instance back, so it must stay the object that objXML belongs to.
		Dim XMLDom As New MSXML2.DOMDocument60 'XMLオブジェクト
		
		' Holds the DataRoot node that XMLLoad hands back through its ByRef argument; every write
		' call receives it as the base for its relative path.
		Dim objXML As MSXML2.IXMLDOMNode
		' Reused for the results of the load, the save and the filing; each result is tested right
		' after its call, so none of them carries into the next step.
		Dim retcode As Short
		' Filled only after a successful save, from the working copy's path, and then used both
		' for filing and for the caller's result slot.
		Dim strFileName As String
		' Points at the "_01" working copy, never at the template, so the load, the save and the
		' filing all act on the copy.
		Dim strTempFileName As String
        Dim strXMLDefFile As String
		' Set twice: first to the main sheet prefix, then to the continuation sheet prefix, and
		' every path built after a switch uses the new prefix.
		Dim strXMLNodeBase As String
		
		
		
		' objXML is released on every error exit after the load, so it starts out empty.
		objXML = Nothing
		' Every early Exit Function leaves this -1; only the last line of the success path sets 0.
		SetXML20847_2 = -1
		' Failures are added up, not checked one by one, so a failed write does not stop the
		' writes after it; all of them run and the total is tested once at the end.
		intTempSheetRW = 0
		
		' The template is never written to; e.g. "<app dir>\XML\495000020847030670.xml" is copied
		' to "..._01.xml" and only the copy is filled and saved.
		strXMLDefFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' The working file name is the same on every call and FileCopy overwrites it, so each form
		' must be filed before the next row starts.
		FileCopy(strXMLDefFile, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		' This string must match the FileCopy target above exactly; if one path is changed the
		' other must be changed too, or the load would open a different file than the copy.
		strTempFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		' All field paths below are relative to the DataRoot node returned here, so a load failure
		' must stop before any write.
		retcode = XMLLoad(strTempFileName, "DataRoot", XMLDom, objXML)
		
		' Any nonzero result counts as a failure; no field is written and nothing is saved, so the
		' working file on disk stays a plain copy of the template.
		If retcode <> 0 Then
			' Code -42 marks a load failure; the third argument is left empty, as in every other
			' error call in this function.
			Call ErrLogMake(-42, intSinseiNum, "")
			'帳票ファイル作成に失敗しました！
			Exit Function
		End If
		
		''''「事業所データ」書き込み
		strXMLNodeBase = "A-250046-004_1/"
		' Cells 0 to 2 are not read here; form data starts at cell 3, and each cell is trimmed of
		' leading and trailing spaces before it is written.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(3)), strXMLNodeBase & "被保険者番号/被保険者番号4桁", objXML)
		' The insured number is split over three cells (3, 4, 5), each written to its own element;
		' the values are written as given after trimming, with no length or digit check here.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(4)), strXMLNodeBase & "被保険者番号/被保険者番号6桁", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(5)), strXMLNodeBase & "被保険者番号/被保険者番号CD", objXML)
		' The office number uses the same three-part split as the insured number, in cells 6, 7
		' and 8.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(6)), strXMLNodeBase & "事業所番号/事業所番号4桁", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(7)), strXMLNodeBase & "事業所番号/事業所番号6桁", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(8)), strXMLNodeBase & "事業所番号/事業所番号CD", objXML)
		' The reading of the name comes first (cell 9), then the name itself (cell 10), the same
		' order as the elements.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(9)), strXMLNodeBase & "離職者氏名_フリガナ", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(10)), strXMLNodeBase & "離職者氏名", objXML)
		' The separation date is written as four separate parts (era, year, month, day) from cells
		' 11 to 14, and nothing here checks that they form a valid date.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(11)), strXMLNodeBase & "離職年月日/年号", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(12)), strXMLNodeBase & "離職年月日/年", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(13)), strXMLNodeBase & "離職年月日/月", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(14)), strXMLNodeBase & "離職年月日/日", objXML)
		' The office name and address are cells 15 and 16, and the office phone number that
		' follows is split into three parts in cells 17 to 19.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(15)), strXMLNodeBase & "事業所/名称", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(16)), strXMLNodeBase & "事業所/所在地", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(17)), strXMLNodeBase & "事業所/電話番号/市外局番", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(18)), strXMLNodeBase & "事業所/電話番号/市内局番", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(19)), strXMLNodeBase & "事業所/電話番号/加入者番号", objXML)
		' The postal code is written as two parts from cells 20 and 21, and the address follows in
		' cell 22.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(20)), strXMLNodeBase & "離職者の住所又は居所/郵便番号/配達局番号", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(21)), strXMLNodeBase & "離職者の住所又は居所/郵便番号/町域番号", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(22)), strXMLNodeBase & "離職者の住所又は居所/住所", objXML)
		' The person's phone number uses the same three-part split as the office phone number, in
		' cells 23 to 25.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(23)), strXMLNodeBase & "離職者の住所又は居所/電話番号/市外局番", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(24)), strXMLNodeBase & "離職者の住所又は居所/電話番号/市内局番", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(25)), strXMLNodeBase & "離職者の住所又は居所/電話番号/加入者番号", objXML)
		' The employer block is three cells (26 to 28), and the name is kept as separate upper and
		' lower lines.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(26)), strXMLNodeBase & "事業主/住所", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(27)), strXMLNodeBase & "事業主/氏名_上段", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(28)), strXMLNodeBase & "事業主/氏名_下段", objXML)
		' The day after separation carries only a month and a day (cells 29 and 30), with no era
		' or year.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(29)), strXMLNodeBase & "離職日の翌日/月", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(30)), strXMLNodeBase & "離職日の翌日/日", objXML)
		' The first wage line is a single fixed row under its own group, set apart from the 12-row
		' table below; it takes cells 31 to 40.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(31)), strXMLNodeBase & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(32)), strXMLNodeBase & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(33)), strXMLNodeBase & "賃金支払状況等1/賃金支払基礎日数", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(34)), strXMLNodeBase & "賃金支払状況等1/賃金支払対象期間_開始/月", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(35)), strXMLNodeBase & "賃金支払状況等1/賃金支払対象期間_開始/日", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(36)), strXMLNodeBase & "賃金支払状況等1/賃金支払対象期間_基礎日数", objXML)
		' Amounts A and B and the total are each read from their own cell (37, 38, 39); the total
		' is copied from input, not computed from A and B.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(37)), strXMLNodeBase & "賃金支払状況等1/賃金額A", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(38)), strXMLNodeBase & "賃金支払状況等1/賃金額B", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(39)), strXMLNodeBase & "賃金支払状況等1/賃金額計", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(40)), strXMLNodeBase & "賃金支払状況等1/備考", objXML)
		' Wage table on the first sheet: 12 rows of 15 cells, starting at cell 41 + row * 15. For
		' example, row index 2 uses cells 71 to 85, and the last row uses cells 206 to 220.
		For intLoop = 0 To 11
			' The row number is passed 1-based (intLoop + 1), and the last argument is the leaf
			' element name inside that row.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(41 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/被保険者期間算定対象期間_開始", intLoop + 1, "月", objXML)
			' Each date is a month cell followed by a day cell; for row index 0 the period start
			' is cells 41 and 42, and the end is cells 43 and 44.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(42 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/被保険者期間算定対象期間_開始", intLoop + 1, "日", objXML)
			' For row index 3 the end month and day come from cells 88 and 89 (43 + 45 and 44 +
			' 45).
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(43 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/被保険者期間算定対象期間_終了", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(44 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/被保険者期間算定対象期間_終了", intLoop + 1, "日", objXML)
			' This group has only a month leaf, so it uses one cell where the period groups use
			' two.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(45 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/短期雇用特例被保険者", intLoop + 1, "月", objXML)
			' Single-value items pass the whole row group with the item as the leaf, while dates
			' pass a subgroup with a 月 or 日 leaf; each call must match the template's structure.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(46 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2", intLoop + 1, "賃金支払基礎日数", objXML)
			' The wage payment period uses offsets 6 to 9; for the last row (index 11) its start
			' is cells 212 and 213.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(47 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/賃金支払対象期間_開始", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(48 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/賃金支払対象期間_開始", intLoop + 1, "日", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(49 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/賃金支払対象期間_終了", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(50 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2/賃金支払対象期間_終了", intLoop + 1, "日", objXML)
			' Offset 10 in each row; for row index 1 this reads cell 66.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(51 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2", intLoop + 1, "賃金支払対象期間_基礎日数", objXML)
			' As on the single wage line, A, B and the total come from three separate cells at
			' offsets 11 to 13, and the total is not derived from A and B.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(52 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2", intLoop + 1, "賃金額A", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(53 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2", intLoop + 1, "賃金額B", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(54 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2", intLoop + 1, "賃金額計", objXML)
			' Offset 14 is the last cell of a row, so the next row's first cell follows right
			' after it; for row index 0 that is cell 55, and row index 1 starts at 56.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(55 + intLoop * 15)), strXMLNodeBase & "賃金支払状況等2", intLoop + 1, "備考", objXML)
		Next 
		' Cell 221 follows directly after the last wage row (220); changing the row count or width
		' would shift every cell read below.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(221)), strXMLNodeBase & "賃金に関する特記事項", objXML)
		' Cells 222 onward keep the element order of the form, one cell per element, up to cell
		' 249.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(222)), strXMLNodeBase & "離職者署名", objXML)
		' The creation date is four parts in cells 223 to 226, with the same era, year, month and
		' day split as the separation date.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(223)), strXMLNodeBase & "社会保険労務士記載欄/作成年月日/年号", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(224)), strXMLNodeBase & "社会保険労務士記載欄/作成年月日/年", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(225)), strXMLNodeBase & "社会保険労務士記載欄/作成年月日/月", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(226)), strXMLNodeBase & "社会保険労務士記載欄/作成年月日/日", objXML)
		' Cell 227 fills the agent display element, and the name that follows comes from cell 228.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(227)), strXMLNodeBase & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(228)), strXMLNodeBase & "社会保険労務士記載欄/氏名", objXML)
		' Three-part phone split again, from cells 229 to 231; the note field after it is cell
		' 232.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(229)), strXMLNodeBase & "社会保険労務士記載欄/電話番号/市外局番", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(230)), strXMLNodeBase & "社会保険労務士記載欄/電話番号/市内局番", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(231)), strXMLNodeBase & "社会保険労務士記載欄/電話番号/加入者番号", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(232)), strXMLNodeBase & "社会保険労務士記載欄/付記欄", objXML)
		' Each separation-reason choice is its own element, so choices are written one by one and
		' not as a single code.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(233)), strXMLNodeBase & "離職理由/事業主記入欄/選択1_1", objXML)
		' Each choice cell is written even when empty after trimming; this code does not skip
		' blank choices.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(234)), strXMLNodeBase & "離職理由/事業主記入欄/選択1_2", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(235)), strXMLNodeBase & "離職理由/事業主記入欄/選択2", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(236)), strXMLNodeBase & "離職理由/事業主記入欄/選択3_1", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(237)), strXMLNodeBase & "離職理由/事業主記入欄/選択3_2", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(238)), strXMLNodeBase & "離職理由/事業主記入欄/選択3_3", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(239)), strXMLNodeBase & "離職理由/事業主記入欄/選択3_4", objXML)
		' Choices 4_1 to 4_3_2 read cells 240 to 243 in order.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(240)), strXMLNodeBase & "離職理由/事業主記入欄/選択4_1", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(241)), strXMLNodeBase & "離職理由/事業主記入欄/選択4_2", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(242)), strXMLNodeBase & "離職理由/事業主記入欄/選択4_3_1", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(243)), strXMLNodeBase & "離職理由/事業主記入欄/選択4_3_2", objXML)
		' Choices 5_1_1 to 5_1_6 read cells 244 to 249; the next write takes 5_1_7 from cell 479,
		' far out of sequence, and then reading resumes at cell 250.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(244)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_1_1", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(245)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_1_2", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(246)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_1_3", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(247)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_1_4", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(248)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_1_5", objXML)
		' Because 5_1_7 sits between 249 and 250 in element order but comes from cell 479,
		' inserting cells in the input row would shift this mapping apart from the rest.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(249)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_1_6", objXML)
		'2015/09/29 項目追加
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(479)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_1_7", objXML)
		'2015/09/29 追加ここまで
		
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(250)), strXMLNodeBase & "離職理由/事業主記入欄/選択5_2", objXML)
		' Choice 6 is cell 251, and the retirement-age group then takes cells 252 to 255 in order.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(251)), strXMLNodeBase & "離職理由/事業主記入欄/選択6", objXML)
		' The retirement-age group has four elements, each from its own cell (252 to 255); the
		' last one holds free text for other reasons.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(252)), strXMLNodeBase & "離職理由/定年/定年_年齢", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(253)), strXMLNodeBase & "離職理由/定年/継続雇用希望の有無", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(254)), strXMLNodeBase & "離職理由/定年/継続雇用希望者_離職理由", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(255)), strXMLNodeBase & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", objXML)
		'2015/09/29 項目追加
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(480)), strXMLNodeBase & "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", objXML)
		' This block reads cells 480 to 487 in order, right after the 479 cell used earlier; the
		' input row must therefore hold at least 489 cells, since cell 488 is read below.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(481)), strXMLNodeBase & "離職理由/雇用期間到来/雇用期間到来_通算契約期間", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(482)), strXMLNodeBase & "離職理由/雇用期間到来/雇用期間到来_契約更新回数", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(483)), strXMLNodeBase & "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(484)), strXMLNodeBase & "離職理由/雇用期間到来/当初_上限到来による離職当否", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(485)), strXMLNodeBase & "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(486)), strXMLNodeBase & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", objXML)
		' After cell 487 the reading goes back to the main run at cell 256 for the contract expiry
		' group.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(487)), strXMLNodeBase & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", objXML)
		'2015/09/29 追加ここまで
		
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(256)), strXMLNodeBase & "離職理由/契約期間満了/派遣労働者の選択", objXML)
		' Cell 256 carries the dispatched-worker choice; the regular-worker items then follow in
		' cells 257 to 262.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(257)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_1回の契約期間", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(258)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_通算契約期間", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(259)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_契約更新回数", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(260)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(261)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", objXML)
		' The next write takes one element from cell 488, again out of sequence, before reading
		' resumes at cell 263.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(262)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", objXML)
		'2015/09/29 項目追加
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(488)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", objXML)
		'2015/09/29 追加ここまで
		
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(263)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", objXML)
		' The non-regular worker items use cells 264 to 270 and mirror the regular ones, except
		' for the extra dispatch instruction choice in cell 270.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(264)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(265)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者以外_通算契約期間", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(266)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者以外_契約更新回数", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(267)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(268)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(269)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(270)), strXMLNodeBase & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", objXML)
		' Cell 271 is free text under the voluntary or recommended retirement group.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(271)), strXMLNodeBase & "離職理由/希望退職又は退職勧奨_その他_具体的理由", objXML)
		' The workplace circumstance items take cells 272 to 274, and the general other-reason
		' text takes cell 275.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(272)), strXMLNodeBase & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(273)), strXMLNodeBase & "離職理由/職場における事情/事業所移転により通勤困難_所在地", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(274)), strXMLNodeBase & "離職理由/職場における事情/その他_具体的理由", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(275)), strXMLNodeBase & "離職理由/その他_具体的理由", objXML)
		'2015/09/29 項目変更
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(276)), strXMLNodeBase & "具体的事情記載欄_事業主用", objXML)
		'2015/09/29 変更ここまで
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(277)), strXMLNodeBase & "離職者本人の判断/離職理由に異議の有無", objXML)
		' Cell 278 is the last one read for the main sheet; the continuation sheet starts at 279.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(278)), strXMLNodeBase & "離職者本人の判断/署名欄", objXML)
		
		''''「続紙」書き込み
		strXMLNodeBase = "A-250046-004_2/"
		' The continuation sheet reads its own identity cells (279 to 293) and does not reuse
		' cells 3 to 14, so the two sheets can differ if the input differs.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(279)), strXMLNodeBase & "続紙_被保険者番号/被保険者番号4桁", objXML)
		' The continuation sheet's identity fields repeat the main sheet's layout with a 続紙_
		' prefix on each element name, in cells 279 to 290.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(280)), strXMLNodeBase & "続紙_被保険者番号/被保険者番号6桁", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(281)), strXMLNodeBase & "続紙_被保険者番号/被保険者番号CD", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(282)), strXMLNodeBase & "続紙_事業所番号/事業所番号4桁", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(283)), strXMLNodeBase & "続紙_事業所番号/事業所番号6桁", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(284)), strXMLNodeBase & "続紙_事業所番号/事業所番号CD", objXML)
		' The name reading and the name come from cells 285 and 286.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(285)), strXMLNodeBase & "続紙_離職者氏名_フリガナ", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(286)), strXMLNodeBase & "続紙_離職者氏名", objXML)
		' The separation date is again four parts, from cells 287 to 290.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(287)), strXMLNodeBase & "続紙_離職年月日/年号", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(288)), strXMLNodeBase & "続紙_離職年月日/年", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(289)), strXMLNodeBase & "続紙_離職年月日/月", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(290)), strXMLNodeBase & "続紙_離職年月日/日", objXML)
		' Only the employer block (cells 291 to 293) follows the identity fields; the continuation
		' sheet has no office name, address or phone elements.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(291)), strXMLNodeBase & "続紙_事業主/住所", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(292)), strXMLNodeBase & "続紙_事業主/氏名_上段", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(293)), strXMLNodeBase & "続紙_事業主/氏名_下段", objXML)
		' Same 12 x 15 layout as the first sheet, starting at 294: row index 11 uses cells 459 to
		' 473, and cell 474 follows.
		For intLoop = 0 To 11
			' The table base is 294 instead of 41; row index 0 reads cells 294 to 308, and row
			' index 5 starts at 369.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(294 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(295 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", intLoop + 1, "日", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(296 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(297 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", intLoop + 1, "日", objXML)
			' As on the main sheet, this group is written with only a month leaf, so it takes one
			' cell (offset 4).
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(298 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/短期雇用特例被保険者", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(299 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2", intLoop + 1, "賃金支払基礎日数", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(300 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/賃金支払対象期間_開始", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(301 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/賃金支払対象期間_開始", intLoop + 1, "日", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(302 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/賃金支払対象期間_終了", intLoop + 1, "月", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(303 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2/賃金支払対象期間_終了", intLoop + 1, "日", objXML)
			' Offsets 10 to 14 match the main sheet's table; the total at offset 13 is again taken
			' from input, not computed.
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(304 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2", intLoop + 1, "賃金支払対象期間_基礎日数", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(305 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2", intLoop + 1, "賃金額A", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(306 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2", intLoop + 1, "賃金額B", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(307 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2", intLoop + 1, "賃金額計", objXML)
			intTempSheetRW = intTempSheetRW + SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(308 + intLoop * 15)), strXMLNodeBase & "続紙_賃金支払状況等2", intLoop + 1, "備考", objXML)
		Next 
		' Cell 474 follows right after the last table row (459 to 473).
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(474)), strXMLNodeBase & "続紙_賃金に関する特記事項", objXML)
		' The continuation sheet has only the note field from the agent section, taken from cell
		' 475.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(475)), strXMLNodeBase & "続紙_社会保険労務士記載欄/付記欄", objXML)
		
		'2015/09/29 項目追加
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(476)), strXMLNodeBase & "check_flg", objXML)
		' The three check flags come from cells 476 to 478 and are written as trimmed text, with
		' no check of their value here.
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(477)), strXMLNodeBase & "check_flg2", objXML)
		intTempSheetRW = intTempSheetRW + SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(478)), strXMLNodeBase & "check_flg3", objXML)
		'2015/09/29 追加ここまで
		
		''''書き込み失敗
		If intTempSheetRW <> 0 Then
			' Code -40 is logged once, however many writes failed.
			Call ErrLogMake(-40, intSinseiNum, "")
			'帳票への書込みに失敗しました！
			objXML = Nothing
			' The document is released before leaving, so the working file is not left tied to a
			' live DOM.
			XMLDom = Nothing
			' On this path the working file was never saved, so on disk it is still the unfilled
			' template copy.
			Exit Function
		End If
		
		'XMLの上書き保存（保存形式：XMLのみ）
		retcode = XMLSave(strTempFileName, XMLDom)
		
		' A save failure is logged with its own code (-46), apart from a write failure (-40), so
		' the two can be told apart in the log.
		If retcode <> 0 Then
			' Unlike a write failure, this exit can leave a partly written file, depending on how
			' XMLSave fails.
			Call ErrLogMake(-46, intSinseiNum, "")
			'帳票ファイル作成に失敗しました！（保存失敗）
			objXML = Nothing
			' Both references are dropped on this exit too, as on the write-failure exit.
			XMLDom = Nothing
			' The return value is still -1 here, so the caller sees the save failure as a plain
			' failure.
			Exit Function
		End If
		
		' This name is what gets filed and handed back to the caller.
		strFileName = GetFileName(strTempFileName)
		
		'続紙の場合は (intSinSetNum + 1)に設定
		retcode = AppointSetFolder(strTempFileName, intSinSetNum + 1, strFileName)
		' A filing failure is logged as -41; the saved working copy stays in the XML folder until
		' the next call overwrites it.
		If retcode <> 0 Then
			' Code -41 marks a filing failure; strSinseiUnit is not changed on this path.
			Call ErrLogMake(-41, intSinseiNum, "")
			' The node reference is dropped before the document, the same order used on every
			' other exit.
			objXML = Nothing
			XMLDom = Nothing
			' Leaving here keeps the return value at -1, even though the form was saved.
			Exit Function
		End If
		' The caller gets the file name only after the save and the filing have both succeeded, so
		' slot 0 is never left pointing at an unfiled form.
		strSinseiUnit.strTempFileName(0) = strFileName
		
		' The set number in this message matches the folder number passed to AppointSetFolder.
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Both references are dropped before the return value is set, in the same order as on the
		' error exits.
		objXML = Nothing
		' After this line the working file is no longer held by any DOM reference.
		XMLDom = Nothing
		' The only path that returns 0: loaded, fully written, saved and filed.
		SetXML20847_2 = 0
		
	End Function
End Module
