' Fills one copy of an XML application template from a single input row and files it under a
' numbered set folder. Each non-blank cell of strFileLineData.strFileCellData is written to a
' fixed element path under the loaded root, first on the main page and then on the continuation
' page. The return values of every write call are summed, and only a zero total lets the document
' be saved, renamed through AppointSetFolder and recorded in strSinseiUnit. The calls must run in
' order: copy, load, write, save, rename, record. The function returns 0 on success and -1 on any
' failure, after logging an error code through ErrLogMake.
Option Strict Off
Option Explicit On
Module basSetXML20329
	
	
	''' <summary>
	''' Returns 0 when the filled XML was saved and placed for set intSinSetNum + 1, otherwise -1.
	''' strSinseiUnit is written only on success, where it receives the final file name;
	''' strFileLineData is only read.
	''' </summary>
	Public Function SetXML20329(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuSinFileUnit) As Short
		
		Dim intCnt As Short
		' Running total of the values returned by every XMLItemWrite and XMLItemAcc2 call. As a
		' local Short it starts at 0, so it stays 0 only if every write returned 0, and that
		' decides between saving and the error path.
		Dim lngCounter As Short
		Dim intLoad As Short
		
		' Holds the return value of the latest write call just long enough to add it to
		' lngCounter.
		Dim intSetXMLCount As Short
		Dim xmlFile As New MSXML2.DOMDocument60
		Dim vRoot As MSXML2.IXMLDOMNode
		Dim strArea As String
		Dim strSubArea As String
		Dim NewFile As String
		Dim strCopyFileName As String
		
		Dim X20329 As Short
		
		' The result starts as failure and becomes 0 only on the one fully successful path, so any
		' early jump to RtnErr7 already returns -1.
		X20329 = -1
		
		'''new file
		vRoot = Nothing
		
		
		'テンプレートxmlのコピー
		'file copy
		'////////File COPY
		
		NewFile = My.Application.Info.DirectoryPath & "\XML\" & "495000020329029846.xml"
		' The fixed template is never edited itself; FileCopy overwrites the _01 copy, so every
		' call starts from a fresh template image.
		FileCopy(NewFile, My.Application.Info.DirectoryPath & "\XML\" & "495000020329029846" & "_01.xml")
		strCopyFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020329029846" & "_01.xml"
		
		
		'
		'''load file
		intLoad = XMLLoad(strCopyFileName, "DataRoot", xmlFile, vRoot)
		' A non-zero result from XMLLoad means vRoot cannot be used, so the function leaves before
		' any write is attempted.
		If intLoad <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "")
			GoTo RtnErr7
		End If
		
		
		' Every element path on the main page is built from this prefix. The paths use "/"
		' separators, and vRoot is the node loaded from the DataRoot element.
		strArea = "A-250053-001_1/"
		' Trim treats blank and whitespace-only cells alike, and in the Visual Basic runtime Trim
		' of Nothing also gives an empty string. Such cells cause no write and leave the element
		' as the template copy has it. The same test guards every write below.
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(3), strArea & "休業開始時賃金月額証明書", vRoot)
			' Each write adds its return value to the total, so a failing field does not stop
			' later fields from being written. The failure is only acted on after the last write.
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(4), strArea & "所定労働時間短縮開始時賃金証明書", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			' Cells 5 to 7 fill three separate child elements of one number element, and cells 8
			' to 10 do the same for the next group. Each part is written and counted on its own.
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(5), strArea & "被保険者番号/被保険者番号4桁", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(6), strArea & "被保険者番号/被保険者番号6桁", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(7), strArea & "被保険者番号/被保険者番号CD", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(8), strArea & "事業所番号/事業所番号4桁", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(9), strArea & "事業所番号/事業所番号6桁", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(10), strArea & "事業所番号/事業所番号CD", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(11), strArea & "フリガナ", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(12), strArea & "休業等を開始した者の氏名", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		' Cell 13 is not read here; the date parts come from cells 14, 15 and 16 in that order.
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(14), strArea & "休業等を開始した日の年月日/年", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(15), strArea & "休業等を開始した日の年月日/月", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(16), strArea & "休業等を開始した日の年月日/日", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(17), strArea & "事業所/名称", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(18), strArea & "事業所/所在地", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(19), strArea & "事業所/電話番号/市外局番", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(20), strArea & "事業所/電話番号/市内局番", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(21), strArea & "事業所/電話番号/加入者番号", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(22), strArea & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(23), strArea & "休業等を開始した者の住所又は居所/郵便番号/町域番号", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(24), strArea & "休業等を開始した者の住所又は居所/住所", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(25), strArea & "休業等を開始した者の住所又は居所/電話番号/市外局番", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(26), strArea & "休業等を開始した者の住所又は居所/電話番号/市内局番", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(27), strArea & "休業等を開始した者の住所又は居所/電話番号/加入者番号", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(28), strArea & "事業主/住所", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(29), strArea & "事業主/氏名", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(30), strArea & "休業等を開始した日/月", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(31), strArea & "休業等を開始した日/日", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		
		'休業等を開始した日前の賃金支払状況等1/
		strSubArea = strArea & "休業等を開始した日前の賃金支払状況等1/"
		' The first wage row is a single fixed group written through XMLItemWrite from cells 32 to
		' 41. The rows after it repeat and are handled by the loop below.
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(32), strSubArea & "被保険者期間算定対象期間_開始/月", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(33), strSubArea & "被保険者期間算定対象期間_開始/日", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(34), strSubArea & "被保険者期間算定対象期間_基礎日数", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(35), strSubArea & "賃金支払対象期間_開始/月", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(36), strSubArea & "賃金支払対象期間_開始/日", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(37), strSubArea & "賃金支払対象期間_基礎日数", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(38), strSubArea & "賃金額A", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(39), strSubArea & "賃金額B", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(40), strSubArea & "賃金額計", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(41), strSubArea & "備考", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		'休業等を開始した日前の賃金支払状況等2/
		'テンプレート上限15回です
		
		'200329_250053「休業等を開始した日前の賃金支払状況等2/」の印字
		strSubArea = strArea & "休業等を開始した日前の賃金支払状況等2/"
		' Each pass handles one repeated row of 14 cells and passes the row number intCnt + 1,
		' which runs from 1 to 15, to XMLItemAcc2.
		For intCnt = 0 To 14
			' Row offset worked through: at intCnt = 0 the cells are 42 to 55, at intCnt = 1 they
			' are 56 to 69, and at intCnt = 14 they are 238 to 251. The loop therefore uses cells
			' 42 to 251, and cell 252 is read right after it.
			If Trim(strFileLineData.strFileCellData(42 + (intCnt * 14))) <> "" Then
				' The first argument 2 is passed unchanged to every XMLItemAcc2 call in this file.
				' Month and day values go one level below the repeated group, under a start or end
				' element.
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(42 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_開始", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(43 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(43 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_開始", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(44 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(44 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_終了", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(45 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(45 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_終了", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(46 + (intCnt * 14))) <> "" Then
				' Values that sit directly under the repeated group pass the group path, with no
				' trailing slash, as the base and the element name as the leaf. Nested month and
				' day values pass strSubArea plus their parent element instead. Both forms use the
				' same row number.
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(46 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "被保険者期間算定対象期間_基礎日数", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(47 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(47 + (intCnt * 14)), strSubArea & "賃金支払対象期間_開始", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(48 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(48 + (intCnt * 14)), strSubArea & "賃金支払対象期間_開始", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(49 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(49 + (intCnt * 14)), strSubArea & "賃金支払対象期間_終了", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(50 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(50 + (intCnt * 14)), strSubArea & "賃金支払対象期間_終了", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(51 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(51 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(52 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(52 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額A", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(53 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(53 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額B", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(54 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(54 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額計", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(55 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(55 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "備考", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			
		Next 
		
		'賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(252)) <> "" Then
			' This single main-page field follows the repeated rows and comes from cell 252, the
			' first cell after the loop's range.
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(252), strArea & "賃金に関する特記事項", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		'休業開始時における雇用期間
		strSubArea = strArea & "休業開始時における雇用期間/"
		' Employment-period fields come from cell 253 and then cells 255 to 259; cell 254 is not
		' read by this function.
		If Trim(strFileLineData.strFileCellData(253)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(253), strSubArea & "雇用期間の定め", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(255)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(255), strSubArea & "雇用期間_終了/年", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(256)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(256), strSubArea & "雇用期間_終了/月", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(257)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(257), strSubArea & "雇用期間_終了/日", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(258)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(258), strSubArea & "雇用期間_年月数/年", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(259)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(259), strSubArea & "雇用期間_年月数/月", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		'社会保険労務士記載欄
		strSubArea = strArea & "社会保険労務士記載欄/"
		' The fields in this section come from cells 261 to 269, each written only when its cell
		' is non-blank.
		If Trim(strFileLineData.strFileCellData(261)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(261), strSubArea & "作成年月日/年", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(262)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(262), strSubArea & "作成年月日/月", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(263)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(263), strSubArea & "作成年月日/日", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(264)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(264), strSubArea & "提出代行者_事務代理者の表示", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(265)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(265), strSubArea & "氏名", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(266)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(266), strSubArea & "電話番号/市外局番", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(267)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(267), strSubArea & "電話番号/市内局番", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(268)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(268), strSubArea & "電話番号/加入者番号", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		If Trim(strFileLineData.strFileCellData(269)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(269), strSubArea & "付記欄", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		'続紙 休業等を開始した日前の賃金支払状況等2の印字
		strArea = "A-250053-001_2/続紙/"
		
		' From here the prefix points at the continuation element of the second page, so the loop
		' below writes into a different subtree than the main-page loop even though the leaf names
		' match.
		strSubArea = strArea & "休業等を開始した日前の賃金支払状況等2/"
		' Same 14-cell row layout starting at cell 282. At intCnt = 0 the cells are 282 to 295,
		' and at intCnt = 14 they are 478 to 491. Cell 492 is read right after the loop.
		For intCnt = 0 To 14 '20329は１５回まで
			If Trim(strFileLineData.strFileCellData(282 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(282 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_開始", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(283 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(283 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_開始", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(284 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(284 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_終了", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(285 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(285 + (intCnt * 14)), strSubArea & "被保険者期間算定対象期間_終了", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(286 + (intCnt * 14))) <> "" Then
				' As on the main page, fields directly under the repeated group pass the group
				' path and the leaf separately, and nested month and day fields pass strSubArea
				' plus the parent element.
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(286 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "被保険者期間算定対象期間_基礎日数", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(287 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(287 + (intCnt * 14)), strSubArea & "賃金支払対象期間_開始", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(288 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(288 + (intCnt * 14)), strSubArea & "賃金支払対象期間_開始", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(289 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(289 + (intCnt * 14)), strSubArea & "賃金支払対象期間_終了", intCnt + 1, "月", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(290 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(290 + (intCnt * 14)), strSubArea & "賃金支払対象期間_終了", intCnt + 1, "日", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(291 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(291 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(292 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(292 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額A", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(293 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(293 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額B", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(294 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(294 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "賃金額計", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			If Trim(strFileLineData.strFileCellData(295 + (intCnt * 14))) <> "" Then
				intSetXMLCount = XMLItemAcc2(2, strFileLineData.strFileCellData(295 + (intCnt * 14)), strArea & "休業等を開始した日前の賃金支払状況等2", intCnt + 1, "備考", vRoot)
				lngCounter = lngCounter + intSetXMLCount
			End If
			
		Next 
		
		'20329賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(492)) <> "" Then
			' strArea still holds the continuation prefix here, so this field lands under the
			' second page's continuation element and not the main page's field of the same name.
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(492), strArea & "賃金に関する特記事項", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		If Trim(strFileLineData.strFileCellData(493)) <> "" Then
			' These two flags use a literal path directly under the second page, outside the
			' continuation element, because they do not go through strArea.
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(493), "A-250053-001_2/check_flg", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		If Trim(strFileLineData.strFileCellData(494)) <> "" Then
			intSetXMLCount = XMLItemWrite(strFileLineData.strFileCellData(494), "A-250053-001_2/check_flg2", vRoot)
			lngCounter = lngCounter + intSetXMLCount
		End If
		
		
		' Any non-zero total means at least one write reported a problem. In that case the
		' document is not saved, and the copy on disk keeps whatever the earlier FileCopy
		' produced.
		If lngCounter <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "") 'warning表示
			' Releasing both references drops the DOM objects before the jump, which is the same
			' cleanup done on every exit after a successful load.
			vRoot = Nothing
			xmlFile = Nothing
			
			
			GoTo RtnErr7
		Else
			'保存処理
			intLoad = XMLSave(strCopyFileName, xmlFile) 'xmlを保存
			' Saving writes the filled DOM back over the _01 copy loaded earlier; a non-zero
			' result stops the process before any renaming.
			If intLoad <> 0 Then
				Call ErrLogMake(-46, intSinseiNum, "") 'warning表示
				vRoot = Nothing
				xmlFile = Nothing
				GoTo RtnErr7
			End If
			'コピー後のファイル名を取得する
			'COPYファイル名の取得処理
			Dim strSetFileName As String
			' The file name is taken from the full copy path so it can be passed to
			' AppointSetFolder together with the path.
			strSetFileName = GetFileName(strCopyFileName)
			'セット目フォルダのファイル名変更
			intLoad = AppointSetFolder(strCopyFileName, intSinSetNum + 1, strSetFileName)
			' intSinSetNum is treated as 0-based and the folder set number as 1-based, so
			' intSinSetNum = 0 goes to set 1 and intSinSetNum = 2 goes to set 3. The value of
			' strSetFileName after this call is what gets stored in strSinseiUnit.
			If intLoad <> 0 Then
				Call ErrLogMake(-41, intSinseiNum, "") 'warning表示
				vRoot = Nothing
				xmlFile = Nothing
				GoTo RtnErr7
			End If
			'変更後のファイル名をstrSinseiUnitへ渡す
			strSinseiUnit.strSinseiFileName = strSetFileName
			' The log message uses the same 1-based set number as the folder call above.
			GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
			vRoot = Nothing
			xmlFile = Nothing
			' This is the only place the result becomes 0. The function then skips RtnErr7 so the
			' success value is not reset.
			X20329 = 0
			GoTo RtnErr8
		End If
		
		
		
' Shared failure exit. All error branches jump here after logging, and the result is set to -1
' again whatever happened before.
RtnErr7: 
		
		X20329 = -1
		GoTo RtnErr8
		
' Single exit that copies the local result into the function's return value, for both the success
' and failure paths.
RtnErr8: 
		
		SetXML20329 = X20329
	End Function
End Module
