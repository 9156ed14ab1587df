' Builds one application XML from a single input record. A template XML is copied to a working
' file, loaded, filled node by node from the record's cell array, saved, and then given to the
' per-set folder step. SetXML80049_2 calls XMLLoad, SetXMLItemWrite, SetXMLItemAcc2, XMLSave,
' GetFileName and AppointSetFolder in that order. It checks each stage's result and stops at the
' first one that fails. Record cells map to node paths under two prefixes, one for the first block
' and one for the 続紙 block, and the finished file name is passed back through the caller's set
' unit.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML80049_2
	
	'********************************************************************************
	'*  機能：休業開始時賃金月額証明書のXML作成処理
	'*
	'*  戻値：0             - 成功
	'*        -1            - 失敗
	'*
	'*  機能： テンプレートXMLを処理フォルダにコピーし、ファイルデータの値をセットする
	'*
	'*  注意：
	'********************************************************************************
	
	Private Const FileID As String = "495008680049800491"
	
	
	
	''' <summary>
	''' Returns 0 only when the load, all node writes, the save and the folder assignment all
	''' succeed; every early exit keeps the -1 set at the start. intSinSetNum is the zero-based set
	''' index and is shifted by one before it reaches the folder step and the log. Of strSinseiUnit,
	''' only strTempFileName(0) is written, and only on success.
	''' </summary>
	Public Function SetXML80049_2(ByRef strFileLineData As basIkkatuRun.T_FileData, _
								  ByVal intSinSetNum As Short, _
								  ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		
		
		' pNodeRoot is passed to XMLLoad together with "DataRoot", and the same variable is then
		' handed to every write call, so all node paths below are given relative to it.
		Dim m_xmlDom As DOMDocument60
		Dim pNodeRoot As IXMLDOMNode
		
		Dim i As Short
		Dim ret As Short
		Dim rtn As Short
		
		Dim xmlFilePath As String
		
		Dim sSrcPath As String
		
		Dim strFName As String
		
		
		Dim hani_target As String
		
		m_xmlDom = New DOMDocument60Class
		pNodeRoot = Nothing
		' Pessimistic default: any Exit Function before the final assignment returns -1.
		SetXML80049_2 = -1
		ret = 0
		
		' Both the template path and the working-copy path are in the XML folder under the
		' application directory. The copy gets an "_01" suffix, so the template itself is never
		' loaded or saved here. Each call copies the template again to the same working name.
		sSrcPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' XMLテンプレートを処理フォルダにコピーする
		FileCopy(sSrcPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
		' xmlFilePath is the working copy. It is the file that is loaded, saved, named and given
		' to AppointSetFolder, so every later step uses this path and not sSrcPath.
		xmlFilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"
		
		'<<一括申請書ファイルの作成>>
		'XMLファイルをロード
		rtn = XMLLoad(xmlFilePath, "DataRoot", m_xmlDom, pNodeRoot)
		' A failed load is logged with code -42 and returns -1 before any node is touched.
		If rtn <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			
			'XMLのロード失敗の場合ｴﾗｰ
			
			Exit Function
		End If
		
		' This prefix is put before every node path in the first block of fields. It is replaced
		' before the 続紙 block further down.
		hani_target = "A-250075-107_1/"
		
		'<<ノード埋め込み>>
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), hani_target & "休業開始時賃金月額証明書", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), hani_target & "所定労働時間短縮開始時賃金証明書", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), hani_target & "被保険者番号/被保険者番号4桁", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), hani_target & "被保険者番号/被保険者番号6桁", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), hani_target & "被保険者番号/被保険者番号CD", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), hani_target & "事業所番号/事業所番号4桁", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), hani_target & "事業所番号/事業所番号6桁", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), hani_target & "事業所番号/事業所番号CD", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), hani_target & "フリガナ", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), hani_target & "休業等を開始した者の氏名", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), hani_target & "休業等を開始した日の年月日/年号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), hani_target & "休業等を開始した日の年月日/年", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), hani_target & "休業等を開始した日の年月日/月", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), hani_target & "休業等を開始した日の年月日/日", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), hani_target & "事業所/名称", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), hani_target & "事業所/所在地", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), hani_target & "事業所/電話番号/市外局番", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), hani_target & "事業所/電話番号/市内局番", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), hani_target & "事業所/電話番号/加入者番号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), hani_target & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), hani_target & "休業等を開始した者の住所又は居所/郵便番号/町域番号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), hani_target & "休業等を開始した者の住所又は居所/住所", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), hani_target & "休業等を開始した者の住所又は居所/電話番号/市外局番", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), hani_target & "休業等を開始した者の住所又は居所/電話番号/市内局番", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), hani_target & "休業等を開始した者の住所又は居所/電話番号/加入者番号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), hani_target & "事業主/住所", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), hani_target & "事業主/氏名", pNodeRoot)
		
		' Cell 495 is read out of sequence here, between cell 29 and cell 30, so for this field
		' the cell index does not follow the write order.
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), hani_target & "確認印又は自筆による署名", pNodeRoot)
		
		' Cells 30 to 41 fill the first wage-payment row (賃金支払状況等1). It is written with plain
		' paths, not with the numbered rows used in the loop that follows.
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), hani_target & "休業等を開始した日/月", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), hani_target & "休業等を開始した日/日", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), hani_target & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), hani_target & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), hani_target & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), hani_target & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), hani_target & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), hani_target & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), hani_target & "休業等を開始した日前の賃金支払状況等1/賃金額A", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), hani_target & "休業等を開始した日前の賃金支払状況等1/賃金額B", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), hani_target & "休業等を開始した日前の賃金支払状況等1/賃金額計", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), hani_target & "休業等を開始した日前の賃金支払状況等1/備考", pNodeRoot)
		
		' Fifteen numbered rows, each taking 14 consecutive cells starting at 42 + i*14. For i = 0
		' the row uses cells 42 to 55, and for i = 14 it uses cells 238 to 251, so the loop stops
		' just before cell 252, which is used after it. The row number passed is i + 1, giving 1
		' to 15.
		For i = 0 To 14
			
			' SetXMLItemAcc2 gets the parent path, the row number and the child name as separate
			' arguments. The leading 2 is the same in every call in this module. Parent paths that
			' end in a _開始 or _終了 group take 月 or 日 as the child; the others take the field name
			' itself, such as 賃金額A or 備考.
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "被保険者期間算定対象期間_基礎日数", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額A", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額B", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額計", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + i * 14)), hani_target & "休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "備考", pNodeRoot)
			
		Next 
		
		'***** 賃金に関する特記事項 *****
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), hani_target & "賃金に関する特記事項", pNodeRoot)
		
		'***** 受理・雇用期間・社会保険労務士記載欄 *****
		
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), hani_target & "休業開始時賃金月額証明書受理", pNodeRoot)
		' Together with the write just before it, this sends cells 3 and 4 to the 受理 nodes. Those
		' cells were already written to the first two nodes near the top, so each of the two
		' values appears twice in the output.
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), hani_target & "所定労働時間短縮開始時賃金証明書受理", pNodeRoot)
		' From here, cells 253 to 269 map in order, one cell per node, covering the
		' employment-period and 社会保険労務士記載欄 fields.
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), hani_target & "休業開始時における雇用期間/雇用期間の定め", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), hani_target & "休業開始時における雇用期間/雇用期間_終了/年号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), hani_target & "休業開始時における雇用期間/雇用期間_終了/年", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), hani_target & "休業開始時における雇用期間/雇用期間_終了/月", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), hani_target & "休業開始時における雇用期間/雇用期間_終了/日", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), hani_target & "休業開始時における雇用期間/雇用期間_年月数/年", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), hani_target & "休業開始時における雇用期間/雇用期間_年月数/月", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), hani_target & "社会保険労務士記載欄/作成年月日/年号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), hani_target & "社会保険労務士記載欄/作成年月日/年", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), hani_target & "社会保険労務士記載欄/作成年月日/月", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), hani_target & "社会保険労務士記載欄/作成年月日/日", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), hani_target & "社会保険労務士記載欄/提出代行者_事務代理者の表示", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), hani_target & "社会保険労務士記載欄/氏名", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), hani_target & "社会保険労務士記載欄/電話番号/市外局番", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), hani_target & "社会保険労務士記載欄/電話番号/市内局番", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), hani_target & "社会保険労務士記載欄/電話番号/加入者番号", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), hani_target & "社会保険労務士記載欄/付記欄", pNodeRoot)
		
		' Switching the prefix sends all remaining writes to the second top-level group. It must
		' come after the first block's fields and before the 続紙 loop, or those rows would be
		' written under the first prefix.
		hani_target = "A-250075-107_2/"
		
		'***** 続紙：休業等を開始した日前の賃金支払状況等 *****
		
		For i = 0 To 14
			
			' Same 14-cell row layout as the first loop, but starting at cell 282. Row 1 uses
			' cells 282 to 295 and row 15 uses cells 478 to 491, which leaves 492 onward for the
			' fields after the loop. Row numbers again run from 1 to 15, under the 続紙 parent path.
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "被保険者期間算定対象期間_基礎日数", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額A", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額B", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "賃金額計", pNodeRoot)
			ret = ret + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + i * 14)), hani_target & "続紙/休業等を開始した日前の賃金支払状況等2", CShort(i + 1), "備考", pNodeRoot)
			
		Next 
		
		'***** 続紙特記事項・チェックフラグ *****
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), hani_target & "続紙/賃金に関する特記事項", pNodeRoot)
		' Cells 493 and 494 go to check_flg and check_flg2 with only Trim applied, as with every
		' other cell.
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), hani_target & "check_flg", pNodeRoot)
		ret = ret + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), hani_target & "check_flg2", pNodeRoot)
		
		' One check covers all node writes. On failure the error is logged with -40 and the DOM
		' references are released without saving, so the working copy on disk still holds the
		' copied template content.
		If ret <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			
			'ノード埋め込み失敗の場合ｴﾗｰ
			pNodeRoot = Nothing
			m_xmlDom = Nothing
			
			Exit Function
		End If
		
		'１ﾚｺｰﾄﾞ分の申請書ＸＭＬ作成
		rtn = XMLSave(xmlFilePath, m_xmlDom)
		'XMLのセーブ失敗の場合ｴﾗｰ
		If rtn <> 0 Then
			' A save failure is logged with -46, and the function returns -1 without reaching
			' GetFileName or the folder step.
			Call ErrLogMake(-46, intSinseiNum, "")
			
			pNodeRoot = Nothing
			m_xmlDom = Nothing
			
			Exit Function
		End If
		
		' The file name taken here is passed to AppointSetFolder and, if that succeeds, stored in
		' strTempFileName(0).
		strFName = GetFileName(xmlFilePath) '申請書ファイル名称取得
		
		' 処理セットフォルダ(処理フォルダ配下)を指定する
		rtn = AppointSetFolder(xmlFilePath, intSinSetNum + 1, strFName)
		' The set index becomes 1-based here: intSinSetNum 0 targets set 1. A failure logs -41 and
		' returns -1, and strTempFileName(0) is left as it was.
		If rtn <> 0 Then
			'処理セットフォルダの指定に失敗した場合
			Call ErrLogMake(-41, intSinseiNum, "")
			
			pNodeRoot = Nothing
			m_xmlDom = Nothing
			
			Exit Function
		End If
		
		'<<申請書ファイル名称をセット>>
		strSinseiUnit.strTempFileName(0) = strFName '申請書ファイル名称
		
		' The + runs before the &, so intSinSetNum = 2 gives the text "3 セット目 申請書ファイル作成 完了!". The
		' message is written only after the file name has been stored.
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		' Both references are cleared before returning, as on the error paths after the load.
		pNodeRoot = Nothing
		m_xmlDom = Nothing
		
		' The only place 0 is assigned. Reaching it means the load, every write, the save and the
		' folder assignment all reported 0.
		SetXML80049_2 = 0
		
	End Function
End Module
