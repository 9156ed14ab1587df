' Fills one employment-insurance wage certificate XML from one row of the batch input and files it
' into the current application set folder. SetXML20333 copies a template from the application's
' XML folder to a working file and loads it through XMLLoad to get the root node. It then writes
' each non-blank cell of strFileLineData through XMLItemWrite, or through XMLItemWrite2 for
' repeated elements. The return codes of all writes are summed, and only a zero total lets the
' document be saved with XMLSave and moved by AppointSetFolder into the set folder numbered
' intSinSetNum + 1. Every failure is logged with ErrLogMake and leaves the result at -1, while
' success returns 0 and stores the file name in strSinseiUnit.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports MSXML2
Module basSetXML20333
	
	'******************************************************************************
	'機能:  対象の申請書データをXMLファイルに設定
	'
	'引数:  strFileLineData(申請書データ) - IN
	'       intSinSetNum(申請書データのセット数)
	'       strSinseiUnit(申請関連情報)
	'戻値:  0 = 成功, 0以外 = 失敗
	'
	'機能詳細：	①雇用保険被保険者休業開始時賃金証明書XMLテンプレートファイルを、申請書ファイルセットフォルダパスへコピー
	'
	'
	'備考:
	'
	'******************************************************************************
	
	Public Function SetXML20333(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		' objDoc holds the loaded document and objRoot receives the node selected by XMLLoad.
		' Every item write goes through objRoot, so the changes live only in objDoc in memory
		' until XMLSave writes them out.
		Dim objDoc As New DOMDocument60
		Dim objRoot As IXMLDOMNode = Nothing
		
		' intRetSum starts at 0 and collects the return value of every item write, so one check
		' after the last item decides whether the document is kept.
		Dim intRetSum As Short
		Dim intFuncRet As Short
		' strTmp holds only the template path, strSinSetPathName is the working file that is
		' loaded, saved and placed, and strFileName is its bare name.
		Dim strTmp As String
		Dim strSinSetPathName As String
		Dim strFileName As String
		
		' The result stays -1 on every early exit through SetXML20333_Exit; only the last step of
		' the success path sets it to 0.
		SetXML20333 = -1 '初期値:Fail
		
		'雇用保険被保険者休業開始時賃金証明書XMLテンプレートファイルを申請書ファイルセットフォルダパスへコピー
		strTmp = My.Application.Info.DirectoryPath & "\XML\495000020333029851.xml" '雇用保険被保険者休業開始時賃金証明書XMLテンプレートファイル パス名
		' The template is copied to a working file whose name ends in _01 and does not depend on
		' intSinSetNum, so every call, for any set, works on the same path in the XML folder
		' beside the executable while the template itself is left unchanged.
		Call FileCopy(strTmp, My.Application.Info.DirectoryPath & "\XML\495000020333029851_01.xml") 'ファイルコピー
		' This repeats the copy destination and becomes the one path used afterwards for load,
		' save and folder placement.
		strSinSetPathName = My.Application.Info.DirectoryPath & "\XML\495000020333029851_01.xml" '申請書ファイル名
		
		'XMLファイルのロード
		intFuncRet = XMLLoad(strSinSetPathName, "DataRoot/A-250073-001_1", objDoc, objRoot)
		' A nonzero XMLLoad result means the working file or the DataRoot/A-250073-001_1 node
		' could not be obtained; code -42 is logged, no item is written and the function returns
		' -1.
		If intFuncRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "") '   "XMLファイルオープン処理でエラーが発生しました."
			GoTo SetXML20333_Exit
		End If
		
		'■申請書項目の設定
		'被保険者番号4桁
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each cell is written only when its trimmed text is not empty, so a blank cell leaves
			' whatever the template holds at that element. Cells 3 to 65 are read by fixed
			' position, one XML location each, and cells 0 to 2 are not used here; inserting a
			' column in the input would shift every later item.
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(3), "被保険者番号/被保険者番号4桁", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'被保険者番号6桁
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(4), "被保険者番号/被保険者番号6桁", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'被保険者番号CD
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(5), "被保険者番号/被保険者番号CD", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'資格取得年月日/年号
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(6), "資格取得年月日/年号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'資格取得年月日/年
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(7), "資格取得年月日/年", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'資格取得年月日/月
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(8), "資格取得年月日/月", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'資格取得年月日/日
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(9), "資格取得年月日/日", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'氏名
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(10), "氏名", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'給付金の種類
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(11), "給付金の種類", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		
		'事業所番号/事業所番号4桁
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			' Office number parts come from cells 12 to 14 and the jurisdiction code from cell 15,
			' each written to a single element addressed by its path.
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(12), "事業所番号/事業所番号4桁", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業所番号/事業所番号6桁
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(13), "事業所番号/事業所番号6桁", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業所番号/事業所番号CD
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(14), "事業所番号/事業所番号CD", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'管轄区分
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(15), "管轄区分", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		
		'賃金支払状況
		'賃金支払状況_支給対象年月/1_年号
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			' Cells 16 to 30 fill three repeated 賃金支払状況 entries, five cells per entry in the order
			' era, year, month, wage amount, reduced-day count. XMLItemWrite2 takes the repeated
			' element, the entry number and a child path below it. Entry n starts at cell 16 + 5 ×
			' (n − 1), so entry 2 starts at cell 21 and entry 3 at cell 26.
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(16), "賃金支払状況", 1, "賃金支払状況_支給対象年月/年号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/1_年
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(17), "賃金支払状況", 1, "賃金支払状況_支給対象年月/年", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/1_月
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(18), "賃金支払状況", 1, "賃金支払状況_支給対象年月/月", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月に支払われた賃金額_1
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(19), "賃金支払状況", 1, "支給対象年月に支払われた賃金額", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_賃金の減額のあった日数_1
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(20), "賃金支払状況", 1, "賃金の減額のあった日数", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/2_年号
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			' Second entry: for example, a value in cell 23 becomes the month under 賃金支払状況_支給対象年月
			' of entry 2.
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(21), "賃金支払状況", 2, "賃金支払状況_支給対象年月/年号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/2_年
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(22), "賃金支払状況", 2, "賃金支払状況_支給対象年月/年", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/2_月
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(23), "賃金支払状況", 2, "賃金支払状況_支給対象年月/月", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月に支払われた賃金額_2
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(24), "賃金支払状況", 2, "支給対象年月に支払われた賃金額", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_賃金の減額のあった日数_2
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(25), "賃金支払状況", 2, "賃金の減額のあった日数", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/3_年号
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			' Third entry, cells 26 to 30, uses the same child paths as the first two with entry
			' number 3.
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(26), "賃金支払状況", 3, "賃金支払状況_支給対象年月/年号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/3_年
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(27), "賃金支払状況", 3, "賃金支払状況_支給対象年月/年", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月/3_月
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(28), "賃金支払状況", 3, "賃金支払状況_支給対象年月/月", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_支給対象年月に支払われた賃金額_3
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(29), "賃金支払状況", 3, "支給対象年月に支払われた賃金額", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'賃金支払状況_賃金の減額のあった日数_3
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(30), "賃金支払状況", 3, "賃金の減額のあった日数", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'その他賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			' Cells 31 to 33 go to entries 1 to 3 of その他賃金に関する特記事項 with an empty child path, so
			' each value is addressed by the repeated element and its entry number alone.
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(31), "その他賃金に関する特記事項", 1, "", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'その他賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(32), "その他賃金に関する特記事項", 2, "", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'その他賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(33), "その他賃金に関する特記事項", 3, "", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		
		'事業主証明欄/事業主証明年月日/年号
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			' From cell 34 on, single paths are used again, grouped by form section: employer
			' certification in cells 34 to 42, the application section in 43 to 48, the labour and
			' social security attorney section in 49 to 53, and remarks from 54.
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(34), "事業主証明欄/事業主証明年月日/年号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業主証明年月日/年
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(35), "事業主証明欄/事業主証明年月日/年", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業主証明年月日/月
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(36), "事業主証明欄/事業主証明年月日/月", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業主証明年月日/日
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(37), "事業主証明欄/事業主証明年月日/日", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業所名_所在地
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(38), "事業主証明欄/事業所名_所在地", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業所_電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(39), "事業主証明欄/事業所_電話番号/市外局番", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業所_電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(40), "事業主証明欄/事業所_電話番号/市内局番", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業所_電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(41), "事業主証明欄/事業所_電話番号/加入者番号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'事業主証明欄/事業主氏名
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(42), "事業主証明欄/事業主氏名", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'申請欄/申請年月日/年号
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(43), "申請欄/申請年月日/年号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'申請欄/申請年月日/年
		If Trim(strFileLineData.strFileCellData(44)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(44), "申請欄/申請年月日/年", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'申請欄/申請年月日/月
		If Trim(strFileLineData.strFileCellData(45)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(45), "申請欄/申請年月日/月", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'申請欄/申請年月日/日
		If Trim(strFileLineData.strFileCellData(46)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(46), "申請欄/申請年月日/日", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'申請欄/あて先
		If Trim(strFileLineData.strFileCellData(47)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(47), "申請欄/あて先", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'申請欄/申請者氏名
		If Trim(strFileLineData.strFileCellData(48)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(48), "申請欄/申請者氏名", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'社会保険労務士記載欄/作成年月日_提出代行者_事務代理者
		If Trim(strFileLineData.strFileCellData(49)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(49), "社会保険労務士記載欄/作成年月日_提出代行者_事務代理者", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'社会保険労務士記載欄/社会保険労務士_氏名
		If Trim(strFileLineData.strFileCellData(50)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(50), "社会保険労務士記載欄/社会保険労務士_氏名", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'社会保険労務士記載欄/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(51)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(51), "社会保険労務士記載欄/電話番号/市外局番", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'社会保険労務士記載欄/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(52)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(52), "社会保険労務士記載欄/電話番号/市内局番", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'社会保険労務士記載欄/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(53)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(53), "社会保険労務士記載欄/電話番号/加入者番号", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/賃金締切日
		If Trim(strFileLineData.strFileCellData(54)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(54), "備考欄/賃金締切日", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/賃金支払日_当翌月
		If Trim(strFileLineData.strFileCellData(55)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(55), "備考欄/賃金支払日_当翌月", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/賃金支払日
		If Trim(strFileLineData.strFileCellData(56)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(56), "備考欄/賃金支払日", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/賃金形態
		If Trim(strFileLineData.strFileCellData(57)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(57), "備考欄/賃金形態", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/賃金形態_その他
		If Trim(strFileLineData.strFileCellData(58)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(58), "備考欄/賃金形態_その他", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/所定労働日数
		If Trim(strFileLineData.strFileCellData(59)) <> "" Then
			' Cells 59 to 61 fill entries 1 to 3 of 所定労働日数, again with an empty child path; here
			' the repeated element is given as a two-level path under 備考欄 rather than a bare name.
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(59), "備考欄/所定労働日数", 1, "", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/所定労働日数
		If Trim(strFileLineData.strFileCellData(60)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(60), "備考欄/所定労働日数", 2, "", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/所定労働日数
		If Trim(strFileLineData.strFileCellData(61)) <> "" Then
			intFuncRet = XMLItemWrite2(strFileLineData.strFileCellData(61), "備考欄/所定労働日数", 3, "", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/通勤手当有無
		If Trim(strFileLineData.strFileCellData(62)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(62), "備考欄/通勤手当有無", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/通勤手当の期間
		If Trim(strFileLineData.strFileCellData(63)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(63), "備考欄/通勤手当の期間", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/通勤手当の期間_その他
		If Trim(strFileLineData.strFileCellData(64)) <> "" Then
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(64), "備考欄/通勤手当の期間_その他", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		'備考欄/備考
		If Trim(strFileLineData.strFileCellData(65)) <> "" Then
			' Cell 65 is the last cell read, so any later data in the row has no effect on the
			' document.
			intFuncRet = XMLItemWrite(strFileLineData.strFileCellData(65), "備考欄/備考", objRoot)
			intRetSum = intRetSum + intFuncRet
		End If
		
		' A failed write does not stop the sequence above, so every item is attempted before this
		' single check. A nonzero total discards the in-memory document without saving, logs -40
		' and returns -1, leaving the working file as copied from the template.
		If intRetSum <> 0 Then
			'提出日は省略->個人情報の為
			Call ErrLogMake(-40, intSinseiNum, "") '   "入力用の一覧データにエラーがあります."
			objRoot = Nothing
			objDoc = Nothing
			GoTo SetXML20333_Exit
		End If
		
		'XMLファイルのセーブ
		intFuncRet = XMLSave(strSinSetPathName, objDoc)
		' XMLSave writes the filled document back over the working file; if it fails, code -46 is
		' logged and the set folder is not touched.
		If intFuncRet <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "") '   "ＸＭＬファイル保存処理でエラーが発生しました."
			objRoot = Nothing
			objDoc = Nothing
			GoTo SetXML20333_Exit
		End If
		
		'申請書ファイル名の取得
		strFileName = GetFileName(strSinSetPathName)
		
		'申請書をセットフォルダへコピー
		intFuncRet = AppointSetFolder(strSinSetPathName, intSinSetNum + 1, strFileName)
		' AppointSetFolder receives the 1-based set number: intSinSetNum 0 goes to set 1 and 4 to
		' set 5. The _01 file name taken from the saved path is the name passed for it. A nonzero
		' result logs -41 and returns -1 without recording the name.
		If intFuncRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "") '   "フォルダ作成・移動処理でエラーが発生しました."
			objRoot = Nothing
			objDoc = Nothing
			GoTo SetXML20333_Exit
		End If
		
		' The name reaches the caller's unit only after the save and folder steps have both
		' succeeded, so no failure path sets strSinseiFileName.
		strSinseiUnit.strSinseiFileName = strFileName
		
		'中間ログ出力
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Both references are released before the success return, matching the failure paths that
		' follow a successful load.
		objRoot = Nothing
		objDoc = Nothing
		
		' 0 is reached only after the load, all item writes, the save and the folder placement
		' have succeeded.
		SetXML20333 = 0
		
' This is the shared exit for all outcomes; the function value is already set on each path, so
' nothing else is done here.
SetXML20333_Exit: 
		
		Exit Function
		
	End Function
End Module
