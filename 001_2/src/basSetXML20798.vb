' Fills one application-form XML template with a single input row and files the finished copy into
' a numbered set folder. SetXML20798 copies the fixed template to a working file and loads it
' through basXMLAccess.XMLLoad with the DataRoot node. It then writes each trimmed input cell to a
' form path through basSetXMLCom.SetXMLItemWrite, saves with XMLSave, and passes the file to
' basIkkatuRun.AppointSetFolder. Each failing stage logs its own negative code through
' basErrLogMake.ErrLogMake and returns -1, success returns 0, and there is no On Error handler, so
' runtime errors such as a failed FileCopy propagate to the caller instead of becoming -1.
Option Strict Off
Option Explicit On

Imports MSXML2

Module basSetXML20798
    '---------------------------------------------------------------------------------------
	' モジュール : basSetXML20798
	' 
	' 機能       : 申請書テンプレートデータ作成関数
	'
	' 機能説明   : XML申請書テンプレートに規定位置にデータをセットする
	'
	' 返り値     : 0：成功　-1：失敗
	' 
	'---------------------------------------------------------------------------------------
	
	Private Const FileID As String = "495000020798030549"
	
	''' <summary>
	''' strFileLineData must hold cells up to index 100, because every index from 3 through 100 is
	''' read exactly once below and cells 0 to 2 are not read here. intSinSetNum is used only as
	''' intSinSetNum + 1, so 0 yields set 1 in both the folder call and the log. strSinseiUnit is
	''' changed only on the success path.
	''' </summary>
	Public Function SetXML20798(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' XMLNode is filled by XMLLoad with the DataRoot node, and every item write below resolves
		' its path against it, so it must be set before any SetXMLItemWrite call.
		Dim XMLObj As MSXML2.DOMDocument60, XMLNode As MSXML2.IXMLDOMNode
		
		' XMLオブジェクトの生成
		XMLObj = New MSXML2.DOMDocument60Class
		
		' 終了コードの初期化
		XMLNode = Nothing
		' Failure is the default result. Only the success label sets 0, and every early jump lands
		' on the error label, which sets -1 again.
		SetXML20798 = -1
		
		
		Dim intRtn As Short
		' Sums the return values of all SetXMLItemWrite calls, and the check after the item block
		' treats any nonzero total as failure.
		Dim intErrCount As Short
		' Path of the read-only template, which is only ever copied and never loaded or written,
		' so it stays clean for the next row.
		Dim strXMLFileName As String
		' Path of the working copy, the one file that is loaded, filled, saved and handed to
		' AppointSetFolder. Every call uses this same name.
		Dim strTempFileName As String
		
		' Receives the name returned by GetFileName for the working file, and on success it
		' becomes strSinseiUnit.strSinseiFileName.
		Dim strSinQF1StrName As String
		Dim strSinFormName As String
		
		' 初期化
		intErrCount = 0
		
		' XMLファイル名
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020798030549.xml"
		
		' テンプレートファイルをテンポラリファイルにコピー
		FileCopy(strXMLFileName, My.Application.Info.DirectoryPath & "\XML\" & "495000020798030549_01.xml")
		
		' テンポラリファイルを設定
		strTempFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020798030549_01.xml"
		
		' テンポラリファイルを開く
		intRtn = basXMLAccess.XMLLoad(strTempFileName, "DataRoot", XMLObj, XMLNode)
		' Any nonzero return from XMLLoad is treated as a load failure and logged as -42.
		If intRtn <> 0 Then
			' XMLファイル読み込みエラーログ出力
			Call basErrLogMake.ErrLogMake( - 42, basIkkatuRun.intSinseiNum, "")
			' Jumping here skips every item write and the save, so the working copy stays as an
			' unfilled copy of the template.
			GoTo SetXML20798_err
		End If
		
		' 帳票情報項目作成
		strSinFormName = "A-250075-008_1/"
		
		' Each line writes one trimmed cell to a slash-separated path made of the form prefix plus
		' the item name. The cell index is given explicitly, so the call order need not follow
		' column order, and a change in input layout means editing an index, not reordering lines.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strSinFormName & "氏名", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strSinFormName & "被保険者番号/被保険者番号4桁", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strSinFormName & "被保険者番号/被保険者番号6桁", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strSinFormName & "被保険者番号/被保険者番号CD", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strSinFormName & "資格取得年月日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strSinFormName & "資格取得年月日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strSinFormName & "資格取得年月日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strSinFormName & "資格取得年月日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strSinFormName & "育児休業開始年月日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strSinFormName & "育児休業開始年月日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strSinFormName & "育児休業開始年月日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strSinFormName & "育児休業開始年月日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strSinFormName & "事業所番号/事業所番号4桁", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strSinFormName & "事業所番号/事業所番号6桁", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strSinFormName & "事業所番号/事業所番号CD", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strSinFormName & "管轄区分", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strSinFormName & "出産年月日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strSinFormName & "出産年月日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strSinFormName & "出産年月日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strSinFormName & "出産年月日/日", XMLNode)
		' Cells 99 and 100, the insured person's name and its reading, sit here in form order even
		' though they are the highest column indexes.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(99)), strSinFormName & "被保険者氏名", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(100)), strSinFormName & "被保険者氏名フリガナ", XMLNode)
		' Each of the three payment-period blocks takes eight consecutive cells. Period 1 uses 23
		' to 30: first-day era, year, month and day, last-day month and day, working days and
		' wage. Its working hours come from 91, so period 2 uses 31 to 38 plus 92 and period 3
		' uses 39 to 46 plus 93. The last day has no era or year element.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strSinFormName & "支給単位期間1/支給単位期間1_初日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strSinFormName & "支給単位期間1/支給単位期間1_初日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strSinFormName & "支給単位期間1/支給単位期間1_初日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strSinFormName & "支給単位期間1/支給単位期間1_初日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strSinFormName & "支給単位期間1/支給単位期間1_末日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strSinFormName & "支給単位期間1/支給単位期間1_末日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strSinFormName & "就業日数1", XMLNode)
		' Working hours for each period come from the 91 to 93 group rather than from inside the
		' period's eight-cell run.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(91)), strSinFormName & "就業時間1", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strSinFormName & "支払われた賃金額1", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strSinFormName & "支給単位期間2/支給単位期間2_初日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strSinFormName & "支給単位期間2/支給単位期間2_初日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strSinFormName & "支給単位期間2/支給単位期間2_初日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strSinFormName & "支給単位期間2/支給単位期間2_初日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strSinFormName & "支給単位期間2/支給単位期間2_末日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strSinFormName & "支給単位期間2/支給単位期間2_末日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strSinFormName & "就業日数2", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(92)), strSinFormName & "就業時間2", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strSinFormName & "支払われた賃金額2", XMLNode)
		' The third period's path uses the group name 最終支給単位期間, while its child elements keep the
		' 支給単位期間3 prefix. Both parts must match the template exactly.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strSinFormName & "最終支給単位期間/支給単位期間3_初日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strSinFormName & "最終支給単位期間/支給単位期間3_初日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strSinFormName & "最終支給単位期間/支給単位期間3_初日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strSinFormName & "最終支給単位期間/支給単位期間3_初日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strSinFormName & "最終支給単位期間/支給単位期間3_末日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(44)), strSinFormName & "最終支給単位期間/支給単位期間3_末日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(45)), strSinFormName & "就業日数3", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(93)), strSinFormName & "就業時間3", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(46)), strSinFormName & "支払われた賃金額3", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(47)), strSinFormName & "職場復帰年月日_申請/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(48)), strSinFormName & "職場復帰年月日_申請/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(49)), strSinFormName & "職場復帰年月日_申請/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(50)), strSinFormName & "職場復帰年月日_申請/日", XMLNode)
		' Cells 51 to 57 hold the extension reason and the extension period, whose last day again
		' has only a month and a day.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(51)), strSinFormName & "支給対象期間延長事由_期間/事由", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(52)), strSinFormName & "支給対象期間延長事由_期間/延長期間_初日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(53)), strSinFormName & "支給対象期間延長事由_期間/延長期間_初日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(54)), strSinFormName & "支給対象期間延長事由_期間/延長期間_初日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(55)), strSinFormName & "支給対象期間延長事由_期間/延長期間_初日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(56)), strSinFormName & "支給対象期間延長事由_期間/延長期間_末日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(57)), strSinFormName & "支給対象期間延長事由_期間/延長期間_末日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(58)), strSinFormName & "配偶者育休取得", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(59)), strSinFormName & "配偶者の被保険者番号/被保険者番号4桁", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(60)), strSinFormName & "配偶者の被保険者番号/被保険者番号6桁", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(61)), strSinFormName & "配偶者の被保険者番号/被保険者番号CD", XMLNode)
		' The two wage notes come from cells 77 and 78 but are written between the spouse number
		' (59 to 61) and the employer certification (62 to 70).
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(77)), strSinFormName & "その他賃金に関する特記事項1", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(78)), strSinFormName & "その他賃金に関する特記事項2", XMLNode)
		' Cells 62 to 70 are the employer certification date, office name and location, the three
		' phone parts, and the employer name.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(62)), strSinFormName & "事業主証明欄/事業主証明年月日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(63)), strSinFormName & "事業主証明欄/事業主証明年月日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(64)), strSinFormName & "事業主証明欄/事業主証明年月日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(65)), strSinFormName & "事業主証明欄/事業主証明年月日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(66)), strSinFormName & "事業主証明欄/事業所名_所在地", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(67)), strSinFormName & "事業主証明欄/事業所_電話番号/市外局番", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(68)), strSinFormName & "事業主証明欄/事業所_電話番号/市内局番", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(69)), strSinFormName & "事業主証明欄/事業所_電話番号/加入者番号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(70)), strSinFormName & "事業主証明欄/事業主氏名", XMLNode)
		' Cells 71 to 76 are the application date, the addressee and the applicant name.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(71)), strSinFormName & "申請欄/申請年月日/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(72)), strSinFormName & "申請欄/申請年月日/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(73)), strSinFormName & "申請欄/申請年月日/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(74)), strSinFormName & "申請欄/申請年月日/日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(75)), strSinFormName & "申請欄/あて先", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(76)), strSinFormName & "申請欄/申請者氏名", XMLNode)
		' Cells 79 to 83 fill the labour-and-social-security-attorney section: the preparation
		' entry, the name and the three phone parts.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(79)), strSinFormName & "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(80)), strSinFormName & "社会保険労務士記載欄/社会保険労務士_氏名", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(81)), strSinFormName & "社会保険労務士記載欄/電話番号/市外局番", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(82)), strSinFormName & "社会保険労務士記載欄/電話番号/市内局番", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(83)), strSinFormName & "社会保険労務士記載欄/電話番号/加入者番号", XMLNode)
		' Cells 84 to 89 fill the wage closing day, the payment month and day, and the commuting
		' allowance entries in the remarks section.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(84)), strSinFormName & "備考欄/賃金締切日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(85)), strSinFormName & "備考欄/賃金支払日_当翌月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(86)), strSinFormName & "備考欄/賃金支払日", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(87)), strSinFormName & "備考欄/通勤手当の有無", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(88)), strSinFormName & "備考欄/通勤手当の期間", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(89)), strSinFormName & "備考欄/通勤手当の期間_その他", XMLNode)
		' Cells 94 to 98 hold the employment-term flag and the term end date as era, year, month
		' and day.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(94)), strSinFormName & "備考欄/雇用期間/雇用期間の定め", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(95)), strSinFormName & "備考欄/雇用期間/雇用期間_終了/年号", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(96)), strSinFormName & "備考欄/雇用期間/雇用期間_終了/年", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(97)), strSinFormName & "備考欄/雇用期間/雇用期間_終了/月", XMLNode)
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(98)), strSinFormName & "備考欄/雇用期間/雇用期間_終了/日", XMLNode)
		' The free-text remark comes from cell 90 and is written last, after the higher-indexed
		' employment cells.
		intErrCount = intErrCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(90)), strSinFormName & "備考欄/備考", XMLNode)
		
		' Every item write is attempted before this check, so the single -40 log stands for any
		' number of failed items.
		If intErrCount <> 0 Then
			' XMLファイル項目設定エラーログ出力
			Call basErrLogMake.ErrLogMake( - 40, basIkkatuRun.intSinseiNum, "")
			' The partly filled document is never saved, but the working file copied earlier still
			' exists on disk.
			GoTo SetXML20798_err
		End If
		' XMLファイルセーブ
		intRtn = basXMLAccess.XMLSave(strTempFileName, XMLObj)
		
		' A nonzero result from XMLSave is logged as -46, and the set folder step is skipped.
		If intRtn <> 0 Then
			' XMLファイル保存エラーログ出力
			Call basErrLogMake.ErrLogMake( - 46, basIkkatuRun.intSinseiNum, "")
			' Leaving here keeps strSinseiUnit unchanged, so the caller gets no file name for a
			' failed set.
			GoTo SetXML20798_err
		End If
		
		' 保存ファイル名設定
		strSinQF1StrName = basIkkatuRun.GetFileName(strTempFileName)
		
		' セット指定フォルダ作成
		intRtn = basIkkatuRun.AppointSetFolder(strTempFileName, intSinSetNum + 1, strSinQF1StrName)
		' AppointSetFolder gets the saved working file, the one-based set number and the name from
		' GetFileName. For intSinSetNum = 0 that is set 1, the same number shown in the completion
		' log.
		If intRtn <> 0 Then
			' 帳票作成エラー
			Call basErrLogMake.ErrLogMake( - 41, basIkkatuRun.intSinseiNum, "")
			' A folder failure is logged as -41, and the file name is not recorded in
			' strSinseiUnit.
			GoTo SetXML20798_err
		End If
		
		' 帳票ファイル情報更新
		strSinseiUnit.strSinseiFileName = strSinQF1StrName
		
		'ログ出力
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
' Reached only by falling through after the completion log, so it is the single success exit.
SetXML20798_end: 
		' オブジェクトの開放
		XMLNode = Nothing
		' Both COM references are cleared on either exit, so the DOM document is not kept past
		' this call.
		XMLObj = Nothing
		
		' 処理終了
		SetXML20798 = 0
		' Exit Function is required here, because falling into the error label would overwrite the
		' 0 result with -1.
		Exit Function
		
' Every failure jumps here after its error code has been logged, so no further logging happens at
' this label.
SetXML20798_err: 
		' オブジェクトの開放
		XMLNode = Nothing
		' Clears the same references as the success path before setting the failure result.
		XMLObj = Nothing
		
		' 処理終了
		SetXML20798 = -1
	End Function
End Module
