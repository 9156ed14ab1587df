' Fills one application form's XML from a single parsed input line and places the result in the
' output folder for one application set. SetXML20851_2 copies a fixed template named by FileID to
' a working copy and loads that copy through basXMLAccess. It then writes input cells from
' strFileLineData.strFileCellData into paths under the root, first under the main-sheet prefix and
' then under the continuation-sheet prefix. Every write helper's return value is summed, and the
' copy is saved and handed to basIkkatuRun.AppointSetFolder only when that sum is zero. Each
' failure logs its own code through basErrLogMake and returns -1; success records the file name in
' strSinseiUnit and returns 0.
Option Strict Off
Option Explicit On
''' <summary>
''' Holds only the template ID constant and one public function, and keeps no state between calls,
''' so each call copies the template again before loading it.
''' </summary>
Module basSetXML20851_2

    '帳票ID
    Private Const FileID As String = "495000020851030676"

	'各業務機能用のXMLデータ生成コード
	'機能         : XML用データセット
	'返り値       : 0=成功,-1=失敗
    Public Function SetXML20851_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		' Created empty here and filled by XMLLoad; XMLSave later writes this same object back to
		' the working copy path.
		Dim xmlFile As New MSXML2.DOMDocument60
		' Root node returned by the load under the name DataRoot; every item path below is
		' resolved relative to this node, so it must be set before the first write.
		Dim xmlNodeRoot As MSXML2.IXMLDOMNode
		' Status of the load, save and folder-placement steps; 0 means success for each, and any
		' other value aborts the function.
		Dim intRtn As Short
		' Running total of the return values of every field write, covering both single items and
		' table rows.
		Dim intClearFldNum As Short
		' Path prefix naming the sheet element; it is switched once from the main sheet to the
		' continuation sheet, so each write uses whichever prefix was set last.
		Dim strTempFileName As String
		' Working copy path; both load and save use it, so the template file itself is never
		' written by this function.
		Dim strTempPath As String
		' Reused for two things: first the full template path used as the copy source, later the
		' bare file name that GetFileName returns for the placed output.
		Dim strOutputFileName As String
		
		' Zero-based row index for the two 12-row wage tables; rows are passed as 1 to 12 and each
		' row spans 14 consecutive cells, so main-table row 0 reads cells 44 to 57 and row 11
		' reads 198 to 211, just before cell 212; the continuation table starts at 235, so its row
		' 11 reads 389 to 402, just before cell 403.
		Dim intRowCnt As Short
		
		'★データセットエリア----------
		xmlNodeRoot = Nothing
		' The return value defaults to -1, so every Exit Function before the final assignment
		' reports failure without setting it again.
		SetXML20851_2 = -1
		' Must start at zero because the check after the last field treats any nonzero sum as a
		' failed write.
		intClearFldNum = 0
        '-----------------------------
        'バックアップファイル生成
        strOutputFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Copies the template to a _01 working copy before loading; there is no error handler
        ' here, so a missing template or a failed copy raises an exception to the caller instead
        ' of returning -1.
        FileCopy(strOutputFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        ' Must be the exact path the copy above wrote to, since load, save and folder placement
        ' all act on this file.
        strTempPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        '-----------------------------
        'XMLオープン
        intRtn = basXMLAccess.XMLLoad(strTempPath, "DataRoot", xmlFile, xmlNodeRoot)

        ' A nonzero result means the load failed; nothing has been written yet, so the function
        ' only logs -42 and returns the preset -1.
        If intRtn <> 0 Then
            basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If
		
        '-------------------------------------------------------------------
        '単一項目文字列設定

        strTempFileName = "A-250240-002_1/"

		'被保険者番号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(3))), strTempFileName & "被保険者番号/被保険者番号4桁", xmlNodeRoot)
        ' The insured number is split across cells 3 to 5 into three elements; Trim removes
        ' surrounding spaces first, so a cell holding only spaces is written as an empty string.
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(4))), strTempFileName & "被保険者番号/被保険者番号6桁", xmlNodeRoot)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(5))), strTempFileName & "被保険者番号/被保険者番号CD", xmlNodeRoot)

		'事業所番号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(6))), strTempFileName & "事業所番号/事業所番号4桁", xmlNodeRoot)
        ' The office number follows the same three-part split in cells 6 to 8, read in the same
        ' order as the insured number.
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(7))), strTempFileName & "事業所番号/事業所番号6桁", xmlNodeRoot)
		
        ' Cell 8 closes the office-number group; the single items then read cells in sequence up
        ' to 33, except the signature field, which reads cell 406.
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(8))), strTempFileName & "事業所番号/事業所番号CD", xmlNodeRoot)

		'フリガナ
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(9))), strTempFileName & "フリガナ", xmlNodeRoot)
		'六十歳に達した者の氏名
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(10))), strTempFileName & "六十歳に達した者の氏名", xmlNodeRoot)
        '事業所名称
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(11))), strTempFileName & "事業所/名称", xmlNodeRoot)
		'事業所所在地
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(12))), strTempFileName & "事業所/所在地", xmlNodeRoot)
		'事業所電話番号　市外局番
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(13))), strTempFileName & "事業所/電話番号/市外局番", xmlNodeRoot)
		'事業所電話番号　市内局番
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(14))), strTempFileName & "事業所/電話番号/市内局番", xmlNodeRoot)
		'事業所電話番号　加入者番号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(15))), strTempFileName & "事業所/電話番号/加入者番号", xmlNodeRoot)
		
		'六十歳に達した者の住所　郵便番号　配達局番号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(16))), strTempFileName & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", xmlNodeRoot)
		'六十歳に達した者の住所　郵便番号　町域番号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(17))), strTempFileName & "六十歳に達した者の住所又は居所/郵便番号/町域番号", xmlNodeRoot)
        '六十歳に達した者の住所　住所
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(18))), strTempFileName & "六十歳に達した者の住所又は居所/住所", xmlNodeRoot)
		
		'六十歳に達した者の住所　電話番号　市外局番
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(19))), strTempFileName & "六十歳に達した者の住所又は居所/電話番号/市外局番", xmlNodeRoot)
        '六十歳に達した者の住所　電話番号　市内局番
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(20))), strTempFileName & "六十歳に達した者の住所又は居所/電話番号/市内局番", xmlNodeRoot)
		'六十歳に達した者の住所　電話番号　加入者番号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(21))), strTempFileName & "六十歳に達した者の住所又は居所/電話番号/加入者番号", xmlNodeRoot)
		
		'六十歳に達した年月日(年号)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(22))), strTempFileName & "六十歳に達した日等の年月日/年号", xmlNodeRoot)
		'六十歳に達した年月日(年)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(23))), strTempFileName & "六十歳に達した日等の年月日/年", xmlNodeRoot)
		'六十歳に達した年月日(月)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(24))), strTempFileName & "六十歳に達した日等の年月日/月", xmlNodeRoot)
		'六十歳に達した年月日(日)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(25))), strTempFileName & "六十歳に達した日等の年月日/日", xmlNodeRoot)
		
		'生年月日(年号)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(26))), strTempFileName & "六十歳に達した者の生年月日/年号", xmlNodeRoot)
		'生年月日(年)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(27))), strTempFileName & "六十歳に達した者の生年月日/年", xmlNodeRoot)
		'生年月日(月)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(28))), strTempFileName & "六十歳に達した者の生年月日/月", xmlNodeRoot)
		'生年月日(日)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(29))), strTempFileName & "六十歳に達した者の生年月日/日", xmlNodeRoot)

		'事業主　住所
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(30))), strTempFileName & "事業主/住所", xmlNodeRoot)

		'事業主　氏名
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(31))), strTempFileName & "事業主/氏名", xmlNodeRoot)
		'確認印又は自筆による署名
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(406))), strTempFileName & "確認印又は自筆による署名", xmlNodeRoot)

		'六十歳に達した日等の翌日　(月)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(32))), strTempFileName & "六十歳に達した日等の翌日/月", xmlNodeRoot)
        '六十歳に達した日等の翌日　(日)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(33))), strTempFileName & "六十歳に達した日等の翌日/日", xmlNodeRoot)

        '賃金支払状況等1
        '賃金支払状況　被保険者期間算定対象期間_前日_月
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(34))), strTempFileName & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", xmlNodeRoot)
        '賃金支払状況　被保険者期間算定対象期間_前日_日
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(35))), strTempFileName & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", xmlNodeRoot)
        '賃金支払状況　被保険者期間算定対象期間_基礎日数
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(36))), strTempFileName & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", xmlNodeRoot)

        '賃金支払状況　賃金支払対象期間_前日_月
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(37))), strTempFileName & "賃金支払状況等1/賃金支払対象期間_前日/月", xmlNodeRoot)
        '賃金支払状況　賃金支払対象期間_前日_日
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(38))), strTempFileName & "賃金支払状況等1/賃金支払対象期間_前日/日", xmlNodeRoot)
        '賃金支払状況　賃金支払対象期間_基礎日数
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(39))), strTempFileName & "賃金支払状況等1/賃金支払対象期間_基礎日数", xmlNodeRoot)

        '賃金支払状況　賃金額A
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(40))), strTempFileName & "賃金支払状況等1/賃金額A", xmlNodeRoot)
        '賃金支払状況　賃金額B
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(41))), strTempFileName & "賃金支払状況等1/賃金額B", xmlNodeRoot)
        '賃金支払状況　賃金額計
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(42))), strTempFileName & "賃金支払状況等1/賃金額計", xmlNodeRoot)
        '賃金支払状況　備考
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(43))), strTempFileName & "賃金支払状況等1/備考", xmlNodeRoot)

        ' 賃金支払状況等2

        For intRowCnt = 0 To 11

            ' 賃金支払状況　被保険者期間算定対象期間_開始月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(44 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/被保険者期間算定対象期間_開始", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_開始日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(45 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/被保険者期間算定対象期間_開始", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_終了月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(46 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/被保険者期間算定対象期間_終了", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_終了日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(47 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/被保険者期間算定対象期間_終了", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_日数
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(48 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2", intRowCnt + 1, "被保険者期間算定対象期間_基礎日数", xmlNodeRoot)

            ' 賃金支払状況　賃金支払対象期間_開始月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(49 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/賃金支払対象期間_開始", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_開始日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(50 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/賃金支払対象期間_開始", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_終了月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(51 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/賃金支払対象期間_終了", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_終了日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(52 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2/賃金支払対象期間_終了", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_日数
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(53 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2", intRowCnt + 1, "賃金支払対象期間_基礎日数", xmlNodeRoot)

            ' 賃金支払状況　賃金額A
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(54 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2", intRowCnt + 1, "賃金額A", xmlNodeRoot)
            ' 賃金支払状況　賃金額B
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(55 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2", intRowCnt + 1, "賃金額B", xmlNodeRoot)
            ' 賃金支払状況　賃金額計
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(56 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2", intRowCnt + 1, "賃金額計", xmlNodeRoot)
            ' 賃金支払状況　備考
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(57 + intRowCnt * 14))), strTempFileName & "賃金支払状況等2", intRowCnt + 1, "備考", xmlNodeRoot)

        Next

        '賃金に関する特記事項
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(212))), strTempFileName & "賃金に関する特記事項", xmlNodeRoot)

        '社会保険労務士記載欄　作成年月日年号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(213))), strTempFileName & "社会保険労務士記載欄/作成年月日/年号", xmlNodeRoot)
        '社会保険労務士記載欄　作成年月日年
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(214))), strTempFileName & "社会保険労務士記載欄/作成年月日/年", xmlNodeRoot)
        '社会保険労務士記載欄　作成年月日月
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(215))), strTempFileName & "社会保険労務士記載欄/作成年月日/月", xmlNodeRoot)
        '社会保険労務士記載欄　作成年月日日
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(216))), strTempFileName & "社会保険労務士記載欄/作成年月日/日", xmlNodeRoot)
        '社会保険労務士記載欄　提出代行者 事務代理者の表示
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(217))), strTempFileName & "社会保険労務士記載欄/提出代行者_事務代理者の表示", xmlNodeRoot)
        '社会保険労務士記載欄　氏名
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(218))), strTempFileName & "社会保険労務士記載欄/氏名", xmlNodeRoot)
        '社会保険労務士記載欄　電話番号 市外局番
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(219))), strTempFileName & "社会保険労務士記載欄/電話番号/市外局番", xmlNodeRoot)
        '社会保険労務士記載欄　電話番号 市内局番
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(220))), strTempFileName & "社会保険労務士記載欄/電話番号/市内局番", xmlNodeRoot)
        '社会保険労務士記載欄　電話番号 加入者番号
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(221))), strTempFileName & "社会保険労務士記載欄/電話番号/加入者番号", xmlNodeRoot)
        '社会保険労務士記載欄　付記欄
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(222))), strTempFileName & "社会保険労務士記載欄/付記欄", xmlNodeRoot)

        '******************************************************
        '続紙（２）
        '******************************************************

        strTempFileName = "A-250240-002_2/"

        ' 賃金支払状況等2

        For intRowCnt = 0 To 11

            ' 賃金支払状況　被保険者期間算定対象期間_開始月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(235 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_開始日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(236 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_終了月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(237 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_終了日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(238 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　被保険者期間算定対象期間_日数
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(239 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2", intRowCnt + 1, "被保険者期間算定対象期間_基礎日数", xmlNodeRoot)

            ' 賃金支払状況　賃金支払対象期間_開始月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(240 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/賃金支払対象期間_開始", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_開始日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(241 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/賃金支払対象期間_開始", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_終了月
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(242 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/賃金支払対象期間_終了", intRowCnt + 1, "月", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_終了日
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(243 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2/賃金支払対象期間_終了", intRowCnt + 1, "日", xmlNodeRoot)
            ' 賃金支払状況　賃金支払対象期間_日数
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(244 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2", intRowCnt + 1, "賃金支払対象期間_基礎日数", xmlNodeRoot)

            ' 賃金支払状況　賃金額A
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(245 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2", intRowCnt + 1, "賃金額A", xmlNodeRoot)
            ' 賃金支払状況　賃金額B
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(246 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2", intRowCnt + 1, "賃金額B", xmlNodeRoot)
            ' 賃金支払状況　賃金額計
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(247 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2", intRowCnt + 1, "賃金額計", xmlNodeRoot)
            ' 賃金支払状況　備考
            intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemAcc2(2, CStr(Trim(strFileLineData.strFileCellData(248 + intRowCnt * 14))), strTempFileName & "続紙/賃金支払状況等2", intRowCnt + 1, "備考", xmlNodeRoot)

        Next

        '賃金に関する特記事項
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(403))), strTempFileName & "続紙/賃金に関する特記事項", xmlNodeRoot)

        ' Cells 404 and 405 go to check_flg and check_flg2 under the continuation-sheet prefix;
        ' together with cell 406 read earlier, this means the input line needs at least 407 cells
        ' or the indexing throws.
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(404))), strTempFileName & "check_flg", xmlNodeRoot)
        intClearFldNum = intClearFldNum + basSetXMLCom.SetXMLItemWrite(CStr(Trim(strFileLineData.strFileCellData(405))), strTempFileName & "check_flg2", xmlNodeRoot)

		' Checked only after all fields are written, so one failing field does not stop the later
		' writes; the partly filled document is then dropped unsaved, and the working copy on disk
		' keeps the template content.
		If intClearFldNum <> 0 Then
			' Code -40 marks field-write failures, distinct from -42 for load, -46 for save and
			' -41 for placement, so the log shows which stage stopped the set.
			basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
			' Releases the node before the document, the same order used on each later exit.
			xmlNodeRoot = Nothing
			xmlFile = Nothing
			Exit Function
		End If

        ' Writes the filled document back over the working copy, which is the file then handed to
        ' AppointSetFolder.
        intRtn = basXMLAccess.XMLSave(strTempPath, xmlFile)
        If intRtn <> 0 Then
            ' Every field write succeeded by this point, so the complete in-memory document is
            ' lost only because the save failed.
            basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
            xmlNodeRoot = Nothing
            xmlFile = Nothing
            Exit Function
        End If

        'ファイル名
        strOutputFileName = basIkkatuRun.GetFileName(strTempPath)

        ' intSinSetNum is zero-based here, so adding 1 makes the set number one-based: set index 0
        ' is placed as set 1. CShort converts the Integer sum back to Short, so an index of 32767
        ' would overflow.
        intRtn = basIkkatuRun.AppointSetFolder(strTempPath, CShort(intSinSetNum + 1), strOutputFileName)

        ' On placement failure the file stays saved at the working path, but strSinseiUnit is not
        ' updated, so the caller gets -1 and no file name.
        If intRtn <> 0 Then
            basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
            xmlNodeRoot = Nothing
            xmlFile = Nothing
            Exit Function
        End If

        ' Slot 0 of the ByRef unit receives the bare file name, not the full path; it is the only
        ' result passed back apart from the return code.
        strSinseiUnit.strTempFileName(0) = strOutputFileName
        ' Logged only after placement succeeds and uses the same one-based number, so set index 2
        ' logs as set 3.
        GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        'XMLノードクラスの解放
        xmlNodeRoot = Nothing
        ' The success path releases both objects too, before the return code is set.
        xmlFile = Nothing

        ' Reached only when the load, the field-write total, the save and the placement have all
        ' succeeded.
        SetXML20851_2 = 0

	End Function
End Module
