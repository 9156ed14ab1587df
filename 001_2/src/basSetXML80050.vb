' Builds one application-form XML file from a single input record. A template is copied to a
' working "_01" file, loaded, filled field by field from the record's cells, saved back, and then
' placed into the folder for the requested set number. SetXML80050 drives the whole path, calling
' XMLLoad, SetXMLItemWrite, XMLSave, GetFileName and AppointSetFolder in that order, and each step
' works on the DOM or file the step before it produced. Each failure is logged through ErrLogMake
' with its own negative code and returns -1. Only a run that passes every step returns 0 and
' records the file name in strSinseiUnit.
Option Strict Off
Option Explicit On
Imports MSXML2

''' <summary>
''' FileID names both the template (FileID.xml) and the working copy (FileID_01.xml) in the
''' application's XML folder, so every call of SetXML80050 reads and writes the same working path.
''' </summary>
Module basSetXML80050
	
	' 機能      :XMLファイル（内部データ）の設定（雇用保険　子育て）
	'
	' 返り値    :戻り値　0：正常終了　0以外：異常終了
	'
	' 機能説明  :１．印字データをファイルデータに設定する
	'
	' 引数      :strFileLineData()       - I   : ファイルデータ
	'           :intsinSetNum            - I   : 作成するセット数
	'           :strSinseiUnit           - I/O : 申請書データ
	'
	'--------------------------------------------------------------------------------
	Private Const FileID As String = "495008680050800500"

	''' <summary>
	''' strFileLineData.strFileCellData holds the record's cells by index, and the indices used here
	''' run from 3 to 102 but not in form order. The mapping from cell index to XPath below is the
	''' whole contract with the record layout. strSinseiUnit is ByRef, so the file name set near the
	''' end reaches the caller.
	''' </summary>
	Public Function SetXML80050(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuSinFileUnit) As Short
		
		Dim intRet As Short
		' objXmlDom holds the whole working document, and objRoot, which XMLLoad fills, is the
		' node every relative XPath below is written against.
		Dim objXmlDom As DOMDocument60
		Dim FileName As String
		Dim strPath As String
		Dim intAns As Short
		
		'ルートノードオブジェクト
		Dim objRoot As IXMLDOMNode
		
		' strBaseXPath is the prefix placed before every field path, so each element written lies
		' under the A-250075-008_1 node of objRoot.
		Dim strBaseXPath As String
		'インスタンスの生成
		objXmlDom = New DOMDocument60Class
		
		'ルートノードオブジェクトの初期化
		objRoot = Nothing
		
		' Failure is the default, so every early Exit Function and every jump to
		' SetXML80050_AbnormalEnd returns -1; only the line just before the success exit changes
		' it to 0.
		SetXML80050 = -1
		
		' intAns adds up the results of all the SetXMLItemWrite calls and is checked only once
		' after the last field. A field that fails therefore does not stop the fields after it
		' from being written.
		intAns = 0
		
		
		'XMLテンプレートファイル検索
		strPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		' The template is copied first, and all loading, writing and saving happen on the _01
		' copy, so the template itself is never changed. FileCopy replaces an existing
		' destination, so each call starts from a fresh copy of the template.
		FileCopy(strPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		
		'XMLテンプレートファイル検索
		strPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'XMLロード
		intRet = XMLLoad(strPath, "DataRoot", objXmlDom, objRoot)
		
		' If the load fails, the function logs code -42 and leaves at once with -1, before any
		' field is written or any file is placed.
		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum)
			Exit Function
		End If
		
		'ＸＰＡＴＨ編集
		strBaseXPath = "A-250075-008_1/"
		
		' Each line trims one cell and writes it to the element at prefix plus relative path. For
		' example, cell 3 goes to A-250075-008_1/氏名. The 被保険者番号 path is split into three child
		' elements: the 4-digit part from cell 4, the 6-digit part from cell 5 and the CD part
		' from cell 6.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strBaseXPath & "氏名", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strBaseXPath & "被保険者番号/被保険者番号4桁", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strBaseXPath & "被保険者番号/被保険者番号6桁", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strBaseXPath & "被保険者番号/被保険者番号CD", objRoot)
		' Each date is written as four separate cells: era (年号), year, month and day. Here cells 7
		' to 10 form 資格取得年月日, and the same layout repeats for the other dates below.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strBaseXPath & "資格取得年月日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strBaseXPath & "資格取得年月日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strBaseXPath & "資格取得年月日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strBaseXPath & "資格取得年月日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strBaseXPath & "育児休業開始年月日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strBaseXPath & "育児休業開始年月日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strBaseXPath & "育児休業開始年月日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strBaseXPath & "育児休業開始年月日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strBaseXPath & "事業所番号/事業所番号4桁", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strBaseXPath & "事業所番号/事業所番号6桁", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strBaseXPath & "事業所番号/事業所番号CD", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strBaseXPath & "管轄区分", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strBaseXPath & "出産年月日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strBaseXPath & "出産年月日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strBaseXPath & "出産年月日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strBaseXPath & "出産年月日/日", objRoot)
		' Cell 99 (and cell 100 on the next line) sit out of numeric order. Their position in this
		' list does not matter, but their index does, so a change to the record layout means
		' editing the index numbers here.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strBaseXPath & "被保険者氏名", objRoot)
		
		'2012.8 ADD START
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strBaseXPath & "被保険者氏名フリガナ", objRoot)
		'2012.8 ADD END
		
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strBaseXPath & "支給単位期間1/支給単位期間1_初日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strBaseXPath & "支給単位期間1/支給単位期間1_初日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strBaseXPath & "支給単位期間1/支給単位期間1_初日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strBaseXPath & "支給単位期間1/支給単位期間1_初日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strBaseXPath & "支給単位期間1/支給単位期間1_末日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strBaseXPath & "支給単位期間1/支給単位期間1_末日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strBaseXPath & "就業日数1", objRoot)
		
		'2014.4 ADD START
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strBaseXPath & "就業時間1", objRoot)
		'2014.4 ADD END
		
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strBaseXPath & "支払われた賃金額1", objRoot)
		' Each payment unit period fills a full first-day date (era, year, month, day) but only
		' the month and day of the last day, followed by days worked, hours worked and wages.
		' Period 2 uses cells 31 to 36, then 37, then 92, then 38.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strBaseXPath & "支給単位期間2/支給単位期間2_初日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strBaseXPath & "支給単位期間2/支給単位期間2_初日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strBaseXPath & "支給単位期間2/支給単位期間2_初日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strBaseXPath & "支給単位期間2/支給単位期間2_初日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strBaseXPath & "支給単位期間2/支給単位期間2_末日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strBaseXPath & "支給単位期間2/支給単位期間2_末日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strBaseXPath & "就業日数2", objRoot)
		
		'2014.4 ADD START
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strBaseXPath & "就業時間2", objRoot)
		'2014.4 ADD END
		
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strBaseXPath & "支払われた賃金額2", objRoot)
		' The third period is written under the parent 最終支給単位期間, although its children keep the
		' 支給単位期間3 names. It uses cells 39 to 46, with its hours worked taken from cell 93.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strBaseXPath & "最終支給単位期間/支給単位期間3_初日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strBaseXPath & "最終支給単位期間/支給単位期間3_初日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strBaseXPath & "最終支給単位期間/支給単位期間3_初日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strBaseXPath & "最終支給単位期間/支給単位期間3_初日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strBaseXPath & "最終支給単位期間/支給単位期間3_末日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strBaseXPath & "最終支給単位期間/支給単位期間3_末日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strBaseXPath & "就業日数3", objRoot)
		
		'2014.4 ADD START
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strBaseXPath & "就業時間3", objRoot)
		'2014.4 ADD END
		
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strBaseXPath & "支払われた賃金額3", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strBaseXPath & "職場復帰年月日_申請/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strBaseXPath & "職場復帰年月日_申請/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strBaseXPath & "職場復帰年月日_申請/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strBaseXPath & "職場復帰年月日_申請/日", objRoot)
		' The extension reason is in cell 51, and its period is in cells 52 to 57, with the same
		' era/year/month/day first day and month/day last day as the payment periods.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strBaseXPath & "支給対象期間延長事由_期間/事由", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strBaseXPath & "支給対象期間延長事由_期間/延長期間_初日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strBaseXPath & "支給対象期間延長事由_期間/延長期間_初日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strBaseXPath & "支給対象期間延長事由_期間/延長期間_初日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strBaseXPath & "支給対象期間延長事由_期間/延長期間_初日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strBaseXPath & "支給対象期間延長事由_期間/延長期間_末日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strBaseXPath & "支給対象期間延長事由_期間/延長期間_末日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strBaseXPath & "配偶者育休取得", objRoot)
		' The spouse's insured number is split into 4-digit, 6-digit and CD parts from cells 59 to
		' 61, the same way as the applicant's number.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strBaseXPath & "配偶者の被保険者番号/被保険者番号4桁", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strBaseXPath & "配偶者の被保険者番号/被保険者番号6桁", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strBaseXPath & "配偶者の被保険者番号/被保険者番号CD", objRoot)
		'----2009/02 追加_ここから
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strBaseXPath & "その他賃金に関する特記事項1", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strBaseXPath & "その他賃金に関する特記事項2", objRoot)
		'----追加_ここまで
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strBaseXPath & "事業主証明欄/事業主証明年月日/年号", objRoot)
		' The employer certification block uses cells 62 to 70, with the office phone number split
		' into three parts taken from cells 67, 68 and 69.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strBaseXPath & "事業主証明欄/事業主証明年月日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strBaseXPath & "事業主証明欄/事業主証明年月日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strBaseXPath & "事業主証明欄/事業主証明年月日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strBaseXPath & "事業主証明欄/事業所名_所在地", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strBaseXPath & "事業主証明欄/事業所_電話番号/市外局番", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strBaseXPath & "事業主証明欄/事業所_電話番号/市内局番", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strBaseXPath & "事業主証明欄/事業所_電話番号/加入者番号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strBaseXPath & "事業主証明欄/事業主氏名", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strBaseXPath & "申請欄/申請年月日/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strBaseXPath & "申請欄/申請年月日/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strBaseXPath & "申請欄/申請年月日/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strBaseXPath & "申請欄/申請年月日/日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strBaseXPath & "申請欄/あて先", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strBaseXPath & "申請欄/申請者氏名", objRoot)
		' The 社会保険労務士 section uses cells 79 to 83, with its phone number also split into three
		' parts from cells 81 to 83.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strBaseXPath & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strBaseXPath & "社会保険労務士記載欄/社会保険労務士_氏名", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strBaseXPath & "社会保険労務士記載欄/電話番号/市外局番", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strBaseXPath & "社会保険労務士記載欄/電話番号/市内局番", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strBaseXPath & "社会保険労務士記載欄/電話番号/加入者番号", objRoot)
		
		
		' The remarks block takes cells 84 to 89 here, then cells 94 to 98 for the employment
		' period, and cell 90 last.
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strBaseXPath & "備考欄/賃金締切日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strBaseXPath & "備考欄/賃金支払日_当翌月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strBaseXPath & "備考欄/賃金支払日", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strBaseXPath & "備考欄/通勤手当の有無", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strBaseXPath & "備考欄/通勤手当の期間", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strBaseXPath & "備考欄/通勤手当の期間_その他", objRoot)
		
		'2013.1 ADD START
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strBaseXPath & "備考欄/雇用期間/雇用期間の定め", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strBaseXPath & "備考欄/雇用期間/雇用期間_終了/年号", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strBaseXPath & "備考欄/雇用期間/雇用期間_終了/年", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strBaseXPath & "備考欄/雇用期間/雇用期間_終了/月", objRoot)
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strBaseXPath & "備考欄/雇用期間/雇用期間_終了/日", objRoot)
		'2013.1 ADD END
		
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strBaseXPath & "備考欄/備考", objRoot)
		
		'2007/05 ADD START************************************************************************
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(101)), strBaseXPath & "公文書XML返戻希望の有無", objRoot)
		'2008/02 ADD START************************************************************************
		intAns = intAns + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(102)), strBaseXPath & "申請者用自由入力欄", objRoot)
		
		' Any nonzero total from the field writes is logged as -40, and the function skips the
		' save and folder steps.
		If intAns <> 0 Then
			Call ErrLogMake(-40, intSinseiNum)
			GoTo SetXML80050_AbnormalEnd
		End If
		
		'XMLセーブ
		intRet = XMLSave(strPath, objXmlDom)
		
		' The filled DOM is saved back over the _01 working path, and a failed save is logged as
		' -46.
		If intRet <> 0 Then
			'ログ出力
			Call ErrLogMake(-46, intSinseiNum)
			GoTo SetXML80050_AbnormalEnd
		End If
		
		'ファイル名を取得する
		FileName = GetFileName(strPath)
		
		' The set number passed on is 1-based. For example, intSinSetNum 0 becomes set 1, and the
		' log line below then reads "1 セット目". A failure here is logged as -41.
		intRet = AppointSetFolder(strPath, intSinSetNum + 1, FileName)
		
		'指定セットNoのフォルダ（日付が異なると該当フォルダ作成）を指定
		If intRet <> 0 Then
			'ログ出力
			Call ErrLogMake(-41, intSinseiNum)
			GoTo SetXML80050_AbnormalEnd
		End If
		
		'申請書ファイル名を記録する
		strSinseiUnit.strSinseiFileName = FileName '2015.02 申請書ファイル一括で１申請書になう修正
		
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Both COM references are released before the success exit, and the abnormal exit does the
		' same.
		objRoot = Nothing
		objXmlDom = Nothing
		
		SetXML80050 = 0
		
		Exit Function
		
' Every failure after a successful load arrives here, and it returns -1, the default set at the
' start. A failed load exits earlier without passing through this label.
SetXML80050_AbnormalEnd: 
		
		objRoot = Nothing
		objXmlDom = Nothing
		
		Exit Function
		
	End Function
End Module
