' Builds one filled-in XML application document from a single parsed line of batch input: it
' copies an XML template named after FileID, loads the copy, writes every cell of the line into a
' named element path, saves it, and registers the result in the per-set output folder. The steps
' run strictly in that order: the load must succeed before any write, all writes must succeed
' before the save, and the save must succeed before the file is placed in the set folder and
' recorded in strSinseiUnit. Single values go through SetXMLItemWrite, and the twelve repeating
' wage rows on each of the two sheets go through basSetXMLCom.SetXMLItemAcc2. The return values of
' all these writes are summed so that one check covers every field. Any failure logs a numbered
' error through basErrLogMake.ErrLogMake and returns -1; success returns 0.
Option Strict Off
Option Explicit On

Module basSetXML80037_2

	'------------------------------------------------------------------------------------
	' 定数定義
	'------------------------------------------------------------------------------------
	Private Const FileID As String = "495008680037800371"

	''' <summary>
	''' Returns -1 unless every step through AppointSetFolder succeeds. intSinSetNum is treated as
	''' zero-based: both the folder call and the completion log use intSinSetNum + 1, so the first
	''' set is reported as set 1. strFileLineData is only read. The one thing written back to
	''' strSinseiUnit is strTempFileName(0), and only on success.
	''' </summary>
	Public Function SetXML80037_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		''************************************************************************************
		''*　機能：書面モジュールのＸＭＬデータを作成する
		''*　引数：strFileLineData()  - IN - 一括処理ファイルデータ格納構造体
		''*　　　：intSinSetNum      - IN - 処理中の申請書セット数
		''*　　　：strSinseiUnit     -   OUT- 申請書１件単位情報
		''*　戻値：0:正常終了 -1:異常終了
		''*
		''*　機能詳細
		''*　    １．XML文書定型のコピー
		''************************************************************************************
		
		'------------------------------------------------------------------------------------
		' 変数定義
		'------------------------------------------------------------------------------------
		Dim intRtn As Short '関数戻り値
		' Running sum of the return values of every field write. The check before saving requires
		' it to be exactly 0, so each write call is expected to return 0 when it succeeds.
		Dim intErrCnt As Short
		Dim intCnt As Short
		Dim strID As String
		Dim strDefDoc As String
		Dim strOutDoc As String
		Dim strFileName As String
		
		'XML関連
		Dim objDOM As MSXML2.DOMDocument60
		' Filled by basXMLAccess.XMLLoad with the node for "DataRoot"; every field path below is
		' resolved from this node.
		Dim elmRoot As MSXML2.IXMLDOMNode
		
		'変数初期化
		objDOM = New MSXML2.DOMDocument60Class
		' Stays Nothing until XMLLoad sets it, so no field write can run before a successful load.
		elmRoot = Nothing
		
		' Preset to failure so that the early Exit Function and the SetXML_Err path both return -1
		' without setting the result again.
		SetXML80037_2 = -1
		
		' Template path is the XML subfolder of the application folder plus FileID and ".xml"; the
		' template itself is only read.
		strDefDoc = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		
		' Work is done on a copy with the _01 suffix in the same folder. Because the copy's path
		' is fixed, every call writes to the same _01 file and starts again from the template's
		' contents.
		FileCopy(strDefDoc, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		' The copied file is loaded, saved and then passed to AppointSetFolder, so all three steps
		' work on this one path.
		strOutDoc = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		' XMLLoad receives the root name "DataRoot" and fills objDOM and elmRoot; any nonzero
		' return means the document could not be used.
		intRtn = basXMLAccess.XMLLoad(strOutDoc, "DataRoot", objDOM, elmRoot)
		If intRtn <> 0 Then
			' -42 marks a load failure and is logged against the current application number in
			' basIkkatuRun.intSinseiNum. The function then exits directly, leaving the result at
			' -1.
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		
		' Prefix for every first-sheet path. Each field name is appended to it to form a
		' slash-separated path such as "A-250594-001_1/被保険者番号/被保険者番号4桁". Per the comment, the
		' prefix matches the spreadsheet sheet name, so renaming that sheet means changing this
		' string.
		strID = "A-250594-001" & "_1/" 'エクセルのシート名に一致
		
		' First-sheet header fields come from cells 3 through 40 in order; cells 0 to 2 are not
		' read here. Every cell is trimmed before it is written.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strID & "被保険者番号/被保険者番号4桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strID & "被保険者番号/被保険者番号6桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strID & "被保険者番号/被保険者番号CD", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strID & "事業所番号/事業所番号4桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strID & "事業所番号/事業所番号6桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strID & "事業所番号/事業所番号CD", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strID & "離職者氏名_フリガナ", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strID & "離職者氏名", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strID & "離職年月日/年号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strID & "離職年月日/年", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strID & "離職年月日/月", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strID & "離職年月日/日", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strID & "事業所/名称", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strID & "事業所/所在地", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strID & "事業所/電話番号/市外局番", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strID & "事業所/電話番号/市内局番", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strID & "事業所/電話番号/加入者番号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strID & "離職者の住所又は居所/郵便番号/配達局番号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strID & "離職者の住所又は居所/郵便番号/町域番号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strID & "離職者の住所又は居所/住所", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strID & "離職者の住所又は居所/電話番号/市外局番", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strID & "離職者の住所又は居所/電話番号/市内局番", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strID & "離職者の住所又は居所/電話番号/加入者番号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strID & "事業主/住所", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strID & "事業主/氏名_上段", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strID & "事業主/氏名_下段", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strID & "離職日の翌日/月", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strID & "離職日の翌日/日", elmRoot)
		' Cells 31 to 40 fill the single fixed first row of the wage table (賃金支払状況等1); the
		' repeating rows follow in the loop below.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strID & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strID & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strID & "賃金支払状況等1/賃金支払基礎日数", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strID & "賃金支払状況等1/賃金支払対象期間_開始/月", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strID & "賃金支払状況等1/賃金支払対象期間_開始/日", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strID & "賃金支払状況等1/賃金支払対象期間_基礎日数", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strID & "賃金支払状況等1/賃金額A", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strID & "賃金支払状況等1/賃金額B", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strID & "賃金支払状況等1/賃金額計", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strID & "賃金支払状況等1/備考", elmRoot)
		'ﾃﾞｰﾀ追加
		For intCnt = 0 To 11
			' Each pass writes one repeating wage row of 15 cells, starting at cell 41 + 15 ×
			' intCnt, and passes intCnt + 1 as the 1-based row number. For example, intCnt = 0
			' reads cells 41 to 55 as row 1, and intCnt = 11 reads cells 206 to 220 as row 12,
			' which is why the next single field starts at cell 221. Adding a field to a row means
			' changing the stride and every later index.
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(41 + (intCnt * 15))), strID & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + (intCnt * 15))), strID & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + (intCnt * 15))), strID & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (intCnt * 15))), strID & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (intCnt * 15))), strID & "賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", elmRoot)
			' For this field, its name goes in the fourth argument and the base path stops at
			' 賃金支払状況等2. The month/day pairs above instead put the period group in the base path
			' and pass 月 or 日.
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (intCnt * 15))), strID & "賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (intCnt * 15))), strID & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (intCnt * 15))), strID & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (intCnt * 15))), strID & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (intCnt * 15))), strID & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (intCnt * 15))), strID & "賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (intCnt * 15))), strID & "賃金支払状況等2", intCnt + 1, "賃金額A", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (intCnt * 15))), strID & "賃金支払状況等2", intCnt + 1, "賃金額B", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (intCnt * 15))), strID & "賃金支払状況等2", intCnt + 1, "賃金額計", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (intCnt * 15))), strID & "賃金支払状況等2", intCnt + 1, "備考", elmRoot)
		Next

		' Fixed fields resume at cell 221, directly after the last repeating row, which ends at
		' cell 220.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strID & "賃金に関する特記事項", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strID & "離職者署名", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), strID & "社会保険労務士記載欄/作成年月日/年号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), strID & "社会保険労務士記載欄/作成年月日/年", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), strID & "社会保険労務士記載欄/作成年月日/月", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), strID & "社会保険労務士記載欄/作成年月日/日", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), strID & "社会保険労務士記載欄/提出代行者_事務代理者の表示", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), strID & "社会保険労務士記載欄/氏名", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), strID & "社会保険労務士記載欄/電話番号/市外局番", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), strID & "社会保険労務士記載欄/電話番号/市内局番", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), strID & "社会保険労務士記載欄/電話番号/加入者番号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), strID & "社会保険労務士記載欄/付記欄", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), strID & "離職理由/事業主記入欄/選択1_1", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), strID & "離職理由/事業主記入欄/選択1_2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), strID & "離職理由/事業主記入欄/選択2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), strID & "離職理由/事業主記入欄/選択3_1", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(237)), strID & "離職理由/事業主記入欄/選択3_2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(238)), strID & "離職理由/事業主記入欄/選択3_3", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), strID & "離職理由/事業主記入欄/選択3_4", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), strID & "離職理由/事業主記入欄/選択4_1", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), strID & "離職理由/事業主記入欄/選択4_2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), strID & "離職理由/事業主記入欄/選択4_3_1", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), strID & "離職理由/事業主記入欄/選択4_3_2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(244)), strID & "離職理由/事業主記入欄/選択5_1_1", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(245)), strID & "離職理由/事業主記入欄/選択5_1_2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), strID & "離職理由/事業主記入欄/選択5_1_3", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), strID & "離職理由/事業主記入欄/選択5_1_4", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), strID & "離職理由/事業主記入欄/選択5_1_5", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), strID & "離職理由/事業主記入欄/選択5_1_6", elmRoot)
		' From here the cell indices do not follow write order. 選択5_1_7 reads cell 479, which lies
		' past the check flags at 476 to 478, while its neighbours read cells 249 and 250. Element
		' order follows the XML layout; cell order follows the input line.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(479)), strID & "離職理由/事業主記入欄/選択5_1_7", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), strID & "離職理由/事業主記入欄/選択5_2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), strID & "離職理由/事業主記入欄/選択6", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strID & "離職理由/定年/定年_年齢", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strID & "離職理由/定年/継続雇用希望の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strID & "離職理由/定年/継続雇用希望者_離職理由", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strID & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", elmRoot)
		' Cells 480 to 487 feed the 雇用期間到来 group, which is written between the fields from cells
		' 255 and 256.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(480)), strID & "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(481)), strID & "離職理由/雇用期間到来/雇用期間到来_通算契約期間", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(482)), strID & "離職理由/雇用期間到来/雇用期間到来_契約更新回数", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(483)), strID & "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(484)), strID & "離職理由/雇用期間到来/当初_上限到来による離職当否", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(485)), strID & "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(486)), strID & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(487)), strID & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strID & "離職理由/契約期間満了/派遣労働者の選択", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strID & "離職理由/契約期間満了/常用労働者_1回の契約期間", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strID & "離職理由/契約期間満了/常用労働者_通算契約期間", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strID & "離職理由/契約期間満了/常用労働者_契約更新回数", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strID & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strID & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strID & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", elmRoot)
		' Cell 488 is also read out of sequence, between the fields from cells 262 and 263.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(488)), strID & "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strID & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strID & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strID & "離職理由/契約期間満了/常用労働者以外_通算契約期間", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strID & "離職理由/契約期間満了/常用労働者以外_契約更新回数", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strID & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strID & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strID & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), strID & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), strID & "離職理由/希望退職又は退職勧奨_その他_具体的理由", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), strID & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), strID & "離職理由/職場における事情/事業所移転により通勤困難_所在地", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), strID & "離職理由/職場における事情/その他_具体的理由", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), strID & "離職理由/その他_具体的理由", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), strID & "具体的事情記載欄_事業主用", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), strID & "離職者本人の判断/離職理由に異議の有無", elmRoot)
		' The last first-sheet field uses cell 278; the continuation sheet picks up at cell 279.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), strID & "離職者本人の判断/署名欄", elmRoot)

		'続紙
		strID = "A-250594-001" & "_2/" 'エクセルのシート名に一致
		' strID has just switched to the "_2/" prefix, so from here every path lands under the
		' second sheet. The header fields are repeated with a 続紙_ prefix and read cells 279 to
		' 293.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), strID & "続紙_被保険者番号/被保険者番号4桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), strID & "続紙_被保険者番号/被保険者番号6桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), strID & "続紙_被保険者番号/被保険者番号CD", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), strID & "続紙_事業所番号/事業所番号4桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), strID & "続紙_事業所番号/事業所番号6桁", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), strID & "続紙_事業所番号/事業所番号CD", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), strID & "続紙_離職者氏名_フリガナ", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), strID & "続紙_離職者氏名", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), strID & "続紙_離職年月日/年号", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), strID & "続紙_離職年月日/年", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), strID & "続紙_離職年月日/月", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), strID & "続紙_離職年月日/日", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), strID & "続紙_事業主/住所", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), strID & "続紙_事業主/氏名_上段", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), strID & "続紙_事業主/氏名_下段", elmRoot)
		'ﾃﾞｰﾀ追加
		For intCnt = 0 To 11
			' Uses the same 15-cell row layout as the first-sheet loop, starting at cell 294.
			' intCnt = 0 reads cells 294 to 308 and intCnt = 11 reads cells 459 to 473, so the
			' fields after the loop begin at cell 474.
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(296 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(297 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(298 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(299 + (intCnt * 15))), strID & "続紙_賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(300 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(301 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(302 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(303 + (intCnt * 15))), strID & "続紙_賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(304 + (intCnt * 15))), strID & "続紙_賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(305 + (intCnt * 15))), strID & "続紙_賃金支払状況等2", intCnt + 1, "賃金額A", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(306 + (intCnt * 15))), strID & "続紙_賃金支払状況等2", intCnt + 1, "賃金額B", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(307 + (intCnt * 15))), strID & "続紙_賃金支払状況等2", intCnt + 1, "賃金額計", elmRoot)
			intErrCnt = intErrCnt + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(308 + (intCnt * 15))), strID & "続紙_賃金支払状況等2", intCnt + 1, "備考", elmRoot)
		Next
		' Cells 474 and 475 follow directly after the twelfth continuation row.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(474)), strID & "続紙_賃金に関する特記事項", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(475)), strID & "続紙_社会保険労務士記載欄/付記欄", elmRoot)

		' strID is not reset, so the three check flags from cells 476 to 478 are written under the
		' second-sheet prefix.
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(476)), strID & "check_flg", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(477)), strID & "check_flg2", elmRoot)
		intErrCnt = intErrCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(478)), strID & "check_flg3", elmRoot)

		'XML文書項目書込み関数が失敗した場合はエラー
		If intErrCnt <> 0 Then
			' -40 is logged for any field-write failure. The document is not saved, so the _01
			' file on disk still holds only the template copy.
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			GoTo SetXML_Err
		End If
		
		'ＸＭＬ文書書込み
		intRtn = basXMLAccess.XMLSave(strOutDoc, objDOM)
		' A save failure is logged as -46, and the file is neither moved nor recorded.
		If intRtn <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			GoTo SetXML_Err
		End If
		
		'申請書ファイル名  生成
		strFileName = basIkkatuRun.GetFileName(strOutDoc)
		'ファイル名を更新
		intRtn = basIkkatuRun.AppointSetFolder(strOutDoc, intSinSetNum + 1, strFileName)
		' AppointSetFolder receives the saved path, the 1-based set number and the generated name.
		' A nonzero return logs -41 and leaves strSinseiUnit unchanged.
		If intRtn <> 0 Then
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			GoTo SetXML_Err
		End If
		' Only slot 0 of strTempFileName is set. The recorded name is the one GetFileName produced
		' before AppointSetFolder ran.
		strSinseiUnit.strTempFileName(0) = strFileName
		
		'XML文書データ生成終了ログ出力
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		'オブジェクト解放
		elmRoot = Nothing
		' Both references are cleared here on success and again at SetXML_Err; the load-failure
		' exit near the top bypasses both.
		objDOM = Nothing
		' 0 tells the caller the document was built and placed; it is set only after the folder
		' step and the completion log.
		SetXML80037_2 = 0
		Exit Function
		
' Reached only by GoTo after a successful load; the result stays at the -1 set at the start.
SetXML_Err: 
		'オブジェクト解放
		elmRoot = Nothing
		objDOM = Nothing
	End Function
End Module
