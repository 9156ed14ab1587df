' Fills a separation-certificate application XML from one parsed input line and passes the
' finished file to the batch folder for its set. SetXML20660_2 copies the template named by FileID
' into a working file in the application's XML folder, loads it through basXMLAccess.XMLLoad, and
' writes each trimmed cell of strFileLineData into an element addressed by a path under
' CurrentNode. Every write result is added into intSeqNo and checked once after the last write, so
' all items are attempted before a write failure is reported. Only after that check passes is the
' document saved, copied by basIkkatuRun.AppointSetFolder, and its name stored in the caller's
' ikkatuFileSetUnit.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' The module keeps no state of its own; the method works only from its parameters, the FileID
''' constant and the basIkkatuRun members it reads.
''' </summary>
Module basSetXML20660_2
	
	' ********************************************************************************
	'   機能: 離職証明書 申請書XMLファイル作成
	'
	'  戻り値: 0  - 成功
	'         -1  - 失敗
	' ********************************************************************************
	
	Private Const FileID As String = "495000020660030311"
	
	''' <summary>
	''' Returns 0 only when the load, every item write, the save and the folder copy all succeed;
	''' each earlier exit keeps the -1 preset below and logs its own code: -42 for load, -40 for
	''' item writes, -46 for save, -41 for the folder copy. strFileCellData must hold indices 3
	''' through 488, since all of them are read. intSinSetNum is zero-based here: the folder copy
	''' and the completion log both receive intSinSetNum + 1.
	''' </summary>
	Function SetXML20660_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
		
		' Running total of every SetXMLItemWrite and SetXMLItemAcc2 result; any nonzero total is
		' treated as a failure, so a new field is only checked if its result is added here too.
		Dim intSeqNo As Short
		' Receives the status of the load, save and folder-copy steps, each compared with 0 right
		' after its call.
		Dim intRet As Short
		
		' Created here, filled by XMLLoad, and released by setting it to Nothing on every exit
		' after the load succeeds.
		Dim DomDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		
		' Base node for every item path below; it starts as Nothing and is handed to XMLLoad along
		' with the root name DataRoot before any write uses it.
		Dim CurrentNode As MSXML2.IXMLDOMNode
		Dim strBaseFileName As String 'コピー元ファイル名
		Dim strNewFileName As String 'コピー先ファイル名
		' Receives what GetFileName returns for the working file; the same value goes to
		' AppointSetFolder and into strSinseiUnit.
		Dim strWork_FileName As String 'コピー先ファイル名
		' Prefix added to every item path; it holds the first-page group for the first block and
		' is switched to the second-page group partway down, so a field's position relative to
		' that switch decides its page.
		Dim strBaseGroup As String
		' Row counter for the two 12-row loops; also supplies the one-based row number i + 1.
		Dim i As Short
		
		CurrentNode = Nothing
		' Preset to failure so every Exit Function before the final assignment returns -1.
		SetXML20660_2 = -1
		
		'基となるコピーするファイル名
		strBaseFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		'ここでコピー先のファイル名を決定する
		FileCopy(strBaseFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		' The working name is built the same way as the FileCopy target, so every call writes to
		' one fixed path in the XML folder; the template itself is only a copy source and is never
		' loaded or saved.
		strNewFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'雛形XMLファイルのﾛｰﾄﾞ
		intRet = basXMLAccess.XMLLoad(strNewFileName, "DataRoot", DomDoc, CurrentNode)
		' A load failure is logged as -42 and returns before any cell is read. All error logs use
		' basIkkatuRun.intSinseiNum, not the intSinSetNum parameter.
		If intRet <> 0 Then
			'   申請書XML作成エラー
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		
		' The check after the last write relies on this starting value of 0.
		intSeqNo = 0
		' First-page group; every item from here to the prefix change is written under it.
		strBaseGroup = "A-250046-004_1/"
		
		
		' Columns 0 to 2 are not read here; the first page starts at column 3 and runs in order to
		' column 40, each value passed through VB.Trim before writing.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(3)), strBaseGroup & "被保険者番号/被保険者番号4桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(4)), strBaseGroup & "被保険者番号/被保険者番号6桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(5)), strBaseGroup & "被保険者番号/被保険者番号CD", CurrentNode)
		' The office number is split the same way as the insured number: columns 6, 7 and 8 go to
		' three separate parts.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(6)), strBaseGroup & "事業所番号/事業所番号4桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(7)), strBaseGroup & "事業所番号/事業所番号6桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(8)), strBaseGroup & "事業所番号/事業所番号CD", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(9)), strBaseGroup & "離職者氏名_フリガナ", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(10)), strBaseGroup & "離職者氏名", CurrentNode)
		' The separation date arrives as four columns, 11 to 14, for era, year, month and day,
		' each written to its own element.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(11)), strBaseGroup & "離職年月日/年号", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(12)), strBaseGroup & "離職年月日/年", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(13)), strBaseGroup & "離職年月日/月", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(14)), strBaseGroup & "離職年月日/日", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(15)), strBaseGroup & "事業所/名称", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(16)), strBaseGroup & "事業所/所在地", CurrentNode)
		' Phone numbers are stored as three parts; columns 17 to 19 fill the office's three phone
		' elements.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(17)), strBaseGroup & "事業所/電話番号/市外局番", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(18)), strBaseGroup & "事業所/電話番号/市内局番", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(19)), strBaseGroup & "事業所/電話番号/加入者番号", CurrentNode)
		' The separated person's postal code and phone use columns 20 to 25, again one column per
		' element.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(20)), strBaseGroup & "離職者の住所又は居所/郵便番号/配達局番号", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(21)), strBaseGroup & "離職者の住所又は居所/郵便番号/町域番号", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(22)), strBaseGroup & "離職者の住所又は居所/住所", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(23)), strBaseGroup & "離職者の住所又は居所/電話番号/市外局番", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(24)), strBaseGroup & "離職者の住所又は居所/電話番号/市内局番", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(25)), strBaseGroup & "離職者の住所又は居所/電話番号/加入者番号", CurrentNode)
		' The employer's address and the two name lines take columns 26 to 28.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(26)), strBaseGroup & "事業主/住所", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(27)), strBaseGroup & "事業主/氏名_上段", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(28)), strBaseGroup & "事業主/氏名_下段", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(29)), strBaseGroup & "離職日の翌日/月", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(30)), strBaseGroup & "離職日の翌日/日", CurrentNode)
		' Columns 31 to 40 fill the single 賃金支払状況等1 block item by item, separately from the
		' repeating rows that follow.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(31)), strBaseGroup & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(32)), strBaseGroup & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(33)), strBaseGroup & "賃金支払状況等1/賃金支払基礎日数", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(34)), strBaseGroup & "賃金支払状況等1/賃金支払対象期間_開始/月", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(35)), strBaseGroup & "賃金支払状況等1/賃金支払対象期間_開始/日", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(36)), strBaseGroup & "賃金支払状況等1/賃金支払対象期間_基礎日数", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(37)), strBaseGroup & "賃金支払状況等1/賃金額A", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(38)), strBaseGroup & "賃金支払状況等1/賃金額B", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(39)), strBaseGroup & "賃金支払状況等1/賃金額計", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(40)), strBaseGroup & "賃金支払状況等1/備考", CurrentNode)
		
		' 賃金支払等状況２
		For i = 0 To 11
			' Each of the 12 rows takes 15 consecutive columns starting at 41 + i * 15: row 1 (i =
			' 0) reads 41 to 55, row 12 (i = 11) reads 206 to 220, so the loop ends just before
			' column 221 read after it. The row number i + 1 picks the repeating element and the
			' last argument names the child written in it.
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(41 + i * 15)), strBaseGroup & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(42 + i * 15)), strBaseGroup & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(43 + i * 15)), strBaseGroup & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(44 + i * 15)), strBaseGroup & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(45 + i * 15)), strBaseGroup & "賃金支払状況等2/短期雇用特例被保険者", i + 1, "月", CurrentNode)
			' Fields that sit directly in the row pass the row group itself as the path and give
			' the field name as the last argument, unlike the date parts above, which pass a
			' sub-element path with 月 or 日.
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(46 + i * 15)), strBaseGroup & "賃金支払状況等2", i + 1, "賃金支払基礎日数", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(47 + i * 15)), strBaseGroup & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(48 + i * 15)), strBaseGroup & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(49 + i * 15)), strBaseGroup & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(50 + i * 15)), strBaseGroup & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", CurrentNode)
			' Offsets 10 to 14 within the row hold the base days, the two wage amounts, their
			' total and the remark, in that order.
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(51 + i * 15)), strBaseGroup & "賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(52 + i * 15)), strBaseGroup & "賃金支払状況等2", i + 1, "賃金額A", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(53 + i * 15)), strBaseGroup & "賃金支払状況等2", i + 1, "賃金額B", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(54 + i * 15)), strBaseGroup & "賃金支払状況等2", i + 1, "賃金額計", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(55 + i * 15)), strBaseGroup & "賃金支払状況等2", i + 1, "備考", CurrentNode)
		Next 
		
		' Reading resumes at 221, the first column after 12 rows of 15 starting at 41.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(221)), strBaseGroup & "賃金に関する特記事項", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(222)), strBaseGroup & "離職者署名", CurrentNode)
		' The preparation date uses the same era, year, month and day split as the separation
		' date, from columns 223 to 226.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(223)), strBaseGroup & "社会保険労務士記載欄/作成年月日/年号", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(224)), strBaseGroup & "社会保険労務士記載欄/作成年月日/年", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(225)), strBaseGroup & "社会保険労務士記載欄/作成年月日/月", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(226)), strBaseGroup & "社会保険労務士記載欄/作成年月日/日", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(227)), strBaseGroup & "社会保険労務士記載欄/提出代行者_事務代理者の表示", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(228)), strBaseGroup & "社会保険労務士記載欄/氏名", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(229)), strBaseGroup & "社会保険労務士記載欄/電話番号/市外局番", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(230)), strBaseGroup & "社会保険労務士記載欄/電話番号/市内局番", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(231)), strBaseGroup & "社会保険労務士記載欄/電話番号/加入者番号", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(232)), strBaseGroup & "社会保険労務士記載欄/付記欄", CurrentNode)
		' The employer's reason-for-leaving selections read columns 233 to 249 in order.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(233)), strBaseGroup & "離職理由/事業主記入欄/選択1_1", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(234)), strBaseGroup & "離職理由/事業主記入欄/選択1_2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(235)), strBaseGroup & "離職理由/事業主記入欄/選択2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(236)), strBaseGroup & "離職理由/事業主記入欄/選択3_1", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(237)), strBaseGroup & "離職理由/事業主記入欄/選択3_2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(238)), strBaseGroup & "離職理由/事業主記入欄/選択3_3", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(239)), strBaseGroup & "離職理由/事業主記入欄/選択3_4", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(240)), strBaseGroup & "離職理由/事業主記入欄/選択4_1", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(241)), strBaseGroup & "離職理由/事業主記入欄/選択4_2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(242)), strBaseGroup & "離職理由/事業主記入欄/選択4_3_1", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(243)), strBaseGroup & "離職理由/事業主記入欄/選択4_3_2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(244)), strBaseGroup & "離職理由/事業主記入欄/選択5_1_1", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(245)), strBaseGroup & "離職理由/事業主記入欄/選択5_1_2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(246)), strBaseGroup & "離職理由/事業主記入欄/選択5_1_3", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(247)), strBaseGroup & "離職理由/事業主記入欄/選択5_1_4", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(248)), strBaseGroup & "離職理由/事業主記入欄/選択5_1_5", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(249)), strBaseGroup & "離職理由/事業主記入欄/選択5_1_6", CurrentNode)
		' Column 479 is read here, between 249 and 250, so from this point column numbers no
		' longer follow the order of the writes; columns 479 to 488 lie beyond the second page's
		' last regular column 478 and are placed on the first page by index.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(479)), strBaseGroup & "離職理由/事業主記入欄/選択5_1_7", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(250)), strBaseGroup & "離職理由/事業主記入欄/選択5_2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(251)), strBaseGroup & "離職理由/事業主記入欄/選択6", CurrentNode)
		' The retirement-age items take columns 252 to 255.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(252)), strBaseGroup & "離職理由/定年/定年_年齢", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(253)), strBaseGroup & "離職理由/定年/継続雇用希望の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(254)), strBaseGroup & "離職理由/定年/継続雇用希望者_離職理由", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(255)), strBaseGroup & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", CurrentNode)
		' Columns 480 to 487 fill the employment-period group and are written before the
		' contract-expiry items that read 256 onward.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(480)), strBaseGroup & "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(481)), strBaseGroup & "離職理由/雇用期間到来/雇用期間到来_通算契約期間", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(482)), strBaseGroup & "離職理由/雇用期間到来/雇用期間到来_契約更新回数", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(483)), strBaseGroup & "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(484)), strBaseGroup & "離職理由/雇用期間到来/当初_上限到来による離職当否", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(485)), strBaseGroup & "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(486)), strBaseGroup & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(487)), strBaseGroup & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", CurrentNode)
		' The contract-expiry items read 256 to 262, then 488, then resume at 263.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(256)), strBaseGroup & "離職理由/契約期間満了/派遣労働者の選択", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(257)), strBaseGroup & "離職理由/契約期間満了/常用労働者_1回の契約期間", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(258)), strBaseGroup & "離職理由/契約期間満了/常用労働者_通算契約期間", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(259)), strBaseGroup & "離職理由/契約期間満了/常用労働者_契約更新回数", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(260)), strBaseGroup & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(261)), strBaseGroup & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(262)), strBaseGroup & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", CurrentNode)
		' Column 488 is written between 262 and 263.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(488)), strBaseGroup & "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(263)), strBaseGroup & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", CurrentNode)
		' The second set of contract-expiry items reads 264 to 270 in order.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(264)), strBaseGroup & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(265)), strBaseGroup & "離職理由/契約期間満了/常用労働者以外_通算契約期間", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(266)), strBaseGroup & "離職理由/契約期間満了/常用労働者以外_契約更新回数", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(267)), strBaseGroup & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(268)), strBaseGroup & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(269)), strBaseGroup & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(270)), strBaseGroup & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", CurrentNode)
		' Free-text reasons and the employer's details use columns 271 to 276.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(271)), strBaseGroup & "離職理由/希望退職又は退職勧奨_その他_具体的理由", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(272)), strBaseGroup & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(273)), strBaseGroup & "離職理由/職場における事情/事業所移転により通勤困難_所在地", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(274)), strBaseGroup & "離職理由/職場における事情/その他_具体的理由", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(275)), strBaseGroup & "離職理由/その他_具体的理由", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(276)), strBaseGroup & "具体的事情記載欄_事業主用", CurrentNode)
		' The first page ends with columns 277 and 278; column 279 starts the second group.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(277)), strBaseGroup & "離職者本人の判断/離職理由に異議の有無", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(278)), strBaseGroup & "離職者本人の判断/署名欄", CurrentNode)
		
		' From here every item goes under the second-page group; a field added below this line
		' lands on the second page.
		strBaseGroup = "A-250046-004_2/"
		
		' The second page repeats the insured number, office number, name, date and employer
		' fields, but reads them from its own columns 279 to 293 rather than reusing the
		' first-page values.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(279)), strBaseGroup & "続紙_被保険者番号/被保険者番号4桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(280)), strBaseGroup & "続紙_被保険者番号/被保険者番号6桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(281)), strBaseGroup & "続紙_被保険者番号/被保険者番号CD", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(282)), strBaseGroup & "続紙_事業所番号/事業所番号4桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(283)), strBaseGroup & "続紙_事業所番号/事業所番号6桁", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(284)), strBaseGroup & "続紙_事業所番号/事業所番号CD", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(285)), strBaseGroup & "続紙_離職者氏名_フリガナ", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(286)), strBaseGroup & "続紙_離職者氏名", CurrentNode)
		' The date split matches the first page, here from columns 287 to 290.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(287)), strBaseGroup & "続紙_離職年月日/年号", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(288)), strBaseGroup & "続紙_離職年月日/年", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(289)), strBaseGroup & "続紙_離職年月日/月", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(290)), strBaseGroup & "続紙_離職年月日/日", CurrentNode)
		' The employer fields read 291 to 293, the last columns before the second page's rows.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(291)), strBaseGroup & "続紙_事業主/住所", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(292)), strBaseGroup & "続紙_事業主/氏名_上段", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(293)), strBaseGroup & "続紙_事業主/氏名_下段", CurrentNode)
		
		' Same 15-column row layout as the first page, starting at 294: row 1 reads 294 to 308 and
		' row 12 reads 459 to 473, leaving 474 as the next column.
		For i = 0 To 11
			' These element names carry the 続紙_ prefix and sit under the second-page group, so
			' they stay apart from the first-page rows even though row numbers 1 to 12 repeat.
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(294 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(295 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(296 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(297 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(298 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/短期雇用特例被保険者", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(299 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2", i + 1, "賃金支払基礎日数", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(300 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(301 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(302 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(303 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(304 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", CurrentNode)
			' As on the first page, offsets 11 to 14 carry the wage amounts, total and remark.
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(305 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2", i + 1, "賃金額A", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(306 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2", i + 1, "賃金額B", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(307 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2", i + 1, "賃金額計", CurrentNode)
			intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemAcc2(2, VB.Trim(strFileLineData.strFileCellData(308 + i * 15)), strBaseGroup & "続紙_賃金支払状況等2", i + 1, "備考", CurrentNode)
		Next 
		
		'賃金に関する特記事項
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(474)), strBaseGroup & "続紙_賃金に関する特記事項", CurrentNode)
		'続紙_社会保険労務士記載欄
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(475)), strBaseGroup & "続紙_社会保険労務士記載欄", CurrentNode)
		' Columns 476 to 478 are the last regular columns and fill three flag elements under the
		' second-page group.
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(476)), strBaseGroup & "check_flg", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(477)), strBaseGroup & "check_flg2", CurrentNode)
		intSeqNo = intSeqNo + basSetXMLCom.SetXMLItemWrite(VB.Trim(strFileLineData.strFileCellData(478)), strBaseGroup & "check_flg3", CurrentNode)
		
		' One check covers every write above; a nonzero total logs -40, releases the document and
		' returns -1 without saving, so no partly filled document is written.
		If intSeqNo <> 0 Then
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			' The node is released before the document, the same order used on the other exits
			' below.
			CurrentNode = Nothing
			DomDoc = Nothing
			Exit Function
		End If
		
		'XML形式で保存
		intRet = basXMLAccess.XMLSave(strNewFileName, DomDoc)
		' A save failure logs -46; nothing has been copied to the set's folder yet.
		If intRet <> 0 Then
			'   申請書XML保存エラー
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			' Release both references before leaving with -1.
			CurrentNode = Nothing
			DomDoc = Nothing
			Exit Function
		End If
		
		' The name is taken after a successful save, so the copy below and the value recorded in
		' strSinseiUnit refer to the saved file.
		strWork_FileName = basIkkatuRun.GetFileName(strNewFileName)
		'フォルダへコピーしておく
		intRet = basIkkatuRun.AppointSetFolder(strNewFileName, intSinSetNum + 1, strWork_FileName)
		' The copy receives the one-based set number intSinSetNum + 1; a nonzero result logs -41
		' and returns -1 before the name is recorded.
		If intRet <> 0 Then
			'   フォルダへのコピーエラー
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			' Release both references on this failure path as well.
			CurrentNode = Nothing
			DomDoc = Nothing
			Exit Function
		End If
		
		' Element 0 of strTempFileName is written only on this success path, after the save and
		' the folder copy have both returned 0.
		strSinseiUnit.strTempFileName(0) = strWork_FileName
		' The message uses the same one-based number, so set 0 is logged as 1 セット目.
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' References are released before the success result is set, matching the failure exits.
		CurrentNode = Nothing
		DomDoc = Nothing
		' The only place 0 is returned, reached once every step has passed.
		SetXML20660_2 = 0
		
	End Function
End Module
