' Builds the XML data file for one application set of a wage-at-start-of-leave certificate from
' one parsed input line. The single function copies a template XML into a working file and loads
' it. It then writes trimmed input cells into named element paths under the loaded root, first for
' the main form and then for its continuation sheet. Helper return codes are summed, so one check
' after all the writes decides whether to save. On success the file is saved, moved into the
' folder for the given set, and its resulting name is recorded on the caller's unit structure.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module basSetXML20856_2
	'-------------------------------------------------------------------------------
	'   モジュール名    : basSetXML20856_2
	'
	'   機能            : 休業開始時賃金月額証明書作成
	'
	'   補足            : なし
	'
	'   備考            : なし
	'
	'   改訂履歴    : V.XX.XX.XX     MM/DD/YY YYYYYYYYYY
	'
	'-------------------------------------------------------------------------------
	Private Const FileID As String = "495000020856030683"
	
	''' <summary>
	''' Returns 0 only after the file has been saved, moved and recorded. Every earlier exit returns
	''' -1 after logging its own code: -42 for load, -40 for item writes, -46 for save and -41 for
	''' move. intSinSetNum is zero-based and is shifted by one for the destination folder and the
	''' log message. strFileLineData must hold cells up to index 495, the highest index read here.
	''' </summary>
	Public Function SetXML20856_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
		'********************************************************************************
		'*  機能　 : 休業開始時賃金月額証明書XMLデータの作成
		'*  返り値 :
		'*  機能説明  : 休業開始時賃金月額証明書XMLデータの作成を行う。
		'*  備考   :
		'********************************************************************************
		
		Dim strXMLFileName As String
		Dim returnCode As Short
		Dim SetSinStr As String
		Dim intRet As Short
		
		' objDOM holds the whole document, and objRoot is filled by XMLLoad. Every item write is
		' made against objRoot, so both must stay alive until XMLSave runs.
		Dim objDOM As New MSXML2.DOMDocument60
		Dim objRoot As MSXML2.IXMLDOMNode
		objRoot = Nothing
		
		' Preset to failure so every Exit Function below reports -1 without setting the result
		' again.
		SetXML20856_2 = -1
		
		' Running total of helper return codes. It is tested only once, after the last item has
		' been written.
		intRet = 0
		
		'=== 20060222 追加 ===
		'雛形をコピーしてから帳票要素追加を実施
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml" '雛形XMLファイル
		' The template itself is never loaded or changed. All edits go to the _01 working copy,
		' which is the file that gets loaded, saved and moved.
		FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml") '生成用ファイルにコピー
		
		' From here on strXMLFileName names the working copy, not the template.
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		'----- ADD 2006/11/13 ------------------------------------------------------------------------------------------------start
		'【４行目】
		returnCode = XMLLoad(strXMLFileName, "DataRoot", objDOM, objRoot)
		'----- ADD 2006/11/13 --------------------------------------------------------------------------------------------------end
		
		If returnCode <> 0 Then
			' A load failure ends the call before any item is written, because there would be no
			' root node to write against.
			ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'----- ADD 2006/11/13 ------------------------------------------------------------------------------------------------start
		'【２行目】
		'【帳票】
		SetSinStr = "A-250075-107_1/"
		
		'帳票
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), SetSinStr & "休業開始時賃金月額証明書", objRoot) '休業開始時賃金月額証明書
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), SetSinStr & "所定労働時間短縮開始時賃金証明書", objRoot) '所定労働時間短縮開始時賃金証明書
		' 2012/08/03 被保険者番号 upper start
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), SetSinStr & "被保険者番号/被保険者番号4桁", objRoot) '被保険者番号/被保険者番号4桁
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), SetSinStr & "被保険者番号/被保険者番号6桁", objRoot) '被保険者番号/被保険者番号6桁
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), SetSinStr & "被保険者番号/被保険者番号CD", objRoot) '被保険者番号/被保険者番号CD
		' 2012/08/03 被保険者番号 upper end
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), SetSinStr & "事業所番号/事業所番号4桁", objRoot) '事業所番号/事業所番号4桁
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), SetSinStr & "事業所番号/事業所番号6桁", objRoot) '事業所番号/事業所番号6桁
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), SetSinStr & "事業所番号/事業所番号CD", objRoot) '事業所番号/事業所番号CD
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), SetSinStr & "フリガナ", objRoot) 'フリガナ
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), SetSinStr & "休業等を開始した者の氏名", objRoot) '休業等を開始した者の氏名
		' Dates are kept as separate era, year, month and day cells, and each part goes to its own
		' child element.
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), SetSinStr & "休業等を開始した日の年月日/年号", objRoot) '休業等を開始した日の年月日/年号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), SetSinStr & "休業等を開始した日の年月日/年", objRoot) '休業等を開始した日の年月日/年
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), SetSinStr & "休業等を開始した日の年月日/月", objRoot) '休業等を開始した日の年月日/月
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), SetSinStr & "休業等を開始した日の年月日/日", objRoot) '休業等を開始した日の年月日/日
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), SetSinStr & "事業所/名称", objRoot) '事業所/名称
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), SetSinStr & "事業所/所在地", objRoot) '事業所/所在地
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), SetSinStr & "事業所/電話番号/市外局番", objRoot) '事業所/電話番号/市外局番
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), SetSinStr & "事業所/電話番号/市内局番", objRoot) '事業所/電話番号/市内局番
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), SetSinStr & "事業所/電話番号/加入者番号", objRoot) '事業所/電話番号/加入者番号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), SetSinStr & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objRoot) '休業等を開始した者の住所又は居所/郵便番号/配達局番号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), SetSinStr & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objRoot) '休業等を開始した者の住所又は居所/郵便番号/町域番号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), SetSinStr & "休業等を開始した者の住所又は居所/住所", objRoot) '休業等を開始した者の住所又は居所/住所
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), SetSinStr & "休業等を開始した者の住所又は居所/電話番号/市外局番", objRoot) '休業等を開始した者の住所又は居所/電話番号/市外局番
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), SetSinStr & "休業等を開始した者の住所又は居所/電話番号/市内局番", objRoot) '休業等を開始した者の住所又は居所/電話番号/市内局番
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), SetSinStr & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objRoot) '休業等を開始した者の住所又は居所/電話番号/加入者番号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), SetSinStr & "事業主/住所", objRoot) '事業主/住所
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), SetSinStr & "事業主/氏名", objRoot) '事業主/氏名
		' Read from cell 495, the highest cell used, even though it is written between the cell 29
		' and cell 30 items.
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), SetSinStr & "確認印又は自筆による署名", objRoot)
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), SetSinStr & "休業等を開始した日/月", objRoot) '休業等を開始した日/月
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), SetSinStr & "休業等を開始した日/日", objRoot) '休業等を開始した日/日
		' Row 1 of the wage table is written with plain paths from cells 32 to 41. The further
		' rows use the numbered form in the loop below.
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", objRoot) '休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", objRoot) '休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objRoot) '休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", objRoot) '休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", objRoot) '休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", objRoot) '休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/賃金額A", objRoot) '休業等を開始した日前の賃金支払状況等1/賃金額A
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/賃金額B", objRoot) '休業等を開始した日前の賃金支払状況等1/賃金額B
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/賃金額計", objRoot) '休業等を開始した日前の賃金支払状況等1/賃金額計
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), SetSinStr & "休業等を開始した日前の賃金支払状況等1/備考", objRoot) '休業等を開始した日前の賃金支払状況等1/備考
		
		' Row counter shared by the main-form table and the continuation-sheet table.
		Dim mIdx As Short
		
		' Fifteen rows of fourteen cells each, read from cell 42 onward. For row mIdx the first
		' cell is 42 + mIdx * 14. With mIdx = 2 that is 70, so row 3 uses cells 70 to 83. The last
		' row (mIdx = 14) ends at cell 251, just before the remark at 252.
		For mIdx = 0 To 14
			' SetXMLItemAcc2 gets the row number as mIdx + 1, so rows are numbered 1 to 15,
			' together with a group path and a child name. Its first argument is 2 in every call
			' in this file. Start and end periods pass a group path ending in the period name,
			' with 月 or 日 as the child. Day counts, amounts and remarks pass the table path, with
			' the field name as the child.
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", mIdx + 1, "月", objRoot) '被保険者期間算定対象期間_開始
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", mIdx + 1, "日", objRoot) '被保険者期間算定対象期間_開始
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", mIdx + 1, "月", objRoot) '被保険者期間算定対象期間_終了
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", mIdx + 1, "日", objRoot) '被保険者期間算定対象期間_終了
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2", mIdx + 1, "被保険者期間算定対象期間_基礎日数", objRoot) '被保険者期間算定対象期間_基礎日数
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", mIdx + 1, "月", objRoot) '賃金支払対象期間_開始
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", mIdx + 1, "日", objRoot) '賃金支払対象期間_開始
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", mIdx + 1, "月", objRoot) '賃金支払対象期間_終了
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", mIdx + 1, "日", objRoot) '賃金支払対象期間_終了
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金支払対象期間_基礎日数", objRoot) '賃金支払対象期間_基礎日数
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金額A", objRoot) '賃金額A
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金額B", objRoot) '賃金額B
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金額計", objRoot) '賃金額計
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + mIdx * 14)), SetSinStr & "休業等を開始した日前の賃金支払状況等2", mIdx + 1, "備考", objRoot) '備考
		Next mIdx
		
		'備考
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), SetSinStr & "賃金に関する特記事項", objRoot) '賃金に関する特記事項
		' Cells 3 and 4 were already written at the top under the certificate names. The same
		' values are written again here under the 受理 elements.
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), SetSinStr & "休業開始時賃金月額証明書受理", objRoot) '休業開始時賃金月額証明書受理
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), SetSinStr & "所定労働時間短縮開始時賃金証明書受理", objRoot) '所定労働時間短縮開始時賃金証明書受理
		' Cells 253 to 269 follow in order: the employment-period items first, then the preparer's
		' section.
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), SetSinStr & "休業開始時における雇用期間/雇用期間の定め", objRoot) '休業開始時における雇用期間/雇用期間の定め
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), SetSinStr & "休業開始時における雇用期間/雇用期間_終了/年号", objRoot) '休業開始時における雇用期間/雇用期間_終了/年号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), SetSinStr & "休業開始時における雇用期間/雇用期間_終了/年", objRoot) '休業開始時における雇用期間/雇用期間_終了/年
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), SetSinStr & "休業開始時における雇用期間/雇用期間_終了/月", objRoot) '休業開始時における雇用期間/雇用期間_終了/月
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), SetSinStr & "休業開始時における雇用期間/雇用期間_終了/日", objRoot) '休業開始時における雇用期間/雇用期間_終了/日
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), SetSinStr & "休業開始時における雇用期間/雇用期間_年月数/年", objRoot) '休業開始時における雇用期間/雇用期間_年月数/年
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), SetSinStr & "休業開始時における雇用期間/雇用期間_年月数/月", objRoot) '休業開始時における雇用期間/雇用期間_年月数/月
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), SetSinStr & "社会保険労務士記載欄/作成年月日/年号", objRoot) '社会保険労務士記載欄/作成年月日/年号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), SetSinStr & "社会保険労務士記載欄/作成年月日/年", objRoot) '社会保険労務士記載欄/作成年月日/年
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), SetSinStr & "社会保険労務士記載欄/作成年月日/月", objRoot) '社会保険労務士記載欄/作成年月日/月
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), SetSinStr & "社会保険労務士記載欄/作成年月日/日", objRoot) '社会保険労務士記載欄/作成年月日/日
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), SetSinStr & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objRoot) '社会保険労務士記載欄/提出代行者_事務代理者の表示
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), SetSinStr & "社会保険労務士記載欄/氏名", objRoot) '社会保険労務士記載欄/氏名
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), SetSinStr & "社会保険労務士記載欄/電話番号/市外局番", objRoot) '社会保険労務士記載欄/電話番号/市外局番
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), SetSinStr & "社会保険労務士記載欄/電話番号/市内局番", objRoot) '社会保険労務士記載欄/電話番号/市内局番
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), SetSinStr & "社会保険労務士記載欄/電話番号/加入者番号", objRoot) '社会保険労務士記載欄/電話番号/加入者番号
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), SetSinStr & "社会保険労務士記載欄/付記欄", objRoot) '社会保険労務士記載欄/付記欄

		' Every path from here on uses the continuation-sheet prefix, with 続紙 added beneath it.
		SetSinStr = "A-250075-107_2/"

		'【続紙】
		For mIdx = 0 To 14
			' Uses the same fourteen-cell row layout as the main table, starting at cell 282. Row
			' mIdx reads cells 282 + mIdx * 14 through 295 + mIdx * 14. For example, mIdx = 0 uses
			' 282 to 295, and mIdx = 14 ends at 491, just before the remark at cell 492.
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", mIdx + 1, "月", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", mIdx + 1, "日", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", mIdx + 1, "月", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", mIdx + 1, "日", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2", mIdx + 1, "被保険者期間算定対象期間_基礎日数", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", mIdx + 1, "月", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", mIdx + 1, "日", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", mIdx + 1, "月", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", mIdx + 1, "日", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金支払対象期間_基礎日数", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金額A", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金額B", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2", mIdx + 1, "賃金額計", objRoot) '13番
			intRet = intRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + mIdx * 14)), SetSinStr & "続紙/休業等を開始した日前の賃金支払状況等2", mIdx + 1, "備考", objRoot) '13番
		Next mIdx

		' Cells 492 to 494 close the continuation sheet: its remark, then two values stored under
		' check_flg and check_flg2.
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), SetSinStr & "続紙/賃金に関する特記事項", objRoot) '賃金に関する特記事項
		' チェック用
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), SetSinStr & "check_flg", objRoot)
		intRet = intRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), SetSinStr & "check_flg2", objRoot)

		'【電子メールアドレス】
		'入力項目（電子メールアドレス）の設定
		'帳票ではないので設定なし（添付用ファイルの一覧情報連携項目）
		
		If intRet <> 0 Then
			' A nonzero total means at least one helper returned a nonzero code. Nothing is saved
			' in this case; the references are released and the call leaves with -1.
			ErrLogMake(-40, intSinseiNum, "")
			objRoot = Nothing
			objDOM = Nothing
			Exit Function
		End If
		
		''----- ADD 2006/11/13 --------------------------------------------------------------------------------------------------end
		
		'作成したデータの保存
		returnCode = XMLSave(strXMLFileName, objDOM)
		' Saving comes before the move, so the file moved below already holds every written item.
		If returnCode <> 0 Then
			ErrLogMake(-46, intSinseiNum, "")
			objRoot = Nothing
			objDOM = Nothing
			Exit Function
		End If
		
		'作成したデータの保存先変更
		Dim strAns As String
		' The name returned by GetFileName is passed to AppointSetFolder and, on success, stored
		' on the unit as the set's file name.
		strAns = GetFileName(strXMLFileName)
		' The destination is chosen by the one-based set number, so intSinSetNum = 0 gives set 1.
		returnCode = AppointSetFolder(strXMLFileName, CShort(intSinSetNum + 1), strAns)
		If returnCode <> 0 Then
			ErrLogMake(-41, intSinseiNum, "")
			objRoot = Nothing
			objDOM = Nothing
			Exit Function
		End If
		
		' Only slot 0 of strTempFileName is set here, after the move has succeeded.
		strSinseiUnit.strTempFileName(0) = strAns
		
		' The log message uses the same one-based set number as the folder choice.
		Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")
		
		' References are released on the success path too, matching the failure exits.
		objRoot = Nothing
		objDOM = Nothing
		
		' Reached only when the load, all item writes, the save and the move have all succeeded.
		SetXML20856_2 = 0
		
	End Function
End Module
