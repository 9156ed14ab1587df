' Fills one batch-application XML form from a row of input cells and files the result in the set
' folder. SetXML20431_2 copies a template XML into a working file and gathers up to 12
' wage-payment rows per page from the cell array. SetPayStatusInfo then inserts those rows into
' the working file as plain text lines. Only after both pages are done is the file loaded as a
' DOM, filled with single-value cells by path through XMLItemWrite, saved, and passed to
' AppointSetFolder. Each failure is logged through ErrLogMake with its own code and returns -1;
' success returns 0 and stores the file name in the caller's set unit.
Option Strict Off
Option Explicit On

Module basSetXML20431_2
	'------------------------------------------------------------------------------------------------
	'   処理概要　 : メインルーチン
	'
	'   引数       : strFileLineData  -  変換元配列データ
	'                intSinSetNum     -  セット番号
	'                strSinseiUnit    -  入力データ分割済データ     　
	'   修正履歴　 : 新規
	'------------------------------------------------------------------------------------------------
	
	Private Structure T_PayStateSet
		'賃金支払状況
		Dim strPayStateItem() As String
	End Structure
	''' <summary>
	''' Returns 0 when the form for set intSinSetNum is built and filed, and -1 on any failure. The
	''' set number is zero-based here and appears as intSinSetNum + 1 in the log and folder call.
	''' strFileLineData.strFileCellData is read by fixed index: cells 3 to 43 are single first-page
	''' items, 44 to 211 the first-page grid, 212 to 222 its trailing items, 235 to 402 the
	''' second-page grid, and 403 to 405 the second-page items.
	''' </summary>
	Public Function SetXML20431_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		Dim objXML As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		Dim objRoot As MSXML2.IXMLDOMNode
		Dim intRet As Short
		Dim intCnt As Short
		Dim intCnt2 As Short
		Dim intRetCd As Short
		Dim strFileName As String
		'賃金支払状況(1頁目)
		Dim arrPayState() As T_PayStateSet
		Dim intPayStateCnt As Short
		Dim intExitFlg As Short
		Dim strSetPath As String
		Dim strXMLFileName As String
		
		'初期処理
		objRoot = Nothing 
		' Starts as the failure value. Only the last step before the label sets 0, so every GoTo
		' path returns -1.
		intRet = -1
		
		'XMLファイル(PREPARA連携用)へのパス設定
		strSetPath = My.Application.Info.DirectoryPath & "\XML\" & "495000020431029972.xml"
		' The template is copied rather than edited so that it stays unfilled for the next set;
		' all later steps read and write only the _01 copy.
		FileCopy(strSetPath, My.Application.Info.DirectoryPath & "\XML\" & "495000020431029972_01.xml")
		'一括申請処理用フォルダのXMLファイルパスを取得
		strXMLFileName = My.Application.Info.DirectoryPath & "\XML\" & "495000020431029972_01.xml"
		
		'賃金支払状況の人数を数える(1頁目)
		ReDim arrPayState(0)
		' Each of the 12 grid rows spans 14 consecutive cells starting at 44 + row * 14, so row 0
		' is cells 44 to 57 and row 11 is cells 198 to 211. Scanning stops at the first row whose
		' key cells are all blank. Only the leading filled rows count, and a filled row after a
		' blank one is not read.
		For intCnt = 0 To 11 Step 1
			
			' A row counts as filled when any of its offsets 0, 5, 10 or 13 is non-blank; for row
			' 2 those are cells 72, 77, 82 and 85.
			If (Trim(strFileLineData.strFileCellData(intCnt * 14 + 44)) <> "" Or Trim(strFileLineData.strFileCellData(intCnt * 14 + 49)) <> "" Or Trim(strFileLineData.strFileCellData(intCnt * 14 + 54)) <> "") Or (Trim(strFileLineData.strFileCellData(intCnt * 14 + 57)) <> "") Then
				' Rows are taken in order from 0, so the row index equals the new upper bound and
				' Preserve grows the array by one slot each time.
				ReDim Preserve arrPayState(intCnt)
				ReDim Preserve arrPayState(intCnt).strPayStateItem(13)
				'賃金支払状況を取得
				For intCnt2 = 0 To 13 Step 1
					' Values are XML-escaped here because SetPayStatusInfo inserts them into the
					' file as raw text, not through the DOM.
					arrPayState(intCnt).strPayStateItem(intCnt2) = EscapeXmlText(Trim(strFileLineData.strFileCellData(intCnt * 14 + 44 + intCnt2)))
				Next intCnt2
				intPayStateCnt = intPayStateCnt + 1
			Else
				Exit For 
			End If
		Next intCnt
		
		'賃金支払状況をデータにセットする
		intRetCd = SetPayStatusInfo(intPayStateCnt, arrPayState, strXMLFileName, 1)
		' Page 1's grid must be written into the file before XMLLoad below. The DOM is loaded from
		' and saved back to this same file, so text edits made after loading would be overwritten
		' by XMLSave.
		If intRetCd <> 0 Then
			ErrLogMake(-54, intSinseiNum, "")
			'オブジェクト開放
			objRoot = Nothing 
			objXML = Nothing 
			GoTo EXIT_FUNCTION
		End If
		
		'賃金支払状況の人数を数える(2頁目)
		ReDim arrPayState(0)
		' The count is reset and the array is cut back to one empty slot, so page 2 starts with no
		' rows. A zero count makes SetPayStatusInfo return early without touching the file.
		intPayStateCnt = 0
		For intCnt = 0 To 11 Step 1
			
			' Page 2 uses the same 14-cell row layout based at 235, covering cells 235 to 402. It
			' uses the same key offsets 0, 5, 10 and 13, which are cells 235, 240, 245 and 248 for
			' row 0.
			If (Trim(strFileLineData.strFileCellData(intCnt * 14 + 235)) <> "" Or Trim(strFileLineData.strFileCellData(intCnt * 14 + 240)) <> "") Or (Trim(strFileLineData.strFileCellData(intCnt * 14 + 245)) <> "" Or Trim(strFileLineData.strFileCellData(intCnt * 14 + 248)) <> "") Then
				ReDim Preserve arrPayState(intCnt)
				ReDim Preserve arrPayState(intCnt).strPayStateItem(13)
				'賃金支払状況を取得
				For intCnt2 = 0 To 13 Step 1
					arrPayState(intCnt).strPayStateItem(intCnt2) = EscapeXmlText(Trim(strFileLineData.strFileCellData(intCnt * 14 + 235 + intCnt2)))
				Next intCnt2
				intPayStateCnt = intPayStateCnt + 1
			Else
				Exit For 
			End If
		Next intCnt
		
		'賃金支払状況をデータにセットする
		intRetCd = SetPayStatusInfo(intPayStateCnt, arrPayState, strXMLFileName, 2)
		If intRetCd <> 0 Then
			ErrLogMake(-54, intSinseiNum, "")
			'オブジェクト開放
			objRoot = Nothing 
			objXML = Nothing 
			GoTo EXIT_FUNCTION
		End If
		
		'XMLファイルオープン
		intRetCd = XMLLoad(strXMLFileName, "DataRoot", objXML, objRoot)
		' XMLLoad sets objRoot to the DataRoot node, and every later XMLItemWrite path is relative
		' to it.
		If intRetCd <> 0 Then
			ErrLogMake(-42, intSinseiNum, "")
			GoTo EXIT_FUNCTION
		End If
		
		'XMLデータセット＆XMLファイル書込み
		
		strSetPath = "A-250073-102_1/"
		
		'被保険者番号/被保険者番号（申請者）４桁
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			' Each item below follows one pattern. A cell is written only when it is non-blank
			' after Trim, so a blank cell leaves the template's element as it was; the untrimmed
			' value is what gets written. Each XMLItemWrite result is added to intExitFlg.
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(3), strSetPath & "被保険者番号/被保険者番号4桁", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'被保険者番号/被保険者番号（申請者）６桁
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(4), strSetPath & "被保険者番号/被保険者番号6桁", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'被保険者番号/被保険者番号（申請者）CD
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(5), strSetPath & "被保険者番号/被保険者番号CD", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所番号/事業所番号（申請者）４桁
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(6), strSetPath & "事業所番号/事業所番号4桁", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所番号/事業所番号（申請者）６桁
		If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(7), strSetPath & "事業所番号/事業所番号6桁", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所番号/事業所番号（申請者）CD
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(8), strSetPath & "事業所番号/事業所番号CD", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'フリガナ
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(9), strSetPath & "フリガナ", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の氏名
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(10), strSetPath & "六十歳に達した者の氏名", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所/名称
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(11), strSetPath & "事業所/名称", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所/所在地
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(12), strSetPath & "事業所/所在地", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(13)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(13), strSetPath & "事業所/電話番号/市外局番", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(14), strSetPath & "事業所/電話番号/市内局番", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業所/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(15), strSetPath & "事業所/電話番号/加入者番号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の住所又は居所/郵便番号/配達局番号
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(16), strSetPath & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の住所又は居所/郵便番号/町域番号
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(17), strSetPath & "六十歳に達した者の住所又は居所/郵便番号/町域番号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の住所又は居所/住所
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(18), strSetPath & "六十歳に達した者の住所又は居所/住所", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の住所又は居所/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(19), strSetPath & "六十歳に達した者の住所又は居所/電話番号/市外局番", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の住所又は居所/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(20), strSetPath & "六十歳に達した者の住所又は居所/電話番号/市内局番", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の住所又は居所/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(21), strSetPath & "六十歳に達した者の住所又は居所/電話番号/加入者番号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した日等の年月日/年号
		If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(22), strSetPath & "六十歳に達した日等の年月日/年号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した日等の年月日/年
		If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(23), strSetPath & "六十歳に達した日等の年月日/年", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した日等の年月日/月
		If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(24), strSetPath & "六十歳に達した日等の年月日/月", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した日等の年月日/日
		If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(25), strSetPath & "六十歳に達した日等の年月日/日", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の生年月日/年号
		If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(26), strSetPath & "六十歳に達した者の生年月日/年号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の生年月日/年
		If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(27), strSetPath & "六十歳に達した者の生年月日/年", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の生年月日/月
		If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(28), strSetPath & "六十歳に達した者の生年月日/月", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した者の生年月日/日
		If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(29), strSetPath & "六十歳に達した者の生年月日/日", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業主/住所
		If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(30), strSetPath & "事業主/住所", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'事業主/氏名
		If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(31), strSetPath & "事業主/氏名", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した日等の翌日/月
		If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(32), strSetPath & "六十歳に達した日等の翌日/月", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'六十歳に達した日等の翌日/日
		If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(33), strSetPath & "六十歳に達した日等の翌日/日", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/被保険者期間算定対象期間(前日)/月
		If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			' Cells 34 to 43 fill the first wage row block directly by element path, separately
			' from the 12-row grid handled by SetPayStatusInfo.
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(34), strSetPath & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/被保険者期間算定対象期間(前日)/日
		If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(35), strSetPath & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/被保険者期間算定対象期間(基礎日数)
		If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(36), strSetPath & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/賃金支払対象期間(前日)/月
		If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(37), strSetPath & "賃金支払状況等1/賃金支払対象期間_前日/月", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/賃金支払対象期間(前日)/日
		If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(38), strSetPath & "賃金支払状況等1/賃金支払対象期間_前日/日", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/賃金支払対象期間(基礎日数)
		If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(39), strSetPath & "賃金支払状況等1/賃金支払対象期間_基礎日数", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/賃金額(A)
		If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(40), strSetPath & "賃金支払状況等1/賃金額A", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/賃金額(B)
		If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(41), strSetPath & "賃金支払状況等1/賃金額B", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/賃金額(計)
		If Trim(strFileLineData.strFileCellData(42)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(42), strSetPath & "賃金支払状況等1/賃金額計", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金支払状況1(1頁目)/備考
		If Trim(strFileLineData.strFileCellData(43)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(43), strSetPath & "賃金支払状況等1/備考", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(212)) <> "" Then
			' Cell 212 follows straight after page 1's grid, which ends at 44 + 12 * 14 - 1 = 211.
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(212), strSetPath & "賃金に関する特記事項", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/作成年月日/年号
		If Trim(strFileLineData.strFileCellData(213)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(213), strSetPath & "社会保険労務士記載欄/作成年月日/年号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/作成年月日/年
		If Trim(strFileLineData.strFileCellData(214)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(214), strSetPath & "社会保険労務士記載欄/作成年月日/年", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/作成年月日/月
		If Trim(strFileLineData.strFileCellData(215)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(215), strSetPath & "社会保険労務士記載欄/作成年月日/月", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/作成年月日/日
		If Trim(strFileLineData.strFileCellData(216)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(216), strSetPath & "社会保険労務士記載欄/作成年月日/日", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/提出代行者_事務代理者の表示
		If Trim(strFileLineData.strFileCellData(217)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(217), strSetPath & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/氏名
		If Trim(strFileLineData.strFileCellData(218)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(218), strSetPath & "社会保険労務士記載欄/氏名", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(219)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(219), strSetPath & "社会保険労務士記載欄/電話番号/市外局番", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(220)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(220), strSetPath & "社会保険労務士記載欄/電話番号/市内局番", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(221)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(221), strSetPath & "社会保険労務士記載欄/電話番号/加入者番号", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		'社会保険労務士記載欄/付記欄
		If Trim(strFileLineData.strFileCellData(222)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(222), strSetPath & "社会保険労務士記載欄/付記欄", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		' A nonzero sum of the XMLItemWrite results for the first-page items fails the whole set
		' before anything is saved.
		If intExitFlg <> 0 Then
			ErrLogMake(-55, intSinseiNum, "")
			'オブジェクト開放
			objRoot = Nothing 
			objXML = Nothing 
			GoTo EXIT_FUNCTION
		End If
		
		'続紙
		strSetPath = "A-250073-102_2/続紙/"
		
		'賃金に関する特記事項
		If Trim(strFileLineData.strFileCellData(403)) <> "" Then
			' Cell 403 follows straight after page 2's grid, which ends at 235 + 12 * 14 - 1 =
			' 402.
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(403), strSetPath & "賃金に関する特記事項", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		' intExitFlg still holds zero from the check above, so only this section's result can trip
		' it.
		If intExitFlg <> 0 Then
			ErrLogMake(-56, intSinseiNum, "")
			'オブジェクト開放
			objRoot = Nothing 
			objXML = Nothing 
			GoTo EXIT_FUNCTION
		End If
		
		'2頁目
		strSetPath = "A-250073-102_2/"
		
		'チェックボックス
		If Trim(strFileLineData.strFileCellData(404)) <> "" Then
			' The two flag cells at 404 and 405 go to check_flg and check_flg2 under the
			' second-page path.
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(404), strSetPath & "check_flg", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		If Trim(strFileLineData.strFileCellData(405)) <> "" Then
			intRetCd = XMLItemWrite(strFileLineData.strFileCellData(405), strSetPath & "check_flg2", objRoot)
			intExitFlg = intExitFlg + intRetCd
		End If
		
		If intExitFlg <> 0 Then
			ErrLogMake(-56, intSinseiNum, "")
			'オブジェクト開放
			objRoot = Nothing 
			objXML = Nothing 
			GoTo EXIT_FUNCTION
		End If
		
		
		' Saving writes the whole DOM back to the working copy, including the grid rows inserted
		' as text before the load.
		intRetCd = XMLSave(strXMLFileName, objXML)
		If intRetCd <> 0 Then
			ErrLogMake(-46, intSinseiNum, "")
			'オブジェクト開放
			objRoot = Nothing 
			objXML = Nothing 
			GoTo EXIT_FUNCTION
		End If
		
		'申請書XMLファイルを書き込む
		strFileName = GetFileName(strXMLFileName)
		' The set number is passed one-based, matching the log message below.
		intRetCd = AppointSetFolder(strXMLFileName, intSinSetNum + 1, strFileName)
		If intRetCd <> 0 Then
			ErrLogMake(-41, intSinseiNum, "")
			'オブジェクト開放
			objRoot = Nothing 
			objXML = Nothing 
			GoTo EXIT_FUNCTION
		End If
		
		'一括申請ファイル名を格納
		strSinseiUnit.strTempFileName(0) = strFileName
		
		'ログ出力
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		'オブジェクト開放
		objRoot = Nothing 
		objXML = Nothing 
		
		'戻り値セット　（成功時）
		intRet = 0
		
EXIT_FUNCTION: 
		' Single exit point: the result stays -1 unless the success assignment above ran.
		SetXML20431_2 = intRet
	End Function
	
	''' <summary>
	''' Inserts intSetNum wage rows into the XML file strSetFileName as text, by line position
	''' rather than by parsing. It returns 0 on success or when there are no rows, and -1 otherwise.
	''' The file goes to Work.txt in the application folder through TransFile mode 0 and is read
	''' there into a line array. The edited lines are written back and returned through mode 1, and
	''' Work.txt is then deleted.
	''' </summary>
	Private Function SetPayStatusInfo(ByVal intSetNum As Short, ByRef strSetData() As T_PayStateSet, ByRef strSetFileName As String, ByVal intPageNum As Short) As Short
		Dim intCnt As Short
		Dim arrayBuf() As String
		Dim intFileNum As Short
		Dim flngRet As Integer
		Dim intSetPoint As Short
		Dim intRet As Short
		Dim strWorkFileName As String
		Dim strBuf As String
		Dim strBuf2 As String
		'初期処理
		intRet = -1
		
		'賃金支払状況データが存在するかをチェック
		If intSetNum = 0 Then
			' With no rows the file is left untouched and the call counts as success.
			Call GSLogOut(CStr(intPageNum) & "頁目:雇用保険被保険者六十歳到達時等賃金証明書 賃金支払状況等2情報 なし。")
			intRet = 0
			GoTo EXIT_FUNCTION
		End If
		
		'XMLファイルが存在するかどうかを確認する
		strBuf = strSetFileName
		' A PathFileExists result of 0 means the file is missing; the path is passed to the error
		' log.
		If PathFileExists(strBuf) = 0 Then
			Call ErrLogMake(-38, intSinseiNum, strSetFileName)
			GoTo EXIT_FUNCTION
		End If
		
		'暫定ファイルとして作業ディレクトリ"Work.txt"を作成する
		strWorkFileName = My.Application.Info.DirectoryPath & "\" & "Work.txt"
		
		'ファイル移動
		strBuf = strSetFileName & vbNullChar
		' Both paths are NUL-terminated before being passed to TransFile.
		strBuf2 = strWorkFileName & vbNullChar
		flngRet = TransFile(0, strBuf, strBuf2)
		If flngRet <> 0 Then
			Call ErrLogMake(-57, intSinseiNum, "")
			GoTo EXIT_FUNCTION
		End If
		
		'ファイルの空きチャネルを取得
		intFileNum = FreeFile
		
		'ファイルを開く
		strBuf = strWorkFileName
		' A nonzero result from GFlngFileOpen logs the work path and returns -1 before the file is
		' opened for reading.
		flngRet = GFlngFileOpen(strBuf)
		If flngRet <> 0 Then
			GSLogOut("× SetXML20431_2(" & strBuf & "）有無異常")
			GoTo EXIT_FUNCTION
		End If
		FileOpen(intFileNum, strWorkFileName, OpenMode.Input)
		
		'ファイル → arrayBuf
		intCnt = 0
		' The work file is read line by line into arrayBuf so that each line can later be
		' addressed by index.
		While Not EOF(intFileNum)
			ReDim Preserve arrayBuf(intCnt)
			arrayBuf(intCnt) = LineInput(intFileNum)
			
			intCnt = intCnt + 1
		End While
		
		'ファイルを閉じる
		FileClose(intFileNum)

        ''ページごとに書き込む数値が異なる
        If intPageNum = 1 Then
            intSetPoint = 81
        ElseIf intPageNum = 2 Then
            intSetPoint = 399
        End If

        '賃金支払状況等2行数分繰り返し
        For intCnt = 0 To intSetNum - 1 Step 1
            '賃金支払状況
            '雇用保険被保険者期間(初日) 月
            arrayBuf(intSetPoint) = Replace(arrayBuf(intSetPoint), "</月>", strSetData(intCnt).strPayStateItem(0) & "</月>")
            '雇用保険被保険者期間(初日) 日
            arrayBuf(intSetPoint + 1) = Replace(arrayBuf(intSetPoint + 1), "</日>", strSetData(intCnt).strPayStateItem(1) & "</日>")
            '雇用保険被保険者期間(末日) 月
            arrayBuf(intSetPoint + 4) = Replace(arrayBuf(intSetPoint + 4), "</月>", strSetData(intCnt).strPayStateItem(2) & "</月>")
            '雇用保険被保険者期間(末日) 日
            arrayBuf(intSetPoint + 5) = Replace(arrayBuf(intSetPoint + 5), "</日>", strSetData(intCnt).strPayStateItem(3) & "</日>")
            '雇用保険被保険者期間(基礎日数）
            arrayBuf(intSetPoint + 7) = Replace(arrayBuf(intSetPoint + 7), "</被保険者期間算定対象期間_基礎日数>", strSetData(intCnt).strPayStateItem(4) & "</被保険者期間算定対象期間_基礎日数>")
            '賃金支払額支払期間(初日) 月
            arrayBuf(intSetPoint + 9) = Replace(arrayBuf(intSetPoint + 9), "</月>", strSetData(intCnt).strPayStateItem(5) & "</月>")
            '賃金支払額支払期間(初日) 日
            arrayBuf(intSetPoint + 10) = Replace(arrayBuf(intSetPoint + 10), "</日>", strSetData(intCnt).strPayStateItem(6) & "</日>")
            '賃金支払額支払期間(末日) 月
            arrayBuf(intSetPoint + 13) = Replace(arrayBuf(intSetPoint + 13), "</月>", strSetData(intCnt).strPayStateItem(7) & "</月>")
            '賃金支払額支払期間(末日) 日
            arrayBuf(intSetPoint + 14) = Replace(arrayBuf(intSetPoint + 14), "</日>", strSetData(intCnt).strPayStateItem(8) & "</日>")
            '賃金支払額支払期間(基礎日数)
            arrayBuf(intSetPoint + 16) = Replace(arrayBuf(intSetPoint + 16), "</賃金支払対象期間_基礎日数>", strSetData(intCnt).strPayStateItem(9) & "</賃金支払対象期間_基礎日数>")
            '賃金額(A)
            arrayBuf(intSetPoint + 17) = Replace(arrayBuf(intSetPoint + 17), "</賃金額A>", strSetData(intCnt).strPayStateItem(10) & "</賃金額A>")
            '賃金額(B)
            arrayBuf(intSetPoint + 18) = Replace(arrayBuf(intSetPoint + 18), "</賃金額B>", strSetData(intCnt).strPayStateItem(11) & "</賃金額B>")
            '賃金額(計)
            arrayBuf(intSetPoint + 19) = Replace(arrayBuf(intSetPoint + 19), "</賃金額計>", strSetData(intCnt).strPayStateItem(12) & "</賃金額計>")
            '備考
            arrayBuf(intSetPoint + 20) = Replace(arrayBuf(intSetPoint + 20), "</備考>", strSetData(intCnt).strPayStateItem(13) & "</備考>")
            
            ' Each row block is 24 lines long, so on page 1 row 2 starts at 81 + 2 * 24 = 129. The
            ' template's layout must match these indexes exactly; an added or removed template
            ' line shifts every later position.
            intSetPoint = intSetPoint + 24
        Next intCnt

        'ファイルを開く
        intFileNum = FreeFile
        ' The same GFlngFileOpen check guards the reopen for writing, returning -1 on a nonzero
        ' result.
        strBuf = strWorkFileName
        flngRet = GFlngFileOpen(strBuf)
        If flngRet <> 0 Then
            GSLogOut("× SetXML20431_2(" & strBuf & "）有無異常")
            GoTo EXIT_FUNCTION
        End If
        'オープン
        '空のファイル作成
        FileOpen(intFileNum, strWorkFileName, OpenMode.Output)
		
		'arrayBufの中身をstrWorkFileNameの空ファイルへ移動
		For intCnt = 0 To UBound(arrayBuf)
			' Output mode truncates Work.txt, and PrintLine writes every buffered line back with a
			' line ending, so the file keeps the line count it was read with.
			PrintLine(intFileNum, arrayBuf(intCnt))
		Next intCnt
		
		'ファイルを閉じる
		FileClose(intFileNum)
		
		'strWorkFileNameを目的のファイルへ移動
		strBuf = strWorkFileName & vbNullChar
		strBuf2 = strSetFileName & vbNullChar
		' Mode 1 carries the edited work file back to the original path; a nonzero result logs the
		' error and returns -1.
		flngRet = TransFile(1, strBuf, strBuf2)
		If flngRet <> 0 Then
			Call ErrLogMake(-57, intSinseiNum, "")
			GoTo EXIT_FUNCTION
		End If
		'Workファイル(作業用ファイル)は削除
		strBuf2 = strWorkFileName
		If GFlngFopenCk(strBuf2) <> 0 Then
			GSLogOut("× SetXML20431_2(" & strBuf2 & "）有無異常")
			GoTo EXIT_FUNCTION
		End If
		' Work.txt has a fixed path shared by every call, so it is deleted once the edited content
		' is back in place.
		Kill(strWorkFileName)
		
		'戻り値セット　（成功時）
		intRet = 0
EXIT_FUNCTION: 
		SetPayStatusInfo = intRet
	End Function
End Module
