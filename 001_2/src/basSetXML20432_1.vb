' Fills in one copy of an XML form template from a single line of input data and files it into the
' folder for one set. A template under the application's XML folder is copied to a "_01" working
' file, loaded, and the node "DataRoot/A-250077-001_1" becomes the base for every write. Each
' non-blank input cell is written to a fixed element path under that node, and the return codes
' are added up. Only after all writes are tried does the code check the total, then save the file,
' move it into the set folder and record its name in strSinseiUnit. Each failure step logs its own
' code through ErrLogMake and returns -1, while success returns 0.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' The function reads strFileLineData.strFileCellData by fixed column index, from 3 through 92.
''' Cells 15, 29, 37, 45, 53, 57 and 66 are never read. intSinSetNum is zero-based, so the folder
''' and the log line use intSinSetNum + 1. strSinseiUnit is only changed on the success path.
''' </summary>
Module basSetXML20432_1
	
	'　概　要　：　要確認ファイル　４３２：１の申請書内容をＸＭＬ管理ファイルへ書込む
	'
	'　戻り値　：　０：成功　－１：失敗
	Public Function SetXML20432_1( _
			ByRef strFileLineData As basIkkatuRun.T_FileData, _
			ByVal intSinSetNum As Short, _
			ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' Holds the sum of every XMLItemWrite return code. A VB local Short starts at 0, so it
		' stays 0 as long as each write returns 0.
		Dim intResult As Short
		' Reused for the return code of every call, from XMLLoad through AppointSetFolder. Each
		' result is checked or added to intResult before the next call overwrites it.
		Dim intRc As Short
		' First holds the template path, then the working-copy path. From the load onward, every
		' step (load, save, GetFileName, move) works on the copy, so the template on disk is never
		' modified.
		Dim strSrcF As String
		'XMLアクセス用
		Dim cDoc As New MSXML2.DOMDocument60
		' Set by XMLLoad to the node found at "DataRoot/A-250077-001_1". Every item path below is
		' relative to this node, so it must be valid before any write.
		Dim cNode As MSXML2.IXMLDOMNode
		' Receives the file name of the saved copy, used both as the name in the set folder and as
		' the value handed back through strSinseiUnit.
		Dim strFileName As String
		
		
		
		'XMLアクセス用変数の初期化
		cNode = Nothing
		' The return value is set to failure up front. Every Exit Function and the error label
		' therefore report -1, and only the final success block changes it to 0.
		SetXML20432_1 = -1
		
		strSrcF = My.Application.Info.DirectoryPath & "\XML\" & "495000020432029973.xml"
		
		'処理対象ファイルコピー
		FileCopy(strSrcF, My.Application.Info.DirectoryPath & "\XML\" & "495000020432029973" & "_01" & ".xml")
		
		' The FileCopy just before this line made a fresh copy of the template. Pointing strSrcF
		' at that copy means the load, the save and the move all act on the "_01" file.
		strSrcF = My.Application.Info.DirectoryPath & "\XML\" & "495000020432029973" & "_01" & ".xml"
		
		'XMLファイルOpen
		intRc = XMLLoad(strSrcF, "DataRoot/A-250077-001_1", cDoc, cNode)
		' If the file or the base node cannot be loaded, the code logs -42 and returns at once. No
		' writes have happened yet, so it skips the cleanup label.
		If intRc <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			Exit Function
		End If
		
		'被保険者番号４桁・被保険者番号６桁・被保険者番号ＣＤ編集
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' The same pattern repeats for every field below. A cell that is empty or only spaces
			' is skipped, so the template's existing value for that element stays as it is. A
			' filled cell is written untrimmed to the slash-separated path, which nests one
			' element inside another under cNode.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", cNode)
			intResult = intResult + intRc
		End If
		
		'資格取得年月日編集
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			' Cells 6 to 9 split the date into four elements: era, year, month and day. The later
			' dates for leave start, period start, leave end, certification and application have
			' no era element.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", cNode)
			intResult = intResult + intRc
		End If
		
		'事業所番号４桁・事業所番号６桁・事業所番号ＣＤ編集
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(10), "事業所番号/事業所番号4桁", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(11), "事業所番号/事業所番号6桁", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号CD", cNode)
			intResult = intResult + intRc
		End If
		
		'被保険者の氏名編集
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then '姓
			' Each name is split across two cells, with the surname in cell 13 and the given name
			' in cell 14, and each goes to its own element.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(13), "被保険者の姓", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then '名
			intRc = XMLItemWrite(strFileLineData.strFileCellData(14), "被保険者の名", cNode)
			intResult = intResult + intRc
		End If
		
		'介護休業開始日編集
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			' Cells 16 to 18 hold only year, month and day, with no era cell before them.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(16), "介護休業開始日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(17), "介護休業開始日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(18), "介護休業開始日/日", cNode)
			intResult = intResult + intRc
		End If
		
		'介護対象家族の氏名（カタカナ）編集
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then '姓（カタカナ）
			' The family member's name is taken twice, in katakana from cells 19–20 and in kanji
			' from cells 23–24. Cells 21–22, for gender and relationship, sit between the two
			' pairs.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(19), "介護対象家族の姓_カタカナ", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then '名（カタカナ）
			intRc = XMLItemWrite(strFileLineData.strFileCellData(20), "介護対象家族の名_カタカナ", cNode)
			intResult = intResult + intRc
		End If
		
		'介護対象家族の性別・続柄編集
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(21), "介護対象家族の性別", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(22), "介護対象家族の続柄", cNode)
			intResult = intResult + intRc
		End If
		
		'介護対象家族の氏名（漢字）編集
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then '姓（漢字）
			intRc = XMLItemWrite(strFileLineData.strFileCellData(23), "介護対象家族の姓_漢字", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then '名（漢字）
			intRc = XMLItemWrite(strFileLineData.strFileCellData(24), "介護対象家族の名_漢字", cNode)
			intResult = intResult + intRc
		End If
		
		'介護対象家族の生年月日編集
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(25), "介護対象家族の生年月日/年号", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(26), "介護対象家族の生年月日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(27), "介護対象家族の生年月日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(28), "介護対象家族の生年月日/日", cNode)
			intResult = intResult + intRc
		End If
		
		'支給対象期間その１編集
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			' Each pay period takes seven cells: start year, month and day, end month and day,
			' full-day leave count, and wages paid. The end date has no year element. Blocks begin
			' 8 cells apart with one unread gap cell, so period n starts at cell 30 + 8 × (n − 1).
			' For example, period 3 starts at 30 + 16 = 46.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(30), "支給対象期間その1/支給対象期間その1_初日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(31), "支給対象期間その1/支給対象期間その1_初日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(32), "支給対象期間その1/支給対象期間その1_初日/日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(33), "支給対象期間その1/支給対象期間その1_末日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(34), "支給対象期間その1/支給対象期間その1_末日/日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			' Like every other field, this is sent as the raw cell text; nothing here parses or
			' checks the day count.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(35), "全日休業日数1", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(36), "支払われた賃金額1", cNode)
			intResult = intResult + intRc
		End If
		
		'支給対象期間その２編集
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			' This is period 2, which begins at cell 38 = 30 + 8 and uses the same element layout
			' as period 1, with "2" in the names.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(38), "支給対象期間その2/支給対象期間その2_初日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(39), "支給対象期間その2/支給対象期間その2_初日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(40), "支給対象期間その2/支給対象期間その2_初日/日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(41), "支給対象期間その2/支給対象期間その2_末日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(42), "支給対象期間その2/支給対象期間その2_末日/日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(43), "全日休業日数2", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(44), "支払われた賃金額2", cNode)
			intResult = intResult + intRc
		End If
		
		'支給対象期間その３編集
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			' This is period 3, which begins at cell 46 and ends with its wages in cell 52, just
			' before the unread cell 53.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(46), "支給対象期間その3/支給対象期間その3_初日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(47), "支給対象期間その3/支給対象期間その3_初日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(48), "支給対象期間その3/支給対象期間その3_初日/日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(49)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(49), "支給対象期間その3/支給対象期間その3_末日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(50)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(50), "支給対象期間その3/支給対象期間その3_末日/日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(51)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(51), "全日休業日数3", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(52)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(52), "支払われた賃金額3", cNode)
			intResult = intResult + intRc
		End If
		
		'介護休業終了日編集
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			' Cells 54 to 56 give the leave end date as year, month and day only. Cell 57 is
			' skipped before the certification date.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(54), "介護休業終了日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(55)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(55), "介護休業終了日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(56), "介護休業終了日/日", cNode)
			intResult = intResult + intRc
		End If
		
		'証明年月日編集
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(58), "証明年月日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(59), "証明年月日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(60), "証明年月日/日", cNode)
			intResult = intResult + intRc
		End If
		
		'事業所名・電話番号編集
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then '市外局番
			' The phone number is split into three parts across cells 61 to 63, each written to
			' its own child of "事業所名_電話番号".
			intRc = XMLItemWrite(strFileLineData.strFileCellData(61), "事業所名_電話番号/市外局番", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(62)) <> "" Then '市内局番
			intRc = XMLItemWrite(strFileLineData.strFileCellData(62), "事業所名_電話番号/市内局番", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then '加入者番号
			intRc = XMLItemWrite(strFileLineData.strFileCellData(63), "事業所名_電話番号/加入者番号", cNode)
			intResult = intResult + intRc
		End If
		
		'事業所名・所在地
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(64), "事業所名_所在地", cNode)
			intResult = intResult + intRc
		End If
		
		'事業主名
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(65), "事業主名", cNode)
			intResult = intResult + intRc
		End If
		
		'申請年月日編集
		If Trim(strFileLineData.strFileCellData(67)) <> "" Then
			' Cells 67 to 69 give the application date as year, month and day only, with cell 66
			' skipped before them.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(67), "申請年月日/年", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(68)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(68), "申請年月日/月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(69)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(69), "申請年月日/日", cNode)
			intResult = intResult + intRc
		End If
		
		'あて先
		If Trim(strFileLineData.strFileCellData(70)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(70), "あて先", cNode)
			intResult = intResult + intRc
		End If
		
		'申請者氏名編集
		If Trim(strFileLineData.strFileCellData(71)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(71), "申請者氏名_フリガナ", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(72)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(72), "申請者氏名", cNode)
			intResult = intResult + intRc
		End If
		
		'払渡希望金融機関編集
		If Trim(strFileLineData.strFileCellData(73)) <> "" Then
			' Cells 73 to 78 fill the general bank group under "払渡希望金融機関". Cells 91 and 92 at the
			' end write to a separate sub-group under the same parent.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(73), "払渡希望金融機関/金融機関フリガナ", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(74)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(74), "払渡希望金融機関/金融機関名", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(75)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(75), "払渡希望金融機関/本店支店区分", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(76)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(76), "払渡希望金融機関/金融機関コード", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(77)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(77), "払渡希望金融機関/店舗コード", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(78)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(78), "払渡希望金融機関/預金通帳の口座番号", cNode)
			intResult = intResult + intRc
		End If
		
		'備考
		If Trim(strFileLineData.strFileCellData(79)) <> "" Then
			' Cells 79 to 85 all go under "備考欄". Each is written as given, with no check between
			' related fields.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(79), "備考欄/賃金締切日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(80)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(80), "備考欄/賃金支払日_当翌月", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(81)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(81), "備考欄/賃金支払日", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(82)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(82), "備考欄/通勤手当の有無", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(83)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(83), "備考欄/通勤手当の期間", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(84)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(84), "備考欄/通勤手当の期間_その他", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(85)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(85), "備考欄/備考", cNode)
			intResult = intResult + intRc
		End If
		
		'社会保険労務士記載欄
		If Trim(strFileLineData.strFileCellData(86)) <> "" Then
			' Cells 86 to 90 fill the section for the person who drew up the form, including a
			' second three-part phone number laid out like cells 61 to 63.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(86), "社会保険労務士記載欄/作成年月日_提出代行者", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(87)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(87), "社会保険労務士記載欄/氏名", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(88)) <> "" Then '市外局番
			intRc = XMLItemWrite(strFileLineData.strFileCellData(88), "社会保険労務士記載欄/電話番号/市外局番", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(89)) <> "" Then '市内局番
			intRc = XMLItemWrite(strFileLineData.strFileCellData(89), "社会保険労務士記載欄/電話番号/市内局番", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(90)) <> "" Then '加入者番号
			intRc = XMLItemWrite(strFileLineData.strFileCellData(90), "社会保険労務士記載欄/電話番号/加入者番号", cNode)
			intResult = intResult + intRc
		End If
		
		'払渡希望金融機関
		If Trim(strFileLineData.strFileCellData(91)) <> "" Then
			' This sub-group uses its own symbol-number and account-number elements rather than
			' the bank and branch codes in cells 76 and 77, and it is written last.
			intRc = XMLItemWrite(strFileLineData.strFileCellData(91), "払渡希望金融機関/ゆうちょ銀行/記号番号", cNode)
			intResult = intResult + intRc
		End If
		
		If Trim(strFileLineData.strFileCellData(92)) <> "" Then
			intRc = XMLItemWrite(strFileLineData.strFileCellData(92), "払渡希望金融機関/ゆうちょ銀行/口座番号", cNode)
			intResult = intResult + intRc
		End If
		
		' The check comes only after all writes, so one bad field does not stop the others from
		' being tried. A nonzero total logs -40 and jumps to cleanup. Since nothing has been
		' saved, the "_01" file on disk still holds the unchanged template copy.
		If intResult <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "")
			GoTo SetXML_err
		End If
		
		'XMLファイル保存
		intRc = XMLSave(strSrcF, cDoc)
		' If saving fails, -46 is logged and the file is not moved, so strSinseiUnit is left
		' unchanged.
		If intRc <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			GoTo SetXML_err
		End If
		
		'申請書ファイル名抽出
		strFileName = GetFileName(strSrcF)
		
		'セットフォルダへ移動
		intRc = AppointSetFolder(strSrcF, CShort(intSinSetNum + 1), strFileName)
		' AppointSetFolder receives the one-based set number; for example, intSinSetNum = 0 goes
		' to set 1. If the move fails, -41 is logged and the file name is not stored.
		If intRc <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "")
			GoTo SetXML_err
		End If
		
		'申請書ファイル名格納
		strSinseiUnit.strSinseiFileName = strFileName
		
		'(INFO)申請書ファイル作成ログ出力
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' The COM references are released before returning. The return value becomes 0 only here,
		' after load, writes, save and move have all succeeded.
		cNode = Nothing
		cDoc = Nothing
		SetXML20432_1 = 0
		Exit Function
		
' Every failure after a successful load ends here. The document and node are released, and the
' return value stays at the -1 set at the start.
SetXML_err: 
		cNode = Nothing
		cDoc = Nothing
		
	End Function
End Module
