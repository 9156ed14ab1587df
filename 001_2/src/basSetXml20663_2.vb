' Turns one parsed input row about a person reaching sixty into an XML application file and stores
' it in the application folder for the current set. A template XML named by FileID is copied to a
' working "_01" file, loaded from its DataRoot element, filled cell by cell through the shared
' write helpers, saved, and then passed to the folder-placement routine. The return codes of the
' helpers are added into one total, and any nonzero total counts as failure. Each failing stage
' writes its own code to the error log and returns -1. On success the placed file name is recorded
' in the set unit, a progress line is logged, and 0 is returned.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports MSXML2
''' <summary>
''' Keeps the form's template ID in FileID, and SetXML20663_2 builds on it both the template path
''' and the working file name.
''' </summary>
Module basSetXML20663_2
	
	'=========================================================================
	'　モジュール名　：　basSetXML20663_2
	'
	'　機能　：　六十歳に達した者の賃金支払状況等の情報をXMLデータ化し
	'　　　　　　指定のフォルダにファイル保存する
	'　制約　：　
	'　備考　：　送信するファイル作成
	'=========================================================================
	
	' XML申請書ID
	Private Const FileID As String = "495000020663030316"
	
	''' <summary>
	''' Reads strFileLineData.strFileCellData by fixed column positions between 3 and 406.
	''' intSinSetNum is shown to the user and passed to the folder step as intSinSetNum + 1. On
	''' success strSinseiUnit.strTempFileName(0) receives the saved file name. Returns 0 only when
	''' load, every item write, save and folder placement all succeed, and -1 otherwise.
	''' </summary>
	Function SetXML20663_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		Dim wk_xmlDocument As MSXML2.DOMDocument60
		Dim wk_element As MSXML2.IXMLDOMNode
		Dim i, result As Short
		Dim strColData As String
		Dim strInpData As String
		Dim temp_xmlFileName As String
		Dim tempFileName As String
		Dim tempXMLFileName As String
		Dim strTempData As String
		
		' A new DOM is created on every call, so nothing carries over from an earlier set. XMLLoad
		' fills both this document and wk_element.
		wk_xmlDocument = New MSXML2.DOMDocument60Class
		wk_element = Nothing
		' The default result is set before any work, so every early Exit Function below returns -1
		' without assigning it again.
		SetXML20663_2 = -1
		
		' Edits go only to the "_01" copy in the same XML folder, so the template at
		' temp_xmlFileName is only read here. Loading, saving and placement all use
		' tempXMLFileName.
		temp_xmlFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
		FileCopy(temp_xmlFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
		tempXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
		
		'Load処理(引数は、取り出したいXMLファイル名が入ったPATH)
		result = basXMLAccess.XMLLoad(tempXMLFileName, "DataRoot", wk_xmlDocument, wk_element)
		' A load failure is logged as -42. The function then exits before any item is written, and
		' the save and folder steps never run.
		If result <> 0 Then
			Call basErrLogMake.ErrLogMake(-42, basIkkatuRun.intSinseiNum, "")
			Exit Function
		End If
		
		'XMLファイルの各項目へ書き込み処理
		
		'-------------------------
		'A-250240-002_1
		'-------------------------
		strTempData = "A-250240-002_1/"
		
		'厚生年金保険被保険者番号
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTempData & "被保険者番号/被保険者番号4桁", wk_element)
		' The insured-person number is written as three parts (4-digit, 6-digit, check digit) from
		' cells 3, 4 and 5. The office number below follows the same split using cells 6, 7 and 8.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTempData & "被保険者番号/被保険者番号6桁", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTempData & "被保険者番号/被保険者番号CD", wk_element)
		
		'事業所番号
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTempData & "事業所番号/事業所番号4桁", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTempData & "事業所番号/事業所番号6桁", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTempData & "事業所番号/事業所番号CD", wk_element)
		
		'フリガナ
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTempData & "フリガナ", wk_element)
		'六十歳に達した者の氏名
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTempData & "六十歳に達した者の氏名", wk_element)
		
		'事業所
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTempData & "事業所/名称", wk_element)
		' Cells 11 and 12 go under 事業所 as its name and its location. The office telephone then
		' takes cells 13 to 15.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTempData & "事業所/所在地", wk_element)
		'電話番号
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTempData & "事業所/電話番号/市外局番", wk_element)
		' Each telephone number is split into three child elements (area code, local exchange,
		' subscriber number), each filled from its own cell.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTempData & "事業所/電話番号/市内局番", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTempData & "事業所/電話番号/加入者番号", wk_element)
		
		'六十歳に達した者の住所又は居所
		'郵便番号
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTempData & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", wk_element)
		' The postal code is split into two elements from cells 16 and 17. The address and the
		' three-part telephone number follow in cells 18 to 21.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTempData & "六十歳に達した者の住所又は居所/郵便番号/町域番号", wk_element)
		'住所・居所
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTempData & "六十歳に達した者の住所又は居所/住所", wk_element)
		'電話番号
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTempData & "六十歳に達した者の住所又は居所/電話番号/市外局番", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTempData & "六十歳に達した者の住所又は居所/電話番号/市内局番", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTempData & "六十歳に達した者の住所又は居所/電話番号/加入者番号", wk_element)
		
		'六十歳に達した日等の年月日
		'和暦年
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTempData & "六十歳に達した日等の年月日/年号", wk_element)
		' Each date is written as separate era, year, month and day elements, all taken from
		' consecutive cells. Here that is cells 22 to 25, and the birth date uses cells 26 to 29.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTempData & "六十歳に達した日等の年月日/年", wk_element)
		'月
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTempData & "六十歳に達した日等の年月日/月", wk_element)
		'日
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTempData & "六十歳に達した日等の年月日/日", wk_element)
		
		'六十歳に達した者の生年月日
		'和暦年
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTempData & "六十歳に達した者の生年月日/年号", wk_element)
		' The era and year of the birth date come from cells 26 and 27, followed by month and day
		' from cells 28 and 29.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strTempData & "六十歳に達した者の生年月日/年", wk_element)
		'月
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strTempData & "六十歳に達した者の生年月日/月", wk_element)
		'日
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strTempData & "六十歳に達した者の生年月日/日", wk_element)
		
		
		'事業主
		'住所
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strTempData & "事業主/住所", wk_element)
		'氏名
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTempData & "事業主/氏名", wk_element)
		'確認印又は自筆による署名
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(406)), strTempData & "確認印又は自筆による署名", wk_element)
		
		
		'六十歳に達した日等の翌日
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTempData & "六十歳に達した日等の翌日/月", wk_element)
		' The day after turning sixty takes only month and day, from cells 32 and 33. The
		' signature item just above reads cell 406, outside the running order, because cells 34
		' onward belong to the wage tables.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTempData & "六十歳に達した日等の翌日/日", wk_element)
		
		'賃金支払状況等1
		'被保険者期間算定対象期間_前日/月
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTempData & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", wk_element)
		' The first wage-status block has one fixed row. Its insured-period end date (month, day)
		' and base-day count come from cells 34 to 36.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTempData & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", wk_element)
		' The base-day count is a direct child of 賃金支払状況等1, not a part of the date element above
		' it.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTempData & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", wk_element)
		'賃金支払対象期間_前日/月
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTempData & "賃金支払状況等1/賃金支払対象期間_前日/月", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTempData & "賃金支払状況等1/賃金支払対象期間_前日/日", wk_element)
		' The wage-payment period of the same row follows the same pattern with cells 37 to 39.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTempData & "賃金支払状況等1/賃金支払対象期間_基礎日数", wk_element)
		'賃金額
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTempData & "賃金支払状況等1/賃金額A", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTempData & "賃金支払状況等1/賃金額B", wk_element)
		' The amounts A and B and their total are copied as they appear in cells 40 to 42. No sum
		' is calculated here, and cell 43 holds the remarks.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strTempData & "賃金支払状況等1/賃金額計", wk_element)
		'備考
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strTempData & "賃金支払状況等1/備考", wk_element)
		
		'賃金支払状況等2 (1〜12)
		For i = 0 To 11
			
			'被保険者期間算定対象期間_開始/月
			strColData = Trim(strFileLineData.strFileCellData(44 + (i * 14)))
			' Each of the 12 rows takes 14 consecutive cells starting at 44 + i * 14. For example,
			' i = 0 uses cells 44 to 57 and i = 11 uses cells 198 to 211, so the next single item
			' starts at cell 212. The parent path, the 1-based row number i + 1 and the child name
			' are passed separately, so the helper can choose which repeated row to write.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", wk_element)
			'被保険者期間算定対象期間_開始/日
			strColData = Trim(strFileLineData.strFileCellData(45 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", wk_element)
			
			'被保険者期間算定対象期間_終了/月
			strColData = Trim(strFileLineData.strFileCellData(46 + (i * 14)))
			' The end date uses the same parent-plus-child form as the start date, with "月" and
			' "日" as child names under 被保険者期間算定対象期間_終了.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", wk_element)
			'被保険者期間算定対象期間_終了/日
			strColData = Trim(strFileLineData.strFileCellData(47 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", wk_element)
			
			'被保険者期間算定対象期間_基礎日数
			strColData = Trim(strFileLineData.strFileCellData(48 + (i * 14)))
			' For base-day counts and amounts, the parent is the row element itself, and the field
			' name is passed as the child.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2", CShort(i + 1), "被保険者期間算定対象期間_基礎日数", wk_element)
			
			
			'賃金支払対象期間_開始/月
			strColData = Trim(strFileLineData.strFileCellData(49 + (i * 14)))
			' The wage-payment period repeats the same layout as the insured period, using offsets
			' 5 to 9 within the row's 14 cells.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", wk_element)
			'賃金支払対象期間_開始/日
			strColData = Trim(strFileLineData.strFileCellData(50 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", wk_element)
			
			'賃金支払対象期間_終了/月
			strColData = Trim(strFileLineData.strFileCellData(51 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", wk_element)
			'賃金支払対象期間_終了/日
			strColData = Trim(strFileLineData.strFileCellData(52 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", wk_element)
			
			'賃金支払対象期間_基礎日数
			strColData = Trim(strFileLineData.strFileCellData(53 + (i * 14)))
			' The base-day count for the wage-payment period is at offset 9, so row i reads cell
			' 53 + i * 14.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", wk_element)
			
			
			
			'賃金額A
			strColData = Trim(strFileLineData.strFileCellData(54 + (i * 14)))
			' Offsets 10 to 12 hold amount A, amount B and their total, copied exactly as given.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2", CShort(i + 1), "賃金額A", wk_element)
			'賃金額B
			strColData = Trim(strFileLineData.strFileCellData(55 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2", CShort(i + 1), "賃金額B", wk_element)
			'賃金額計
			strColData = Trim(strFileLineData.strFileCellData(56 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2", CShort(i + 1), "賃金額計", wk_element)
			
			'備考
			strColData = Trim(strFileLineData.strFileCellData(57 + (i * 14)))
			' Remarks are at offset 13, the last cell of the row, so the next row starts 14 cells
			' later.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "賃金支払状況等2", CShort(i + 1), "備考", wk_element)
		Next 
		
		'賃金に関する特記事項
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(212)), strTempData & "賃金に関する特記事項", wk_element)
		
		'社会保険労務士記載欄
		'作成年月日
		'作成年月日・年号
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(213)), strTempData & "社会保険労務士記載欄/作成年月日/年号", wk_element)
		' The creation date of the labor consultant section is written as era, year, month and day
		' from cells 213 to 216.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(214)), strTempData & "社会保険労務士記載欄/作成年月日/年", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(215)), strTempData & "社会保険労務士記載欄/作成年月日/月", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(216)), strTempData & "社会保険労務士記載欄/作成年月日/日", wk_element)
		'提出代行者_事務代理者の表示
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strTempData & "社会保険労務士記載欄/提出代行者_事務代理者の表示", wk_element)
		'氏名
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strTempData & "社会保険労務士記載欄/氏名", wk_element)
		'電話番号
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strTempData & "社会保険労務士記載欄/電話番号/市外局番", wk_element)
		' The consultant's telephone number uses cells 219 to 221 with the same three-part split
		' as the other telephone numbers.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strTempData & "社会保険労務士記載欄/電話番号/市内局番", wk_element)
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strTempData & "社会保険労務士記載欄/電話番号/加入者番号", wk_element)
		' The note field in cell 222 is the last item of the first sheet. The continuation sheet
		' below starts reading at cell 235.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strTempData & "社会保険労務士記載欄/付記欄", wk_element)
		
		'-------------------------
		'A-250240-002_2
		'-------------------------
		strTempData = "A-250240-002_2/"
		
		'賃金支払状況等2 (1〜12)
		For i = 0 To 11
			
			
			'被保険者期間算定対象期間_開始/月
			strColData = Trim(strFileLineData.strFileCellData(235 + (i * 14)))
			' The continuation sheet repeats the 12-row, 14-cell layout starting at 235 + i * 14,
			' with every path under 続紙. For example, i = 0 uses cells 235 to 248 and i = 11 uses
			' cells 389 to 402, so cell 403 comes next.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "月", wk_element)
			'被保険者期間算定対象期間_開始/日
			strColData = Trim(strFileLineData.strFileCellData(236 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", CShort(i + 1), "日", wk_element)
			
			'被保険者期間算定対象期間_終了/月
			strColData = Trim(strFileLineData.strFileCellData(237 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "月", wk_element)
			'被保険者期間算定対象期間_終了/日
			strColData = Trim(strFileLineData.strFileCellData(238 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", CShort(i + 1), "日", wk_element)
			
			'被保険者期間算定対象期間_基礎日数
			strColData = Trim(strFileLineData.strFileCellData(239 + (i * 14)))
			' As on the first sheet, the base-day count is placed under the row element and not
			' under a period element.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2", CShort(i + 1), "被保険者期間算定対象期間_基礎日数", wk_element)
			
			'賃金支払対象期間_開始/月
			strColData = Trim(strFileLineData.strFileCellData(240 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "月", wk_element)
			'賃金支払対象期間_開始/日
			strColData = Trim(strFileLineData.strFileCellData(241 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/賃金支払対象期間_開始", CShort(i + 1), "日", wk_element)
			
			'賃金支払対象期間_終了/月
			strColData = Trim(strFileLineData.strFileCellData(242 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "月", wk_element)
			'賃金支払対象期間_終了/日
			strColData = Trim(strFileLineData.strFileCellData(243 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2/賃金支払対象期間_終了", CShort(i + 1), "日", wk_element)
			
			'賃金支払対象期間_基礎日数
			strColData = Trim(strFileLineData.strFileCellData(244 + (i * 14)))
			' Offset 9 of a continuation row, which is 244 + i * 14, holds the base-day count for
			' the wage-payment period.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2", CShort(i + 1), "賃金支払対象期間_基礎日数", wk_element)
			
			'賃金額A
			strColData = Trim(strFileLineData.strFileCellData(245 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2", CShort(i + 1), "賃金額A", wk_element)
			'賃金額B
			strColData = Trim(strFileLineData.strFileCellData(246 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2", CShort(i + 1), "賃金額B", wk_element)
			'賃金額計
			strColData = Trim(strFileLineData.strFileCellData(247 + (i * 14)))
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2", CShort(i + 1), "賃金額計", wk_element)
			
			'備考
			strColData = Trim(strFileLineData.strFileCellData(248 + (i * 14)))
			' Row i's remarks come from cell 248 + i * 14. That ends the 14-cell group before row
			' i + 1 starts.
			result = result + basSetXMLCom.SetXMLItemAcc2(2, strColData, strTempData & "続紙/賃金支払状況等2", CShort(i + 1), "備考", wk_element)
		Next 
		
		'賃金に関する特記事項
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(403)), strTempData & "続紙/賃金に関する特記事項", wk_element)
		
		'続紙の記載の有無
		'「2 続紙の記載がある場合」がチェックされていたとき、6 賃金支払状況等及び社会保険労務士記載欄」の記載は不要となっているフラグ
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(404)), strTempData & "check_flg", wk_element)
		' Cells 404 and 405 are passed through to check_flg and check_flg2 exactly as given, after
		' Trim.
		result = result + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(405)), strTempData & "check_flg2", wk_element)
		
		
		'項目書き込み失敗の場合の処理
		If result <> 0 Then
			' Because the write results were added together, this single check covers all items.
			' On failure, -40 is logged, the DOM references are released and nothing is saved.
			Call basErrLogMake.ErrLogMake(-40, basIkkatuRun.intSinseiNum, "")
			wk_element = Nothing
			wk_xmlDocument = Nothing
			Exit Function
		End If
		
		'Save処理(引数は、取り出したいXMLファイル名が入ったPATH)
		result = basXMLAccess.XMLSave(tempXMLFileName, wk_xmlDocument)
		' A save failure is logged as -46. Folder placement is skipped, so no partial file is
		' passed on.
		If result <> 0 Then
			Call basErrLogMake.ErrLogMake(-46, basIkkatuRun.intSinseiNum, "")
			wk_element = Nothing
			wk_xmlDocument = Nothing
			Exit Function
		End If
		
		'テンポラリに保存した申請書ファイルを申請書フォルダへ移動
		tempFileName = basIkkatuRun.GetFileName(tempXMLFileName)
		
		'申請書フォルダへ移動
		result = basIkkatuRun.AppointSetFolder(tempXMLFileName, intSinSetNum + 1, tempFileName)
		' The number handed to the folder routine is intSinSetNum + 1, the same number shown in
		' the progress log. A placement failure is logged as -41, and the file name is then not
		' stored in strSinseiUnit.
		If result <> 0 Then
			Call basErrLogMake.ErrLogMake(-41, basIkkatuRun.intSinseiNum, "")
			wk_element = Nothing
			wk_xmlDocument = Nothing
			Exit Function
		End If
		'次のセットをこのテンポラリフォルダにコピー
		strSinseiUnit.strTempFileName(0) = tempFileName
		'処理経過ログ出力
		Call basIkkatu.GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		' Both references are released on the success path as well, just as on each failure path
		' after loading.
		wk_element = Nothing
		wk_xmlDocument = Nothing
		
		' This is reached only after load, all item writes, save and folder placement have
		' succeeded, and it replaces the default -1 set at the start.
		SetXML20663_2 = 0
		
	End Function
End Module
