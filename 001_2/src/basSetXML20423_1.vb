' Fills one form as an XML file from a single row of input cells and files it for one submission
' set. SetXML20423_1 copies a template file to a working path and loads it through XMLLoad to get
' the form's root node. It then writes each non-blank cell of strFileLineData to a fixed node path
' under that root with XMLItemWrite, summing the return codes. Only when that sum is zero does it
' save the document with XMLSave, move the file with AppointSetFolder and record the file name in
' strSinseiUnit. Each failing stage logs through ErrLogMake with its own code and returns -1; full
' success returns 0.
Option Strict Off
Option Explicit On

Imports MSXML2
Imports VB = Microsoft.VisualBasic
Module basSetXML20423_1
	
	'********************************************************************************
	'*  関数名 : SetXML20423_1                                                               *
	'*  書式   : Function SetXML20423_1(ByRef strFileLineData As T_FileData, _
	'*                                  ByVal intSinSetNum As Short, _
	'*                                  ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
	'*                        SetXML20423_1 = ???   戻り値 0=正常終了 -1=エラー
	'*  機能   : XMLファイルの作成 「提出者記載欄」「第２号被保険者 基礎年金番
	'*         : 号変更（氏名変更、種別変更、死亡等による婚姻終了、種別確認）届」
	'*  返還   : Short
	'********************************************************************************
	Function SetXML20423_1(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		' objDom holds the whole loaded document and is what XMLSave writes out; objElemRoot is
		' the node XMLLoad locates at "DataRoot/A-330322-001_1", and every item write below is
		' handed this node with a path that does not repeat the root's own name, so both must come
		' from the same XMLLoad call.
		Dim objDom As DOMDocument60
		Dim objElemRoot As MSXML2.IXMLDOMNode
		' intRet1 first holds the load result, is then reused as the running sum of every
		' XMLItemWrite result, and finally holds the save and move results; intRet2 holds only the
		' latest single write result.
		Dim intRet1 As Short
		Dim intRet2 As Short
		Dim strNodePath1 As String
		Dim strTemlate As String
		Dim strFileName As String
		Dim strXMLFullPath As String
		
		' The document object is created before anything else so XMLLoad has an object to fill;
		' objElemRoot starts as Nothing and the code relies on XMLLoad to supply it before any
		' item is written.
		objDom = New DOMDocument60Class
		objElemRoot = Nothing
		' The result is preset to -1 so that every Exit Function path below returns failure; only
		' the final assignment at the end of the function changes it to 0.
		SetXML20423_1 = -1
		
		'XMLファイル作成元となるテンプレートファイルの指定
		strTemlate = My.Application.Info.DirectoryPath & "\XML\495000020423029963.xml"
		'テンプレートをコピーし、全角・半角いずれも末尾に「_01」が付いたファイル
		'として作業用フォルダに保存
		FileCopy(strTemlate, My.Application.Info.DirectoryPath & "\XML\495000020423029963_01.xml")
		'XML作成先は作業用フォルダ内の作成したファイル
		strXMLFullPath = My.Application.Info.DirectoryPath & "\XML\495000020423029963_01.xml"
		
		'XMLファイルの読込み
		intRet1 = XMLLoad(strXMLFullPath, "DataRoot/A-330322-001_1", objDom, objElemRoot)
		' A nonzero load result stops here before any cell is read, so XMLSave is never reached
		' and strSinseiUnit is left unchanged.
		If intRet1 <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		' Items of the first section use this prefix; for example "P1_A-330322-001_1/" joined with
		' "P1_性別" gives the path "P1_A-330322-001_1/P1_性別", which XMLItemWrite receives together
		' with the root node.
		strNodePath1 = "P1_A-330322-001_1/"
		
		'********************************************************
		'提出者記載欄（Ｐ１）
		'********************************************************
		'ＸＭＬ出力
		intRet1 = 0

		'配偶者の基礎年金番号又は手帳記号番号(記号)
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Every block below follows one pattern: a cell that is empty or holds only spaces is
			' skipped, so its node keeps whatever the template already holds, and otherwise the
			' untrimmed cell text is written. Cell index and node name are paired by hand, so
			' inserting or moving a cell in T_FileData means editing the matching block.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(3), strNodePath1 + "P1_配偶者基礎年金番号又は手帳記号番号x記号", objElemRoot)
			' Results are summed rather than checked one by one, so a failing write does not stop
			' the later writes; the total is acted on only after the last attachment item. For
			' example, if two writes each returned -1, intRet1 would end at -2 and the save would
			' be skipped.
			intRet1 = intRet1 + intRet2
		End If

		'配偶者の基礎年金番号又は手帳記号番号(番号)
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(4), strNodePath1 + "P1_配偶者基礎年金番号又は手帳記号番号x番号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者の氏名
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(5), strNodePath1 + "P1_配偶者の氏名", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者の生年月日(元号)
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(6), strNodePath1 + "P1_配偶者の生年月日x元号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者の生年月日(年)
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(7), strNodePath1 + "P1_配偶者の生年月日x年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者の生年月日(月)
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(8), strNodePath1 + "P1_配偶者の生年月日x月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者の生年月日(日)
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(9), strNodePath1 + "P1_配偶者の生年月日x日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If


		'配偶者郵便番号(親番号)
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			' The postal code arrives as two cells, index 10 and index 11, each written to its own
			' node; the code never joins or checks the two parts.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(10), strNodePath1 + "P1_配偶者郵便番号x親番号x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者郵便番号(子番号)
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(11), strNodePath1 + "P1_配偶者郵便番号x子番号x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者住所（カナ）
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(12), strNodePath1 + "P1_配偶者住所xカナx", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'配偶者住所(漢字)
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(13), strNodePath1 + "P1_配偶者住所x漢字x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'第３号被保険者該当
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			' Single-value items such as this one are written exactly as given; nothing here
			' checks the value against an allowed set.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(14), strNodePath1 + "P1_第3号該当非該当", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'変更内容非該当（変更の場合）
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(15), strNodePath1 + "P1_変更内容非該当x変更xの場合", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'備考
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(16), strNodePath1 + "P1_備考", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'基礎年金番号又は手帳記号番号(記号)
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(17), strNodePath1 + "P1_基礎年金番号又は手帳記号番号x記号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'基礎年金番号又は手帳記号番号(番号)
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(18), strNodePath1 + "P1_基礎年金番号又は手帳記号番号x番号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If


		'被保険者氏名(カナ)
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(19), strNodePath1 + "P1_被保険者氏名xカナx", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'被保険者氏名(漢字)
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(20), strNodePath1 + "P1_被保険者氏名x漢字x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If


		'訂正後(元号)
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			' Dates arrive as separate cells for era, year, month and day and are written to
			' separate nodes with no check that they form a valid date; a blank part simply leaves
			' that node as the template has it.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(21), strNodePath1 + "P1_生年月日x訂正後xx元号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'訂正後(年)
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(22), strNodePath1 + "P1_生年月日x訂正後xx年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'訂正後(月)
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(23), strNodePath1 + "P1_生年月日x訂正後xx月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'訂正後(日)
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(24), strNodePath1 + "P1_生年月日x訂正後xx日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'訂正前(元号)
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(25), strNodePath1 + "P1_生年月日x訂正前xx元号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'訂正前(年)
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(26), strNodePath1 + "P1_生年月日x訂正前xx年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'訂正前(月)
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(27), strNodePath1 + "P1_生年月日x訂正前xx月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'訂正前(日)
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(28), strNodePath1 + "P1_生年月日x訂正前xx日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'手帳記号番号（記号）
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(29), strNodePath1 + "P1_手帳記号番号x記号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'手帳記号番号（番号）
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(30), strNodePath1 + "P1_手帳記号番号x番号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'性別
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(31), strNodePath1 + "P1_性別", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'資格取得(種別変更，種別確認)の理由
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			' The reason in cell 32 and the free-text reason in cell 33 are written independently;
			' the code does not require one when the other is present.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(32), strNodePath1 + "P1_資格取得x種別変更x種別確認の理由", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'理由（その他）
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(33), strNodePath1 + "P1_理由xその他x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'資格取得(種別変更不要)確認年月日（年）
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(34), strNodePath1 + "P1_資格取得x種別変更種別確認x年月日x年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'資格取得(種別変更不要)確認年月日（月）
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(35), strNodePath1 + "P1_資格取得x種別変更種別確認x年月日x月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'資格取得(種別変更不要)確認年月日（日）
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(36), strNodePath1 + "P1_資格取得x種別変更種別確認x年月日x日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'婚姻終了年月日(死別等)（年）
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			' Cells 37 to 39 fill the year, month and day nodes of the P1_被扶養配偶者でなくなった日 group,
			' following the same split-date pattern as the other dates.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(37), strNodePath1 + "P1_被扶養配偶者でなくなった日x年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'婚姻終了年月日(死別等)（月）
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(38), strNodePath1 + "P1_被扶養配偶者でなくなった日x月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'婚姻終了年月日(死別等)（日）
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(39), strNodePath1 + "P1_被扶養配偶者でなくなった日x日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'被扶養配偶者でなくなった理由
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(40), strNodePath1 + "P1_被扶養配偶者でなくなった理由", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'理由（その他）
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(41), strNodePath1 + "P1_被扶養配偶者でなくなった理由xその他x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'変更前(カナ)
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			' The earlier name in cells 42 and 43 goes to nodes separate from the current name in
			' cells 19 and 20, so both names can appear in one file.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(42), strNodePath1 + "P1_被保険者氏名xカナx変更前x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'変更前(漢字)
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(43), strNodePath1 + "P1_被保険者氏名x漢字x変更前x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'変更前変更後郵便番号(親番号)
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(44), strNodePath1 + "P1_被保険者郵便番号x親番号x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'変更前変更後郵便番号(子番号)
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(45), strNodePath1 + "P1_被保険者郵便番号x子番号x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'被保険者変更前変更後住所（カナ）
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(46), strNodePath1 + "P1_被保険者住所xカナx", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'被保険者変更前変更後住所(漢字)
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(47), strNodePath1 + "P1_被保険者住所x漢字x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'（氏名変更・訂正）確認年月日(年)
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(48), strNodePath1 + "P1_氏名変更x訂正x年月日x年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'（氏名変更・訂正）確認年月日(月)
		If Trim(strFileLineData.strFileCellData(49)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(49), strNodePath1 + "P1_氏名変更x訂正x年月日x月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'（氏名変更・訂正）確認年月日(日)
		If Trim(strFileLineData.strFileCellData(50)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(50), strNodePath1 + "P1_氏名変更x訂正x年月日x日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'外国人区分
		If Trim(strFileLineData.strFileCellData(51)) <> "" Then
			' Cells 51 to 53 are handled independently; the alias name nodes are written whenever
			' their own cells are non-blank, whatever cell 51 holds.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(51), strNodePath1 + "P1_外国人区分", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'通称名(カナ)
		If Trim(strFileLineData.strFileCellData(52)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(52), strNodePath1 + "P1_被保険者通称名xカナx", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If


		'通称名(漢字)
		If Trim(strFileLineData.strFileCellData(53)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(53), strNodePath1 + "P1_被保険者通称名x漢字x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'種別
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(54), strNodePath1 + "P1_種別", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'加入年金制度の組合番号
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(56), strNodePath1 + "P1_加入年金制度の組合番号", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'事業主等受付年月日(年)
		If Trim(strFileLineData.strFileCellData(57)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(57), strNodePath1 + "P1_事業主等受付年月日x年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'事業主等受付年月日(月)
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(58), strNodePath1 + "P1_事業主等受付年月日x月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'事業主等受付年月日(日)
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(59), strNodePath1 + "P1_事業主等受付年月日x日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'(届出)郵便番号(親番号)
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			' The submitter block spans cells 60 to 66, with the phone number split across three
			' cells and three nodes in the same way as the postal codes.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(60), strNodePath1 + "P1_届出人郵便番号x親番号x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'(届出)郵便番号(子番号)
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(61), strNodePath1 + "P1_届出人郵便番号x子番号x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'(届出)住所
		If Trim(strFileLineData.strFileCellData(62)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(62), strNodePath1 + "P1_届出人住所", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If


		'(届出)氏名
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(63), strNodePath1 + "P1_届出人氏名", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'(届出)電話番号（市外局番）
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(64), strNodePath1 + "P1_届出人電話番号x市外局番x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'(届出)電話番号（局番）
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(65), strNodePath1 + "P1_届出人電話番号x局番x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'(届出)電話番号（番号）
		If Trim(strFileLineData.strFileCellData(66)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(66), strNodePath1 + "P1_届出人電話番号x番号x", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'提出年月日（年）
		If Trim(strFileLineData.strFileCellData(67)) <> "" Then
			' Submission date cells 67 to 69 are written like the other split dates, with no check
			' that they form a valid date.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(67), strNodePath1 + "P1_提出年月日x年", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'提出年月日（月）
		If Trim(strFileLineData.strFileCellData(68)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(68), strNodePath1 + "P1_提出年月日x月", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'提出年月日（日）
		If Trim(strFileLineData.strFileCellData(69)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(69), strNodePath1 + "P1_提出年月日x日", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If

		'社会保険労務士の提出代行者名記載欄
		If Trim(strFileLineData.strFileCellData(70)) <> "" Then
			' Cell 70 is the last item written under the first prefix; anything meant for the
			' first section must be placed before the prefix changes.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(70), strNodePath1 + "P1_社会保険労務士の提出代行者名記載欄", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If
		
		' The prefix switches here for the attachment items, whose paths go one level deeper; for
		' example "P2_A-330322-001_2/" joined with "P2_添付書類/P2_年金手帳" gives
		' "P2_A-330322-001_2/P2_添付書類/P2_年金手帳".
		strNodePath1 = "P2_A-330322-001_2/"
		
		'********************************************************
		'添付書類
		'********************************************************
		
		'添付書類（年金手帳）
		If Trim(strFileLineData.strFileCellData(71)) <> "" Then
			' Attachment cells 71 to 76 follow the same skip-if-blank rule, and their results join
			' the same running sum as the first section's items.
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(71), strNodePath1 + "P2_添付書類/P2_年金手帳", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If
		
		'添付書類（生計維持を確認できる書類）
		If Trim(strFileLineData.strFileCellData(72)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(72), strNodePath1 + "P2_添付書類/P2_生計維持を確認できる書類", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If
		
		'添付書類（事業主等証明書）
		If Trim(strFileLineData.strFileCellData(73)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(73), strNodePath1 + "P2_添付書類/P2_事業主等証明書", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If
		
		'添付書類（医療保険者証明書）
		If Trim(strFileLineData.strFileCellData(74)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(74), strNodePath1 + "P2_添付書類/P2_医療保険者証明書", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If
		
		'添付書類（その他）
		If Trim(strFileLineData.strFileCellData(75)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(75), strNodePath1 + "P2_添付書類/P2_その他", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If
		
		'添付書類（その他名称）
		If Trim(strFileLineData.strFileCellData(76)) <> "" Then
			intRet2 = XMLItemWrite(strFileLineData.strFileCellData(76), strNodePath1 + "P2_添付書類/P2_その他名称", objElemRoot)
			intRet1 = intRet1 + intRet2
		End If
		
		' A nonzero sum from any item write abandons the in-memory document without calling
		' XMLSave, logs the failure and returns -1.
		If intRet1 <> 0 Then
			'エラーログファイル作成
			Call ErrLogMake(-40, intSinseiNum, "")
			' Both references are released before returning so the document object is not held
			' after this exit.
			objElemRoot = Nothing
			objDom = Nothing
			Exit Function
		Else
			'XMLファイルを上書保存する
			intRet1 = XMLSave(strXMLFullPath, objDom)
			If intRet1 <> 0 Then
				Call ErrLogMake(-46, intSinseiNum, "")
				objElemRoot = Nothing
				objDom = Nothing
				Exit Function
			Else
				'申請書ファイル名を取得
				strFileName = GetFileName(strXMLFullPath)
				'申請書ファイルを申請毎の下級フォルダに移動
				intRet1 = AppointSetFolder(strXMLFullPath, CShort(intSinSetNum + 1), strFileName)
				If intRet1 = 0 Then
					'申請書ファイル名を一括申請単位に保存
					strSinseiUnit.strSinseiFileName = strFileName
					' The completion message goes to GSLogOut, while every failure path writes
					' through ErrLogMake instead.
					Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
				Else
					Call ErrLogMake(-41, intSinseiNum, "")
					objElemRoot = Nothing
					objDom = Nothing
					Exit Function
				End If
			End If
		End If
		
		' The success path releases both references too, matching every failure path that runs
		' after the load.
		objElemRoot = Nothing
		objDom = Nothing
		
		' Reaching here means the load, the summed item writes, the save and the move all returned
		' zero, so the function reports 0.
		SetXML20423_1 = 0

	End Function
End Module
