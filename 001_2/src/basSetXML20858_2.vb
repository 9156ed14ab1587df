' Fills one application-form XML document from a row of cell data and hands the finished file to
' the output folder for one set. It copies an XML template from the application's XML folder,
' loads the copy, and writes each trimmed cell value into the element reached by a slash path
' under the root node. It then saves the copy and passes it to AppointSetFolder, then stores the
' file name in the caller's unit structure. Each stage runs only if the one before succeeded; a
' failure logs an error code and returns -1, and only the final step returns 0. Status values from
' every item write are added together, so one check after the last write catches any failed item.
Option Strict Off
Option Explicit On

Module basSetXML20858_2
	''********************************************************************************
	''*　機能：　ＸＭＬファイル設定処理（休業開始時賃金月額証明書２）
	''*
	''*　戻り値：0 = 正常終了、0以外 = 異常終了
	''*
	''********************************************************************************
	Const FileID As String = "495000020858030686"

	''' <summary>
	''' strFileLineData supplies the values through strFileCellData, read at scattered indices from
	''' 3 up to 495. intSinSetNum is shown to the folder step and the log as intSinSetNum + 1, so
	''' set 0 appears as set 1. strSinseiUnit is ByRef and receives the produced file name.
	''' </summary>
	Public Function SetXML20858_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short

		' Document object that XMLLoad fills and XMLSave writes back; it is released on every exit
		' path after it is created.
		Dim xmlDom As MSXML2.DOMDocument60

		' Passed to XMLLoad with the name DataRoot and then used as the base node for every item
		' write below.
		Dim nodeRoot As MSXML2.IXMLDOMNode
		Dim strFilePath As String
		Dim strFileName As String
		Dim intRtn As Short
		' Running sum of the status values returned by the item writes; zero at the end means no
		' write reported a problem.
		Dim intFileNum As Short
		Dim i1 As Short

		Dim intIdx1 As Short
		' Holds the path prefix of the form section being filled; it changes once, when the writes
		' move from the first section to the second.
		Dim vntData As String

		'XMLファイル用オブジェクト変数準備
		xmlDom = New MSXML2.DOMDocument60
		nodeRoot = Nothing

		' The function name holds -1 from here on, so every early Return below yields -1 until
		' success is set at the end.
		SetXML20858_2 = -1
		intFileNum = 0
		' Template path; the template is only read as the copy source and is never loaded or saved
		' itself.
		strFilePath = My.Application.Info.DirectoryPath & "\XML\" & "495000020858030686" & ".xml"

		'XMLデータのテンプレートからコピー（コピー後操作）
		FileCopy(strFilePath, My.Application.Info.DirectoryPath & "\XML\" & "495000020858030686" & "_01.xml")
		' All later steps (load, save, file name, folder placement) work on this _01 copy, so the
		' template keeps its content between runs.
		strFilePath = My.Application.Info.DirectoryPath & "\XML\" & "495000020858030686" & "_01.xml"

		'XMLファイルの読込みを行う
		i1 = basXMLAccess.XMLLoad(strFilePath, "DataRoot", xmlDom, nodeRoot)
		' A nonzero result from XMLLoad means no usable document, so the function returns -1
		' before any item is written.
		If i1 <> 0 Then
			ErrLogMake(IkkatuCode.XMLGetError, intSinseiNum, "")
			Return SetXML20858_2
		End If

		'******　書き込み処理（ここから固有処理）******

		vntData = "A-250077-002_1/"
		' Each write trims the cell text and targets the prefix plus a relative path; for example,
		' cell 5 goes to A-250077-002_1/被保険者番号/被保険者番号4桁.
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), vntData & "休業開始時賃金月額証明書", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), vntData & "所定労働時間短縮開始時賃金証明書", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), vntData & "被保険者番号/被保険者番号4桁", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), vntData & "被保険者番号/被保険者番号6桁", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), vntData & "被保険者番号/被保険者番号CD", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), vntData & "事業所番号/事業所番号4桁", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), vntData & "事業所番号/事業所番号6桁", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), vntData & "事業所番号/事業所番号CD", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), vntData & "フリガナ", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), vntData & "休業等を開始した者の氏名", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), vntData & "休業等を開始した日の年月日/年号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), vntData & "休業等を開始した日の年月日/年", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), vntData & "休業等を開始した日の年月日/月", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), vntData & "休業等を開始した日の年月日/日", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), vntData & "事業所/名称", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), vntData & "事業所/所在地", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), vntData & "事業所/電話番号/市外局番", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), vntData & "事業所/電話番号/市内局番", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), vntData & "事業所/電話番号/加入者番号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), vntData & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), vntData & "休業等を開始した者の住所又は居所/郵便番号/町域番号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), vntData & "休業等を開始した者の住所又は居所/住所", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), vntData & "休業等を開始した者の住所又は居所/電話番号/市外局番", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), vntData & "休業等を開始した者の住所又は居所/電話番号/市内局番", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), vntData & "休業等を開始した者の住所又は居所/電話番号/加入者番号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), vntData & "事業主/住所", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), vntData & "事業主/氏名", nodeRoot)
		' Cell 495 is taken out of sequence here, between cells 29 and 30; the write order follows
		' the item list, not the cell numbering.
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), vntData & "確認印又は自筆による署名", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), vntData & "休業等を開始した日/月", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), vntData & "休業等を開始した日/日", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), vntData & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), vntData & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), vntData & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), vntData & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), vntData & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), vntData & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), vntData & "休業等を開始した日前の賃金支払状況等1/賃金額A", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), vntData & "休業等を開始した日前の賃金支払状況等1/賃金額B", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), vntData & "休業等を開始した日前の賃金支払状況等1/賃金額計", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), vntData & "休業等を開始した日前の賃金支払状況等1/備考", nodeRoot)
		' Fifteen repeated rows of 14 consecutive cells each, starting at cell 42: row intIdx1
		' uses cells 42 + 14 × intIdx1 through 55 + 14 × intIdx1. For example, intIdx1 = 2 reads
		' cells 70 to 83, and the last row, intIdx1 = 14, reads cells 238 to 251.
		For intIdx1 = 0 To 14
			' SetXMLItemAcc2 receives the group path, the 1-based row number intIdx1 + 1 (1 to 15)
			' and the leaf name as separate arguments instead of one joined path.
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intIdx1 + 1), "日", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intIdx1 + 1), "日", nodeRoot)
			' For the single-value fields of a row, the group itself is passed as the path and the
			' field name goes in the leaf argument. The month/day pairs instead put the sub-group
			' in the path and 月 or 日 as the leaf.
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "被保険者期間算定対象期間_基礎日数", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(intIdx1 + 1), "日", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(intIdx1 + 1), "日", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金支払対象期間_基礎日数", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金額A", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金額B", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金額計", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + intIdx1 * 14)), vntData & "休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "備考", nodeRoot)
		Next

		' Cell 252 follows directly after cell 251, the last cell read by the row loop.
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), vntData & "賃金に関する特記事項", nodeRoot)
		' Cells 3 and 4 are written a second time into the 受理 items, so these receive the same
		' values as the first two items of the section.
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), vntData & "休業開始時賃金月額証明書受理", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), vntData & "所定労働時間短縮開始時賃金証明書受理", nodeRoot)
		' Cells 253 to 269 are read in order for the employment-period and preparer fields.
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), vntData & "休業開始時における雇用期間/雇用期間の定め", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), vntData & "休業開始時における雇用期間/雇用期間_終了/年号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), vntData & "休業開始時における雇用期間/雇用期間_終了/年", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), vntData & "休業開始時における雇用期間/雇用期間_終了/月", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), vntData & "休業開始時における雇用期間/雇用期間_終了/日", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), vntData & "休業開始時における雇用期間/雇用期間_年月数/年", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), vntData & "休業開始時における雇用期間/雇用期間_年月数/月", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), vntData & "社会保険労務士記載欄/作成年月日/年号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), vntData & "社会保険労務士記載欄/作成年月日/年", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), vntData & "社会保険労務士記載欄/作成年月日/月", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), vntData & "社会保険労務士記載欄/作成年月日/日", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), vntData & "社会保険労務士記載欄/提出代行者_事務代理者の表示", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), vntData & "社会保険労務士記載欄/氏名", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), vntData & "社会保険労務士記載欄/電話番号/市外局番", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), vntData & "社会保険労務士記載欄/電話番号/市内局番", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), vntData & "社会保険労務士記載欄/電話番号/加入者番号", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), vntData & "社会保険労務士記載欄/付記欄", nodeRoot)

		' From here on, writes go under the second section prefix A-250077-002_2/, and every path
		' below starts with 続紙.
		vntData = "A-250077-002_2/"
		' Same 14-cell row layout as the first section, starting at cell 282: intIdx1 = 14 reads
		' cells 478 to 491, so the next single item uses cell 492.
		For intIdx1 = 0 To 14
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(intIdx1 + 1), "日", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(intIdx1 + 1), "日", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "被保険者期間算定対象期間_基礎日数", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(intIdx1 + 1), "日", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(intIdx1 + 1), "月", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(intIdx1 + 1), "日", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金支払対象期間_基礎日数", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金額A", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金額B", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "賃金額計", nodeRoot)
			intFileNum = intFileNum + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + intIdx1 * 14)), vntData & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(intIdx1 + 1), "備考", nodeRoot)
		Next intIdx1

		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), vntData & "続紙/賃金に関する特記事項", nodeRoot)
		' Cells 493 and 494 are written, after trimming, into the check_flg and check_flg2 items
		' of the second section.
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), vntData & "check_flg", nodeRoot)
		intFileNum = intFileNum + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), vntData & "check_flg2", nodeRoot)

		' Every item write has already been attempted at this point; a nonzero total is logged as
		' an input error and the function returns -1 without saving, so the copy on disk keeps its
		' template content.
		If intFileNum <> 0 Then
			ErrLogMake(IkkatuCode.XMLInputError, intSinseiNum, "")
			nodeRoot = Nothing
			xmlDom = Nothing
			Return SetXML20858_2
		End If

		'**********XMLファイル書込み*******************
		intRtn = basXMLAccess.XMLSave(strFilePath, xmlDom)
		' On a save failure, the output-error code is logged and the folder step is skipped.
		If intRtn <> 0 Then
			ErrLogMake(IkkatuCode.XMLOutputError, intSinseiNum, "")
			nodeRoot = Nothing
			xmlDom = Nothing
			Return SetXML20858_2
		End If

		'出力フォルダ作成
		strFileName = GetFileName(strFilePath)
		' The set number is passed 1-based; a nonzero result is logged as a folder-setting error
		' and returns -1.
		intRtn = AppointSetFolder(strFilePath, CShort(intSinSetNum + 1), strFileName)
		If intRtn <> 0 Then
			ErrLogMake(IkkatuCode.FolderSettingError, intSinseiNum, "")
			nodeRoot = Nothing
			xmlDom = Nothing
			Return SetXML20858_2
		End If

		' Slot 0 of strTempFileName is set only on the success path, so on any failure the
		' caller's unit keeps whatever it held before.
		strSinseiUnit.strTempFileName(0) = strFileName
		' The completion log uses the same 1-based set number as the folder step.
		GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

		'終了処理
		nodeRoot = Nothing
		' Both objects are released before success is reported, matching the release done on the
		' save, input and folder error paths.
		xmlDom = Nothing

		' Only a run through every stage reaches this point and overwrites the -1 with 0.
		SetXML20858_2 = 0
	End Function
End Module
