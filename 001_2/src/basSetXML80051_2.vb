' Fills one application-form XML for a single print unit of a batch run. The template named by
' FileID is copied to a working "_01" file and loaded, then each form field is written from a
' fixed cell index of strFileLineData.strFileCellData. Fields are written in two blocks:
' first-sheet items under "A-250077-002_1/" and continuation-sheet items under "A-250077-002_2/",
' each with a 15-row wage-table loop, and the return value of every write is added to
' intTempCount. Only when that sum is zero is the document saved, moved by AppointSetFolder into a
' folder for the set, and its name stored in strSinseiUnit; every failure logs a code through
' ErrLogMake and returns -1, while success returns 0.
Option Strict Off
Option Explicit On
''' <summary>
''' Holds one public function plus the FileID constant, which fixes both the template file name and
''' the working file name built from it.
''' </summary>
Module basSetXML80051_2
	
	'********************************************************************************
	'機能   : 休中傷利用に共通で使われるXML設定を実装(申請書データ設定)
	'
	'返り値 : 0 = 正常終了
	'       : 0以外 = 異常終了
	'
	'機能説明  : 一括申請用に分割された１つの印刷処理分のデータストアからXMLデータの
	'          : 申請書の部分へ書き込む
	'
	'備考     :
	'*********************************************************************************
	
	Private Const FileID As String = "495008680051800511"
	
	''' <summary>
	''' strFileLineData is only read here, through strFileCellData indices 3 to 269 and 282 to 495.
	''' strSinseiUnit is changed only on full success, when strTempFileName(0) receives the name
	''' from GetFileName. intSinSetNum is used as a 0-based set index and is logged and passed on as
	''' intSinSetNum + 1.
	''' </summary>
	Public Function SetXML80051_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		' Row index shared by both wage-table loops; it runs 0 to 14, and i + 1 is passed as the
		' row number 1 to 15.
		Dim i As Short
		' Status from XMLLoad, XMLSave and AppointSetFolder; any value other than 0 is treated as
		' failure.
		Dim ret As Short
		' XMLLoad receives this instance and XMLSave later writes the same instance, so all field
		' writes through objNode must land in this document to be saved.
		Dim xmlDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		' Every SetXMLItemWrite and SetXMLItemAcc2 call addresses its item path relative to this
		' node; it starts as Nothing and is handed to XMLLoad together with the document before
		' any write uses it.
		Dim objNode As MSXML2.IXMLDOMNode
		' Running sum of the values returned by every field write; the save step is reached only
		' if the sum is still exactly 0 after the last write.
		Dim intTempCount As Short
		' Path "<application folder>\XML\<FileID>.xml"; it is only read, as the FileCopy source.
		Dim strXMLTemplateName As String
		' Receives the name derived from the saved file path; the same string is passed to
		' AppointSetFolder and stored in strSinseiUnit.strTempFileName(0).
		Dim strRPTTempName As String
		Dim strSetFileName As String
		' Sheet prefix joined to every item path, e.g. "A-250077-002_1/" & "事業主/氏名" gives
		' "A-250077-002_1/事業主/氏名".
		Dim strclass As String
		
		' Preset to -1 so the early exit after a failed XMLLoad, which does not assign the result
		' itself, still reports failure.
		SetXML80051_2 = -1
		
		intTempCount = 0
		
		objNode = Nothing
		
		'テンプレートの申請書ファイルをカレントフォルダ直下に作成
		strXMLTemplateName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' The working copy "<FileID>_01.xml" in the same XML folder is what gets loaded, filled
		' and saved, so this function never writes to the template. No error handler is set, so a
		' failing copy raises an exception to the caller instead of returning -1.
		FileCopy(strXMLTemplateName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		' Same path as the FileCopy destination; it is built once and reused for loading, saving,
		' GetFileName and AppointSetFolder.
		strSetFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'XMLファイルの読込み
		ret = XMLLoad(strSetFileName, "DataRoot", xmlDoc, objNode)
		' A load failure logs code -42 and returns the preset -1 before any field is written.
		If ret <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		' First-sheet prefix, used by every write up to the continuation-sheet block. Cells 3 to
		' 29 map in order to the header items, then the signature item reads cell 495, cells 30
		' and 31 give the start month and day, and cells 32 to 41 fill the fixed first row of the
		' wage table. Cells 3 and 4 are read a second time after the first loop for the two
		' receipt items, and cells 252 to 269 fill the special-note, employment-period and
		' preparer fields.
		strclass = "A-250077-002_1/"
		'休業開始時賃金月額証明書
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strclass & "休業開始時賃金月額証明書", objNode)
		
		'所定労働時間短縮開始時賃金証明書
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strclass & "所定労働時間短縮開始時賃金証明書", objNode)
		
		'被保険者番号/被保険者番号4桁
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strclass & "被保険者番号/被保険者番号4桁", objNode)
		
		'被保険者番号/被保険者番号6桁
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strclass & "被保険者番号/被保険者番号6桁", objNode)
		
		'被保険者番号/被保険者番号CD
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strclass & "被保険者番号/被保険者番号CD", objNode)
		
		'事業所番号/事業所番号4桁
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strclass & "事業所番号/事業所番号4桁", objNode)
		'事業所番号/事業所番号6桁
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strclass & "事業所番号/事業所番号6桁", objNode)
		'事業所番号/事業所番号CD
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strclass & "事業所番号/事業所番号CD", objNode)
		'フリガナ
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strclass & "フリガナ", objNode)
		'休業等を開始した者の氏名
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strclass & "休業等を開始した者の氏名", objNode)
		'休業等を開始した日の年月日/年号
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strclass & "休業等を開始した日の年月日/年号", objNode) '年号
		'休業等を開始した日の年月日/年
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strclass & "休業等を開始した日の年月日/年", objNode) '年
		'休業等を開始した日の年月日/月
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strclass & "休業等を開始した日の年月日/月", objNode) '月
		'休業等を開始した日の年月日/日
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strclass & "休業等を開始した日の年月日/日", objNode) '日
		'事業所/名称
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strclass & "事業所/名称", objNode)
		'事業所/所在地
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strclass & "事業所/所在地", objNode)
		'事業所/電話番号/市外局番
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strclass & "事業所/電話番号/市外局番", objNode)
		'事業所/電話番号/市内局番
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strclass & "事業所/電話番号/市内局番", objNode)
		'事業所/電話番号/加入者番号
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strclass & "事業所/電話番号/加入者番号", objNode)
		'休業等を開始した者の住所又は居所/郵便番号/配達局番号
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strclass & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objNode)
		'休業等を開始した者の住所又は居所/郵便番号/町域番号
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strclass & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objNode)
		
		'休業等を開始した者の住所又は居所/住所
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strclass & "休業等を開始した者の住所又は居所/住所", objNode)
		
		'休業等を開始した者の住所又は居所/電話番号/市外局番
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strclass & "休業等を開始した者の住所又は居所/電話番号/市外局番", objNode)
		'休業等を開始した者の住所又は居所/電話番号/市内局番
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strclass & "休業等を開始した者の住所又は居所/電話番号/市内局番", objNode)
		'休業等を開始した者の住所又は居所/電話番号/加入者番号
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strclass & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objNode)
		'事業主/住所
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strclass & "事業主/住所", objNode)
		'事業主/氏名
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strclass & "事業主/氏名", objNode)
		'確認印又は自筆による署名
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), strclass & "確認印又は自筆による署名", objNode)
		'休業等を開始した日/月
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strclass & "休業等を開始した日/月", objNode)
		'休業等を開始した日/日
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strclass & "休業等を開始した日/日", objNode)
		
		
		'休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strclass & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strclass & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strclass & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strclass & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strclass & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strclass & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/賃金額A
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strclass & "休業等を開始した日前の賃金支払状況等1/賃金額A", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/賃金額B
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strclass & "休業等を開始した日前の賃金支払状況等1/賃金額B", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/賃金額計
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strclass & "休業等を開始した日前の賃金支払状況等1/賃金額計", objNode)
		
		'休業等を開始した日前の賃金支払状況等1/備考
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strclass & "休業等を開始した日前の賃金支払状況等1/備考", objNode)
		
		
		
		'休業等を開始した日前の賃金支払状況等2
		For i = 0 To 14
			
			'被保険者期間算定対象期間_開始/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objNode)
			'被保険者期間算定対象期間_開始/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objNode)
			'被保険者期間算定対象期間_終了/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objNode)
			'被保険者期間算定対象期間_終了/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objNode)
			'被保険者期間算定対象期間_基礎日数
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objNode)
			'賃金支払対象期間_開始/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objNode)
			'賃金支払対象期間_開始/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objNode)
			'賃金支払対象期間_終了/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objNode)
			'賃金支払対象期間_終了/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objNode)
			'賃金支払対象期間_基礎日数
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objNode)
			'賃金額A
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objNode)
			'賃金額B
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objNode)
			'賃金額計
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objNode)
			'備考
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (i * 14))), strclass & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objNode)
			
			
		Next 
		''賃金に関する特記事項
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strclass & "賃金に関する特記事項", objNode)
		''休業開始時賃金月額証明書受理
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strclass & "休業開始時賃金月額証明書受理", objNode)
		''所定労働時間短縮開始時賃金証明書受理
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strclass & "所定労働時間短縮開始時賃金証明書受理", objNode)
		
		''休業開始時における雇用期間_雇用期間の定め
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strclass & "休業開始時における雇用期間/雇用期間の定め", objNode)
		
		
		''雇用期間_年号_終了
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strclass & "休業開始時における雇用期間/雇用期間_終了/年号", objNode)
		
		''雇用期間_年_終了
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strclass & "休業開始時における雇用期間/雇用期間_終了/年", objNode)
		
		''雇用期間_月_終了
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strclass & "休業開始時における雇用期間/雇用期間_終了/月", objNode)
		
		''雇用期間_日_終了
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strclass & "休業開始時における雇用期間/雇用期間_終了/日", objNode)
		
		''雇用期間_年_年月数
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strclass & "休業開始時における雇用期間/雇用期間_年月数/年", objNode)
		''雇用期間_月_年月数
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strclass & "休業開始時における雇用期間/雇用期間_年月数/月", objNode)
		
		''作成年月日年号
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strclass & "社会保険労務士記載欄/作成年月日/年号", objNode)
		''作成年月日年
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strclass & "社会保険労務士記載欄/作成年月日/年", objNode)
		''作成年月日月
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strclass & "社会保険労務士記載欄/作成年月日/月", objNode)
		''作成年月日日
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strclass & "社会保険労務士記載欄/作成年月日/日", objNode)
		''提出代行者_事務代理者の表示
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strclass & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objNode)
		''氏名
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strclass & "社会保険労務士記載欄/氏名", objNode)
		'' 電話番号 -市外局番
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strclass & "社会保険労務士記載欄/電話番号/市外局番", objNode)
		''     -市内局番
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strclass & "社会保険労務士記載欄/電話番号/市内局番", objNode)
		''     -加入者番号
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strclass & "社会保険労務士記載欄/電話番号/加入者番号", objNode)
		''付記欄
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strclass & "社会保険労務士記載欄/付記欄", objNode)
		
		' Switching the prefix sends the second loop and the last three writes to the continuation
		' sheet, whose item paths also begin with "続紙/".
		strclass = "A-250077-002_2/"
		' Each row takes 14 consecutive cells. Begin and end month/day go as leaf "月" or "日" under
		' the period path, while day counts, amounts and the note go as named leaves under the
		' table path. The first loop starts at cell 42, so i = 2 reads cells 70 to 83 as row 3 and
		' i = 14 ends at cell 251. This loop starts at cell 282, so row i + 1 reads cells 282 +
		' i*14 to 295 + i*14, and i = 14 reads cells 478 to 491.
		For i = 0 To 14
			
			'被保険者期間算定対象期間_開始/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objNode)
			'被保険者期間算定対象期間_開始/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objNode)
			'被保険者期間算定対象期間_終了/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objNode)
			'被保険者期間算定対象期間_終了/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objNode)
			'被保険者期間算定対象期間_基礎日数
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objNode)
			'賃金支払対象期間_開始/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objNode)
			'賃金支払対象期間_開始/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objNode)
			'賃金支払対象期間_終了/月
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objNode)
			'賃金支払対象期間_終了/日
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objNode)
			'賃金支払対象期間_基礎日数
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objNode)
			'賃金額A
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objNode)
			'賃金額B
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objNode)
			'賃金額計
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objNode)
			'備考
			intTempCount = intTempCount + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + (i * 14))), strclass & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objNode)
			
		Next 
		
		'賃金に関する特記事項
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), strclass & "続紙/賃金に関する特記事項", objNode)
		
		'チェックフラグ
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), strclass & "check_flg", objNode)
		' Cells 492 to 494 close the continuation sheet with its special-note text and two check
		' flags, all under the "_2/" prefix.
		intTempCount = intTempCount + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), strclass & "check_flg2", objNode)
		
		
		'上の個所で１つも印刷項目が無い場合は、エラー
		If intTempCount <> 0 Then
			' Any nonzero total takes this branch, whatever its sign. It logs -40, releases both
			' references and returns -1 without calling XMLSave, so none of the field writes reach
			' the working file.
			Call ErrLogMake(-40, intSinseiNum, "")
			objNode = Nothing
			xmlDoc = Nothing
			
			SetXML80051_2 = -1
			Exit Function
		End If
		
		'最終設定したデータをstrSetFileNameのファイル位置に保存する
		ret = XMLSave(strSetFileName, xmlDoc)
		' A save failure logs -46 and returns -1 before GetFileName or AppointSetFolder runs and
		' before strSinseiUnit is touched.
		If ret <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			objNode = Nothing
			xmlDoc = Nothing
			
			SetXML80051_2 = -1
			Exit Function
		End If
		
		'なお、印刷に利用するxmlファイルがあるフォルダ名から、申請書の
		'フォルダ名を求め、それを便宜上のファイル名とする。
		strRPTTempName = GetFileName(strSetFileName)
		
		'該当する申請書フォルダを作成し、出来たxmlファイルを移動する
		'同時に、便宜上のファイル名のセットも行う。
		ret = AppointSetFolder(strSetFileName, intSinSetNum + 1, strRPTTempName)
		' AppointSetFolder receives the 1-based set number, so set index 0 is passed as 1. A
		' nonzero status logs -41 and returns -1, leaving strTempFileName(0) unchanged.
		If ret <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			objNode = Nothing
			xmlDoc = Nothing
			
			SetXML80051_2 = -1
			Exit Function
		End If
		
		'転記ファイル名を設定
		strSinseiUnit.strTempFileName(0) = strRPTTempName
		
		' Logged only after the folder step and the name assignment have both succeeded; set index
		' 0 is printed as "1 セット目".
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Releases both references on the success path just as the error paths do, before the
		' result is set to 0.
		objNode = Nothing
		xmlDoc = Nothing
		
		' Reached only when loading worked, the write total came to 0, and both the save and the
		' folder step returned 0.
		SetXML80051_2 = 0
		
	End Function
End Module
