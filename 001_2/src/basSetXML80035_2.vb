' Builds one XML application file for a resignation certificate, with a main sheet and a
' continuation sheet, from a single parsed input row. The function copies a template XML from the
' application's XML folder to a working file and loads it. It then writes each trimmed cell of
' strFileLineData.strFileCellData to a fixed element path below the loaded parent node, first
' under the A-250046-004_1 prefix and then under A-250046-004_2. Results from every writer are
' summed and checked only once all items are written; after that the document is saved, the
' working file goes to basIkkatuRun.AppointSetFolder for the current set, and its name is stored
' back into strSinseiUnit. Each handled failure point logs its own code through
' basErrLogMake.ErrLogMake and returns -1, and only the complete path returns 0.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetXML80035_2
	' XML作成（雇用保険被保険者離職証明書[主]495008680035800351）
	' 　　　　　（雇用保険被保険者離職証明書続紙[従]715376290035600351）
	' 入力    ：strFileLineData
	'         ：intSinSetNum
	'         ：strSinseiUnit
	' 参照渡し：
	' 返し値  ：0=正常終了、0以外=異常終了
	
	Private Const FileID As String = "495008680035800351"
	
	''' <summary>
	''' Cells are read by fixed index up to 488, so strFileCellData must hold at least 489 elements
	''' (0 to 488). intSinSetNum is the zero-based set index and is used as intSinSetNum + 1
	''' wherever a set number is shown or passed on. strSinseiUnit changes only on success, when
	''' strTempFileName(0) receives the generated file name.
	''' </summary>
	Function SetXML80035_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		Dim intVal As Short
		' Running sum of the return values of every SetXMLItemWrite and SetXMLItemAcc2 call; a
		' nonzero total at the end is treated as a write failure.
		Dim intCntno As Short
		' Row index 0 to 11 of the two repeated wage tables; it sets both the cell offset and the
		' 1-based row number passed to SetXMLItemAcc2.
		Dim intNum As Short
		Dim i As Short
		
		Dim strKey As String
		' Path of the working copy; this one path is loaded, saved and then passed to the folder
		' step.
		Dim strTempFile As String
		' File name of the working copy as returned by basIkkatuRun.GetFileName, handed to
		' AppointSetFolder and later stored for the caller.
		Dim strInsNo As String
		
		Dim strtmp As String
		
		' Created here and filled by basXMLAccess.XMLLoad; this is the document that
		' basXMLAccess.XMLSave later writes back.
		Dim objDom As New MSXML2.DOMDocument60
		Dim objParentNode As MSXML2.IXMLDOMNode
		
		objParentNode = Nothing
		' Set to -1 first so that every early exit returns failure with no further assignment,
		' including the load failure and the error label; only the success path overwrites it with
		' 0.
		SetXML80035_2 = -1
		intCntno = 0
		
        ' 保険者指定ファイルをコピーし、作業用ファイルを作成
        strtmp = My.Application.Info.DirectoryPath & "\XML\495008680035800351.xml"
        ' Values are written only into the copy, so the template stays unchanged for the next row.
        ' The copy always has the same _01 name, so every call works on that one path.
        FileCopy(strtmp, My.Application.Info.DirectoryPath & "\XML\495008680035800351_01.xml")

        ' Same path as the copy target above; the two strings must stay in step or the load would
        ' read a different file.
        strTempFile = My.Application.Info.DirectoryPath & "\XML\495008680035800351_01.xml"

        ' Loads the working copy using the element name DataRoot and returns, through
        ' objParentNode, the node from which all relative item paths such as A-250046-004_1/...
        ' are resolved.
        intVal = basXMLAccess.XMLLoad(strTempFile, "DataRoot", objDom, objParentNode)
		If intVal <> 0 Then
            ' The logger gets the module-level counter basIkkatuRun.intSinseiNum, not this
            ' function's set parameter; every error call below does the same.
            Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum)

            ' Returns the -1 set at the start; nothing has been written to the document yet.
            Exit Function
        End If
		
		' Prefix for every main-sheet item; each written path is this prefix plus a field path,
		' for example A-250046-004_1/被保険者番号/被保険者番号4桁.
		strKey = "A-250046-004_1/"
		
		'被保険者番号/被保険者番号4桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strKey & "被保険者番号/被保険者番号4桁", objParentNode)
		'被保険者番号/被保険者番号6桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strKey & "被保険者番号/被保険者番号6桁", objParentNode)
		'被保険者番号/被保険者番号CD
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strKey & "被保険者番号/被保険者番号CD", objParentNode)
		'事業所番号/事業所番号4桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strKey & "事業所番号/事業所番号4桁", objParentNode)
		'事業所番号/事業所番号6桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strKey & "事業所番号/事業所番号6桁", objParentNode)
		'事業所番号/事業所番号CD
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strKey & "事業所番号/事業所番号CD", objParentNode)
		'離職者氏名_フリガナ
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strKey & "離職者氏名_フリガナ", objParentNode)
		'離職者氏名
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strKey & "離職者氏名", objParentNode)
		'離職年月日/年号
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strKey & "離職年月日/年号", objParentNode)
		'離職年月日/年
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strKey & "離職年月日/年", objParentNode)
		'離職年月日/月
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strKey & "離職年月日/月", objParentNode)
		'離職年月日/日
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strKey & "離職年月日/日", objParentNode)
		'事業所/名称
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strKey & "事業所/名称", objParentNode)
		'事業所/所在地
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strKey & "事業所/所在地", objParentNode)
		'事業所/電話番号/市外局番
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strKey & "事業所/電話番号/市外局番", objParentNode)
		'事業所/電話番号/市内局番
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strKey & "事業所/電話番号/市内局番", objParentNode)
		'事業所/電話番号/加入者番号
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strKey & "事業所/電話番号/加入者番号", objParentNode)
		'離職者の住所又は居所/郵便番号/配達局番号
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strKey & "離職者の住所又は居所/郵便番号/配達局番号", objParentNode)
		'離職者の住所又は居所/郵便番号/町域番号
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strKey & "離職者の住所又は居所/郵便番号/町域番号", objParentNode)
		'離職者の住所又は居所/住所
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strKey & "離職者の住所又は居所/住所", objParentNode)
		'離職者の住所又は居所/電話番号/市外局番
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strKey & "離職者の住所又は居所/電話番号/市外局番", objParentNode)
		'離職者の住所又は居所/電話番号/市内局番
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strKey & "離職者の住所又は居所/電話番号/市内局番", objParentNode)
		'離職者の住所又は居所/電話番号/加入者番号
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strKey & "離職者の住所又は居所/電話番号/加入者番号", objParentNode)
		'事業主/住所
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strKey & "事業主/住所", objParentNode)
		'事業主/氏名_上段
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strKey & "事業主/氏名_上段", objParentNode)
		'事業主/氏名_下段
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strKey & "事業主/氏名_下段", objParentNode)
		
		' Cells 3 to 28 above map one to one onto the header fields. Cells 29 to 40 continue that
		' sequence, here for the next-day date and then the single first wage-status block.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strKey & "離職日の翌日/月", objParentNode)
		
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strKey & "離職日の翌日/日", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strKey & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strKey & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strKey & "賃金支払状況等1/賃金支払基礎日数", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strKey & "賃金支払状況等1/賃金支払対象期間_開始/月", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strKey & "賃金支払状況等1/賃金支払対象期間_開始/日", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strKey & "賃金支払状況等1/賃金支払対象期間_基礎日数", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strKey & "賃金支払状況等1/賃金額A", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strKey & "賃金支払状況等1/賃金額B", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strKey & "賃金支払状況等1/賃金額計", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strKey & "賃金支払状況等1/備考", objParentNode)
		
		' Twelve rows of fifteen cells each: row intNum runs from cell 41 + intNum * 15 to 55 +
		' intNum * 15. For intNum = 0 that is cells 41 to 55 as row 1; for intNum = 11 it is cells
		' 206 to 220 as row 12, which is why the next single item reads cell 221.
		For intNum = 0 To 11
			' SetXMLItemAcc2 takes the base path, the 1-based row number CShort(intNum + 1) and a
			' leaf name as separate arguments, so one base path reaches a different repeated row
			' on each pass. The leading 2 is passed unchanged to every call.
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(41 + (intNum * 15))), strKey & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + (intNum * 15))), strKey & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + (intNum * 15))), strKey & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (intNum * 15))), strKey & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (intNum * 15))), strKey & "賃金支払状況等2/短期雇用特例被保険者", CShort(intNum + 1), "月", objParentNode)
			' Here the base path stops at 賃金支払状況等2 and the field itself is the leaf name. The date
			' items above instead put the date part, 月 or 日, as the leaf under a period element.
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (intNum * 15))), strKey & "賃金支払状況等2", CShort(intNum + 1), "賃金支払基礎日数", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (intNum * 15))), strKey & "賃金支払状況等2/賃金支払対象期間_開始", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (intNum * 15))), strKey & "賃金支払状況等2/賃金支払対象期間_開始", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (intNum * 15))), strKey & "賃金支払状況等2/賃金支払対象期間_終了", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (intNum * 15))), strKey & "賃金支払状況等2/賃金支払対象期間_終了", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (intNum * 15))), strKey & "賃金支払状況等2", CShort(intNum + 1), "賃金支払対象期間_基礎日数", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (intNum * 15))), strKey & "賃金支払状況等2", CShort(intNum + 1), "賃金額A", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (intNum * 15))), strKey & "賃金支払状況等2", CShort(intNum + 1), "賃金額B", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (intNum * 15))), strKey & "賃金支払状況等2", CShort(intNum + 1), "賃金額計", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (intNum * 15))), strKey & "賃金支払状況等2", CShort(intNum + 1), "備考", objParentNode)
		Next intNum
		
		' Resumes the flat one-cell-per-item mapping directly after the last table cell, 220.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strKey & "賃金に関する特記事項", objParentNode)
		
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strKey & "離職者署名", objParentNode)
		
		' Cells 223 to 232 fill the preparer section in order: creation date as era, year, month
		' and day, then the agent indicator, name, three phone parts and a note.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), strKey & "社会保険労務士記載欄/作成年月日/年号", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), strKey & "社会保険労務士記載欄/作成年月日/年", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), strKey & "社会保険労務士記載欄/作成年月日/月", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), strKey & "社会保険労務士記載欄/作成年月日/日", objParentNode)
		
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), strKey & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objParentNode)
		
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), strKey & "社会保険労務士記載欄/氏名", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), strKey & "社会保険労務士記載欄/電話番号/市外局番", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), strKey & "社会保険労務士記載欄/電話番号/市内局番", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), strKey & "社会保険労務士記載欄/電話番号/加入者番号", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), strKey & "社会保険労務士記載欄/付記欄", objParentNode)
		
		' Employer-entered reason selections take consecutive cells 233 to 251, apart from the one
		' item below that reads a cell from the end of the record.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), strKey & "離職理由/事業主記入欄/選択1_1", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), strKey & "離職理由/事業主記入欄/選択1_2", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), strKey & "離職理由/事業主記入欄/選択2", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), strKey & "離職理由/事業主記入欄/選択3_1", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(237)), strKey & "離職理由/事業主記入欄/選択3_2", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(238)), strKey & "離職理由/事業主記入欄/選択3_3", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), strKey & "離職理由/事業主記入欄/選択3_4", objParentNode)
		
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), strKey & "離職理由/事業主記入欄/選択4_1", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), strKey & "離職理由/事業主記入欄/選択4_2", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), strKey & "離職理由/事業主記入欄/選択4_3_1", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), strKey & "離職理由/事業主記入欄/選択4_3_2", objParentNode)
		
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(244)), strKey & "離職理由/事業主記入欄/選択5_1_1", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(245)), strKey & "離職理由/事業主記入欄/選択5_1_2", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), strKey & "離職理由/事業主記入欄/選択5_1_3", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), strKey & "離職理由/事業主記入欄/選択5_1_4", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), strKey & "離職理由/事業主記入欄/選択5_1_5", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), strKey & "離職理由/事業主記入欄/選択5_1_6", objParentNode)
        ' Reads cell 479, which lies after the last continuation-sheet cell 478, so record order
        ' and write order differ here; the next line returns to cell 250.
        intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(479)), strKey & "離職理由/事業主記入欄/選択5_1_7", objParentNode)
        intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), strKey & "離職理由/事業主記入欄/選択5_2", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), strKey & "離職理由/事業主記入欄/選択6", objParentNode)
		' Cells 252 to 255 hold the retirement-age items and follow straight on from cell 251.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strKey & "離職理由/定年/定年_年齢", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strKey & "離職理由/定年/継続雇用希望の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strKey & "離職理由/定年/継続雇用希望者_離職理由", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strKey & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", objParentNode)
		' Cells 480 to 487 also come from the end of the record. They are written between the
		' retirement-age items (252 to 255) and the contract-expiry items, which start at cell
		' 256.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(480)), strKey & "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(481)), strKey & "離職理由/雇用期間到来/雇用期間到来_通算契約期間", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(482)), strKey & "離職理由/雇用期間到来/雇用期間到来_契約更新回数", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(483)), strKey & "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(484)), strKey & "離職理由/雇用期間到来/当初_上限到来による離職当否", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(485)), strKey & "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(486)), strKey & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(487)), strKey & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", objParentNode)
		' Contract-expiry items run from cell 256 to 270 in order, except for the single item
		' taken from cell 488 below.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strKey & "離職理由/契約期間満了/派遣労働者の選択", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strKey & "離職理由/契約期間満了/常用労働者_1回の契約期間", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strKey & "離職理由/契約期間満了/常用労働者_通算契約期間", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strKey & "離職理由/契約期間満了/常用労働者_契約更新回数", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strKey & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strKey & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strKey & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", objParentNode)
        ' Cell 488, the highest index read in this function, is written between cells 262 and 263.
        intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(488)), strKey & "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", objParentNode)
        intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strKey & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strKey & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strKey & "離職理由/契約期間満了/常用労働者以外_通算契約期間", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strKey & "離職理由/契約期間満了/常用労働者以外_契約更新回数", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strKey & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strKey & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strKey & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), strKey & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), strKey & "離職理由/希望退職又は退職勧奨_その他_具体的理由", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), strKey & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), strKey & "離職理由/職場における事情/事業所移転により通勤困難_所在地", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), strKey & "離職理由/職場における事情/その他_具体的理由", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), strKey & "離職理由/その他_具体的理由", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), strKey & "具体的事情記載欄_事業主用", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), strKey & "離職者本人の判断/離職理由に異議の有無", objParentNode)
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), strKey & "離職者本人の判断/署名欄", objParentNode)
		
		
        ' Switches to the continuation-sheet prefix. Its field names also carry 続紙_ inside the
        ' path, giving for example A-250046-004_2/続紙_被保険者番号/被保険者番号4桁. Cells 279 to 293 repeat the
        ' main sheet's identity, date and employer fields.
        strKey = "A-250046-004_2/"
			
		'被保険者番号/被保険者番号4桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), strKey & "続紙_被保険者番号/被保険者番号4桁", objParentNode)
		'被保険者番号/被保険者番号6桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), strKey & "続紙_被保険者番号/被保険者番号6桁", objParentNode)
		'被保険者番号/被保険者番号CD
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), strKey & "続紙_被保険者番号/被保険者番号CD", objParentNode)
		'事業所番号/事業所番号4桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), strKey & "続紙_事業所番号/事業所番号4桁", objParentNode)
		'事業所番号/事業所番号6桁
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), strKey & "続紙_事業所番号/事業所番号6桁", objParentNode)
		'事業所番号/事業所番号CD
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), strKey & "続紙_事業所番号/事業所番号CD", objParentNode)
		'離職者氏名_フリガナ
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), strKey & "続紙_離職者氏名_フリガナ", objParentNode)
		'離職者氏名
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), strKey & "続紙_離職者氏名", objParentNode)
		'離職年月日/年号
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), strKey & "続紙_離職年月日/年号", objParentNode)
		'離職年月日/年
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), strKey & "続紙_離職年月日/年", objParentNode)
		'離職年月日/月
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), strKey & "続紙_離職年月日/月", objParentNode)
		'離職年月日/日
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), strKey & "続紙_離職年月日/日", objParentNode)
		'事業主/住所
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), strKey & "続紙_事業主/住所", objParentNode)
		'事業主/氏名_上段
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), strKey & "続紙_事業主/氏名_上段", objParentNode)
		'事業主/氏名_下段
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), strKey & "続紙_事業主/氏名_下段", objParentNode)
		
		
		
		' Same fifteen-cell row layout as the main-sheet table, but starting at cell 294: row
		' intNum uses cells 294 + intNum * 15 to 308 + intNum * 15. So intNum = 11 ends at cell
		' 473 and the next item reads cell 474. The continuation sheet has no counterpart to the
		' first wage block written from cells 31 to 40.
		For intNum = 0 To 11
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(296 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(297 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(298 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/短期雇用特例被保険者", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(299 + (intNum * 15))), strKey & "続紙_賃金支払状況等2", CShort(intNum + 1), "賃金支払基礎日数", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(300 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/賃金支払対象期間_開始", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(301 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/賃金支払対象期間_開始", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(302 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/賃金支払対象期間_終了", CShort(intNum + 1), "月", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(303 + (intNum * 15))), strKey & "続紙_賃金支払状況等2/賃金支払対象期間_終了", CShort(intNum + 1), "日", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(304 + (intNum * 15))), strKey & "続紙_賃金支払状況等2", CShort(intNum + 1), "賃金支払対象期間_基礎日数", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(305 + (intNum * 15))), strKey & "続紙_賃金支払状況等2", CShort(intNum + 1), "賃金額A", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(306 + (intNum * 15))), strKey & "続紙_賃金支払状況等2", CShort(intNum + 1), "賃金額B", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(307 + (intNum * 15))), strKey & "続紙_賃金支払状況等2", CShort(intNum + 1), "賃金額計", objParentNode)
			intCntno = intCntno + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(308 + (intNum * 15))), strKey & "続紙_賃金支払状況等2", CShort(intNum + 1), "備考", objParentNode)
		Next intNum
		
		' Cells 474 and 475 close the continuation-sheet fields before the three flag cells.
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(474)), strKey & "続紙_賃金に関する特記事項", objParentNode)
		
		intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(475)), strKey & "続紙_社会保険労務士記載欄/付記欄", objParentNode)
		
		'提出用
        intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(476)), strKey & "check_flg", objParentNode)

        ' Like check_flg above, check_flg2 and check_flg3 take cells 477 and 478 after Trim only;
        ' this function does not check their content.
        intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(477)), strKey & "check_flg2", objParentNode)

        intCntno = intCntno + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(478)), strKey & "check_flg3", objParentNode)

        ' Checked only once, after all items. A failing write does not stop later writes, but a
        ' nonzero sum skips the save and the folder step, leaves strSinseiUnit unchanged and
        ' returns -1 through the error label.
        If intCntno <> 0 Then
			
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum)
            GoTo Err_SetXML_495008680035800351
        End If
		
		'作業用ファイルを書き出し
		intVal = basXMLAccess.XMLSave(strTempFile, objDom)
		' A failed save also skips the folder step, so AppointSetFolder is never called for this
		' set.
		If intVal <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum)
			
			GoTo Err_SetXML_495008680035800351
		End If
		
		'保険者指定ファイルを、一括申請用フォルダへ移動
		'一括申請用ファイル名を取得(XMLファイル名(拡張子なし))
		strInsNo = basIkkatuRun.GetFileName(strTempFile)
		' Must follow the save so that the file handed over holds the written items rather than
		' the bare template copy. The set number is 1-based here: with intSinSetNum = 0 the file
		' goes to set 1.
		intVal = basIkkatuRun.AppointSetFolder(strTempFile, CShort(intSinSetNum + 1), strInsNo)
		
		If intVal <> 0 Then
			
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum)
			GoTo Err_SetXML_495008680035800351
		End If
		
		'一括申請用ファイル名を取得
		strSinseiUnit.strTempFileName(0) = strInsNo
		
		'「※※※　XML作成（雇用保険被保険者離職証明書[主]495008680035800351）完了　※※※」
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		'変数解放
		objParentNode = Nothing
		objDom = Nothing

        ' The only assignment of 0 to the return value; every other exit keeps the initial -1.
        SetXML80035_2 = 0
		Exit Function
		
' Reached after the item, save and folder failures, each of which has already logged its own code.
' Only the two DOM references are released here, and the function ends with the -1 set at the
' start.
Err_SetXML_495008680035800351: 
		
		'変数解放
		objParentNode = Nothing
		objDom = Nothing
		
	End Function
End Module
