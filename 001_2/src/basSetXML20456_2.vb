' Builds one application XML file from a single row of input cells. It copies a template beside
' the program and splices up to twelve wage rows per page into that copy as plain text through
' SetPayStatusInfo. It then loads the copy as a DOM, writes the single-value fields by tag path,
' saves it back to the same path and hands it to AppointSetFolder. The text splicing must run
' before XMLLoad, because the DOM is read from the file and XMLSave overwrites it. Every failure
' logs an ErrLogMake code and returns -1; only full success returns 0.
Option Strict Off
Option Explicit On

Module basSetXML20456_2

	''' <summary>
	''' Holds one wage-payment row: fourteen escaped cell values, in the order SetPayStatusInfo
	''' places them into the template lines.
	''' </summary>
	Private Structure T_PayStateSet
		''' <summary>
		''' Sized to indexes 0 to 13 by ReDim Preserve when the row is collected; a row that is
		''' never collected keeps it unset.
		''' </summary>
		Dim strPayStateItem() As String	'賃金支払状況等
	End Structure
	
	
	''' <summary>
	''' Returns 0 after the file is saved, placed and its name stored in
	''' strSinseiUnit.strTempFileName(0), otherwise -1. intSinSetNum is zero-based, so the log and
	''' AppointSetFolder get intSinSetNum + 1.
	''' </summary>
	Public Function SetXML20456_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
		
		Dim objDOM As MSXML2.DOMDocument60
		Dim objFree As MSXML2.IXMLDOMNode
        Dim strSetFilePass As String
		Dim i, j As Short
		Dim intDOMErr As Short
		Dim intDOM As Short
		Dim intSetNum As Short
		Dim strTempFName As String
        Dim strTempFilePass As String
		' Rebuilt separately for page 1 and page 2; index i matches the source row i.
		Dim T_PayState() As T_PayStateSet
		' Prefix for XMLItemWrite paths; it is switched between the page-1 form, the continuation
		' sheet and page 2.
		Dim strTagName As String
		
		'エラーの時の戻り値
		SetXML20456_2 = -1
		
        ' Filled by XMLLoad later; until then it is only an empty document.
        objDOM = New MSXML2.DOMDocument60Class
		objFree = Nothing
		
		'XMLテンプレートファイルパス
        strSetFilePass = My.Application.Info.DirectoryPath & "\XML\495000020456030002.xml"
		strTempFName = My.Application.Info.DirectoryPath & "\XML\495000020456030002_01.xml"
        ' All later edits go to the _01 copy, so the template itself is never written.
        FileCopy(strSetFilePass, strTempFName)
        ' Same path as strTempFName; this variable keeps the full path after strTempFName is
        ' reused for the bare file name.
        strTempFilePass = My.Application.Info.DirectoryPath & "\XML\495000020456030002_01.xml"
		'------------------------------------------------------改修
		
		
		'------------------------------------------------------
		
		'賃金支払状況等１
		
		'入力データの存在の有無確認
        ReDim T_PayState(0)
		' Counts the collected rows, and SetPayStatusInfo splices exactly this many.
		intSetNum = 0
		' Page 1 has twelve rows of fourteen cells starting at cell 44, so row i covers cells
		' i*14+44 to i*14+57. For example, i = 2 covers cells 72 to 85.
		For i = 0 To 11
            ' A row counts as present when any of its cells at offsets 0, 5, 10 or 13 is
            ' non-blank. The first row with all four blank ends the scan, so any filled rows after
            ' a gap are ignored.
            If Trim(strFileLineData.strFileCellData(i * 14 + 44)) <> "" Or Trim(strFileLineData.strFileCellData(i * 14 + 49)) <> "" Or Trim(strFileLineData.strFileCellData(i * 14 + 54)) <> "" Or Trim(strFileLineData.strFileCellData(i * 14 + 57)) <> "" Then
                ' Because the loop stops at the first empty row, i always equals intSetNum at this
                ' point and the array stays contiguous from index 0.
                ReDim Preserve T_PayState(i)
                ReDim Preserve T_PayState(i).strPayStateItem(13)
				For j = 0 To 13
                    ' Values are escaped here because SetPayStatusInfo inserts them as raw text.
                    ' An unescaped "<" or "&" would make the later XMLLoad fail.
                    T_PayState(i).strPayStateItem(j) = EscapeXmlText(Trim(strFileLineData.strFileCellData(i * 14 + 44 + j)))
                Next 
				
				intSetNum = intSetNum + 1
			Else
				' With no rows at all, T_PayState(0) has no items and intSetNum is 0.
				' SetPayStatusInfo then returns 0 without reading the array.
				Exit For
			End If
		Next 
		
		' Page 1 rows go into the template copy at the line offsets that SetPayStatusInfo chooses
		' for page 1.
		intDOMErr = SetPayStatusInfo(intSetNum, T_PayState, strTempFilePass, 1)
		
		If intDOMErr <> 0 Then
			Call ErrLogMake((-54), intSinseiNum, "")
			objFree = Nothing
            objDOM = Nothing
			Exit Function
		End If
		
		
		'------------------------------------------------------
		
        '賃金支払状況等２
		
		'入力データの存在の有無確認
		ReDim T_PayState(0)
		intSetNum = 0
		' Page 2 uses the same twelve-by-fourteen layout starting at cell 235. Row 11 therefore
		' ends at cell 235 + 154 + 13 = 402, just before the single fields at 403 to 405.
		For i = 0 To 11
            If Trim(strFileLineData.strFileCellData(i * 14 + 235)) <> "" Or Trim(strFileLineData.strFileCellData(i * 14 + 240)) <> "" Or Trim(strFileLineData.strFileCellData(i * 14 + 245)) <> "" Or Trim(strFileLineData.strFileCellData(i * 14 + 248)) <> "" Then
                ReDim Preserve T_PayState(i)
                ReDim Preserve T_PayState(i).strPayStateItem(13)
				For j = 0 To 13
                    T_PayState(i).strPayStateItem(j) = EscapeXmlText(Trim(strFileLineData.strFileCellData(i * 14 + 235 + j)))
				Next 
				
				intSetNum = intSetNum + 1
			Else
				Exit For
			End If
		Next 
		
		' This runs on the file already changed by the page 1 call, so both sets of rows end up in
		' one copy.
		intDOMErr = SetPayStatusInfo(intSetNum, T_PayState, strTempFilePass, 2)
		
		If intDOMErr <> 0 Then
			Call ErrLogMake((-54), intSinseiNum, "")
			objFree = Nothing
            objDOM = Nothing
			Exit Function
		End If
		
		
		'------------------------------------------------------
		'XMLファイルの展開
        intDOMErr = XMLLoad(strTempFilePass, "DataRoot", objDOM, objFree)
		' An error here only logs and returns -1; objDOM and objFree are not cleared as they are
		' in the other branches.
		If intDOMErr <> 0 Then
			Call ErrLogMake((-42), intSinseiNum, "")
			Exit Function
		End If
		
		'------------------------------------------------------
		
		'1頁目
		
		strTagName = "A-250073-102_1/"
		
		'被保険者番号／被保険者番号４桁
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(3)), strTagName & "被保険者番号/被保険者番号4桁", objFree)
            ' intDOM is a Short that starts at 0 and is never reset. It collects every
            ' XMLItemWrite result, so a check fails if any earlier write returned nonzero.
            intDOM = intDOM + intDOMErr
        End If
		
		'被保険者番号／被保険者番号６桁
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(4)), strTagName & "被保険者番号/被保険者番号6桁", objFree)
            intDOM = intDOM + intDOMErr
        End If
		
		'被保険者番号／被保険者番号チェックデジット
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(5)), strTagName & "被保険者番号/被保険者番号CD", objFree)
            intDOM = intDOM + intDOMErr
        End If
		
		
        '事業所番号／事業所番号４桁
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(6)), strTagName & "事業所番号/事業所番号4桁", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業所番号／事業所番号６桁
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(7)), strTagName & "事業所番号/事業所番号6桁", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業所番号／事業所番号チェックデジット
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(8)), strTagName & "事業所番号/事業所番号CD", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        'フリガナ
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(9)), strTagName & "フリガナ", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '六十歳に達した者の氏名
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(10)), strTagName & "六十歳に達した者の氏名", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業所／名称
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(11)), strTagName & "事業所/名称", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業所／所在地
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(12)), strTagName & "事業所/所在地", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業所／電話番号／市外局番
        If Trim(strFileLineData.strFileCellData(13)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(13)), strTagName & "事業所/電話番号/市外局番", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業所／電話番号／市内局番
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(14)), strTagName & "事業所/電話番号/市内局番", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業所／電話番号／加入者番号
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(15)), strTagName & "事業所/電話番号/加入者番号", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '対象者の住所又は居所／郵便番号／配達局番号
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(16)), strTagName & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '対象者の住所又は居所／郵便番号／町域番号
        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(17)), strTagName & "六十歳に達した者の住所又は居所/郵便番号/町域番号", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '対象者の住所又は居所／対象者住所
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(18)), strTagName & "六十歳に達した者の住所又は居所/住所", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '対象者の住所又は居所／電話番号／市外局番
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(19)), strTagName & "六十歳に達した者の住所又は居所/電話番号/市外局番", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '対象者の住所又は居所／電話番号／市内局番
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(20)), strTagName & "六十歳に達した者の住所又は居所/電話番号/市内局番", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '対象者の住所又は居所／電話番号／加入者番号
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(21)), strTagName & "六十歳に達した者の住所又は居所/電話番号/加入者番号", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '年号
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(22)), strTagName & "六十歳に達した日等の年月日/年号", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '年
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(23)), strTagName & "六十歳に達した日等の年月日/年", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '月
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(24)), strTagName & "六十歳に達した日等の年月日/月", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '日
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(25)), strTagName & "六十歳に達した日等の年月日/日", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '生年月日／年号
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(26)), strTagName & "六十歳に達した者の生年月日/年号", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '生年月日／年
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(27)), strTagName & "六十歳に達した者の生年月日/年", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '生年月日／月
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(28)), strTagName & "六十歳に達した者の生年月日/月", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '生年月日／日
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(29)), strTagName & "六十歳に達した者の生年月日/日", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '事業主／住所
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(30)), strTagName & "事業主/住所", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '事業主／氏名(法人にあっては、名称及び代表者の氏名)
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(31)), strTagName & "事業主/氏名", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '六十歳に達した日等の翌日／月
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(32)), strTagName & "六十歳に達した日等の翌日/月", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '六十歳に達した日等の翌日／日
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(33)), strTagName & "六十歳に達した日等の翌日/日", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '被保険者期間算定対象期間_前日／月
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            ' Cells 34 to 43 are written by tag path through the DOM, separately from the rows
            ' from cell 44 on that were spliced into the text earlier.
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(34)), strTagName & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '被保険者期間算定対象期間_前日／日
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(35)), strTagName & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '被保険者期間算定対象期間_基礎日数
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(36)), strTagName & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '賃金支払対象期間_前日／月
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(37)), strTagName & "賃金支払状況等1/賃金支払対象期間_前日/月", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '賃金支払対象期間_前日／日
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(38)), strTagName & "賃金支払状況等1/賃金支払対象期間_前日/日", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '賃金支払対象期間_基礎日数
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(39)), strTagName & "賃金支払状況等1/賃金支払対象期間_基礎日数", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '賃金額A
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(40)), strTagName & "賃金支払状況等1/賃金額A", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '賃金額B
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(41)), strTagName & "賃金支払状況等1/賃金額B", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '賃金額計
        If Trim(strFileLineData.strFileCellData(42)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(42)), strTagName & "賃金支払状況等1/賃金額計", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '備考
        If Trim(strFileLineData.strFileCellData(43)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(43)), strTagName & "賃金支払状況等1/備考", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '賃金に関する特記事項
        If Trim(strFileLineData.strFileCellData(212)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(212)), strTagName & "賃金に関する特記事項", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '社会保険労務士記載欄作成年月日／年号
        If Trim(strFileLineData.strFileCellData(213)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(213)), strTagName & "社会保険労務士記載欄/作成年月日/年号", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '社会保険労務士記載欄作成年月日／年
        If Trim(strFileLineData.strFileCellData(214)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(214)), strTagName & "社会保険労務士記載欄/作成年月日/年", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '社会保険労務士記載欄作成年月日／月
        If Trim(strFileLineData.strFileCellData(215)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(215)), strTagName & "社会保険労務士記載欄/作成年月日/月", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '社会保険労務士記載欄作成年月日／日
        If Trim(strFileLineData.strFileCellData(216)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(216)), strTagName & "社会保険労務士記載欄/作成年月日/日", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '社会保険労務士記載欄提出代行者_事務代理者の表示
        If Trim(strFileLineData.strFileCellData(217)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(217)), strTagName & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '社会保険労務士記載欄氏名
        If Trim(strFileLineData.strFileCellData(218)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(218)), strTagName & "社会保険労務士記載欄/氏名", objFree)
            intDOM = intDOM + intDOMErr
        End If
    
        '社会保険労務士記載欄電話番号／市外局番
        If Trim(strFileLineData.strFileCellData(219)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(219)), strTagName & "社会保険労務士記載欄/電話番号/市外局番", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '社会保険労務士記載欄電話番号／市内局番
        If Trim(strFileLineData.strFileCellData(220)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(220)), strTagName & "社会保険労務士記載欄/電話番号/市内局番", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '社会保険労務士記載欄電話番号／加入者番号
        If Trim(strFileLineData.strFileCellData(221)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(221)), strTagName & "社会保険労務士記載欄/電話番号/加入者番号", objFree)
            intDOM = intDOM + intDOMErr
        End If

        '社会保険労務士記載欄付記欄
        If Trim(strFileLineData.strFileCellData(222)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(222)), strTagName & "社会保険労務士記載欄/付記欄", objFree)
            intDOM = intDOM + intDOMErr
        End If

        ' Page 1 failures log -55. Stopping here means none of the page 2 fields are written.
        If intDOM <> 0 Then
			Call ErrLogMake((-55), intSinseiNum, "")
            objFree = Nothing
            objDOM = Nothing
            Exit Function
        End If 

		' Cell 403 is written under the continuation element of page 2.
		strTagName = "A-250073-102_2/続紙/"

        '賃金に関する特記事項続き
        If Trim(strFileLineData.strFileCellData(403)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(403)), strTagName & "賃金に関する特記事項", objFree)
            intDOM = intDOM + intDOMErr
        End If

        ' Both page 2 checks log the same code, -56.
        If intDOM <> 0 Then
            Call ErrLogMake((-56), intSinseiNum, "")
            objFree = Nothing
            objDOM = Nothing
            Exit Function
        End If

        strTagName = "A-250073-102_2/"

        'チェックフラグ
        If Trim(strFileLineData.strFileCellData(404)) <> "" Then
            ' Cells 404 and 405 are copied into check_flg and check_flg2 only when they are
            ' non-blank.
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(404)), strTagName & "check_flg", objFree)
            intDOM = intDOM + intDOMErr
        End If

        'チェックフラグ２
        If Trim(strFileLineData.strFileCellData(405)) <> "" Then
            intDOMErr = XMLItemWrite((strFileLineData.strFileCellData(405)), strTagName & "check_flg2", objFree)
            intDOM = intDOM + intDOMErr
        End If

        If intDOM <> 0 Then
            Call ErrLogMake((-56), intSinseiNum, "")
            objFree = Nothing
            objDOM = Nothing
            Exit Function
        End If

        'XMLファイルの書き込み
        intDOMErr = XMLSave(strTempFilePass, objDOM)

		
		If intDOMErr <> 0 Then
			Call ErrLogMake((-46), intSinseiNum, "")
			objFree = Nothing
            objDOM = Nothing
			Exit Function
		End If
		
		''ファイル名をstrTempFNameにセット
        strTempFName = GetFileName(strTempFilePass)
        
		'出力ファイル設定フォルダを作成、ファイルをコピー
		intDOMErr = AppointSetFolder(strTempFilePass, intSinSetNum + 1, strTempFName)
		If intDOMErr <> 0 Then
			Call ErrLogMake((-41), intSinseiNum, "")
			objFree = Nothing
            objDOM = Nothing
			Exit Function
		End If
		
		'ファイル名を格納
		strSinseiUnit.strTempFileName(0) = strTempFName
		
        Call GSLogOut((intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		'UPGRADE_NOTE: オブジェクト objFree をメモリから解放します。 詳細は 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
		objFree = Nothing
        'UPGRADE_NOTE: オブジェクト objDOM をメモリから解放します。 詳細は 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm' をクリックしてください。
        objDOM = Nothing
		
		' This is the only place that returns 0.
		SetXML20456_2 = 0
	End Function
	
	'========================================
	'賃金支払状況等を設定
	'[引　数］    :intSetNum  個数
	'             :strSetData  設定データ
	'             :intPageNum  頁数
	'
	'
    'returnデータ:　正常：0 エラー：-1
	'========================================
	Private Function SetPayStatusInfo(ByVal intSetNum As Short, ByRef strSetData() As T_PayStateSet, ByRef strSetFileName As String, ByVal intPageNum As Short) As Short
		
		' One element per line of the work file, read in order, so an index here is a line number
		' in the template copy.
		Dim strRowData() As String
		Dim intFileNo As Short
		Dim strFileName As String
		' Holds the result of TransFile or of a file check; 0 means success.
		Dim intFlngCheck As Integer
		Dim i As Short
		' Index of the first line of the current wage row in strRowData. It starts at the page's
		' anchor line and moves forward 24 lines per row.
		Dim intPaystatusName As Short
		Dim strOriginalFName As String
		Dim strTempFName As String
		
		' Every early exit below leaves -1, except the no-rows case.
		SetPayStatusInfo = -1
		
		'対象者がない場合
		If intSetNum = 0 Then
			Call GSLogOut(intPageNum & "頁目:雇用保険被保険者六十歳到達時等賃金証明書 賃金支払状況等2情報 なし。")
            ' With no rows, the XML copy is left untouched and the call counts as a success.
            SetPayStatusInfo = 0
			Exit Function
		End If
		
		strFileName = strSetFileName
		'ファイルの存在チェック
        If PathFileExists(strFileName) = 0 Then
            ' When the XML copy is missing, -38 is logged with its path and -1 is returned before
            ' any work file is made.
            Call ErrLogMake((-38), intSinseiNum, strSetFileName)
            Exit Function
        End If

        ' A fixed work file in the program folder. It is written, read and deleted within this
        ' single call.
        strOriginalFName = My.Application.Info.DirectoryPath & "\Work.txt"

		'一時ファイル作成
		strFileName = strSetFileName & vbNullChar
		' TransFile receives both paths with a trailing vbNullChar. Mode 0 runs from the XML copy
		' to Work.txt, and the result must be readable as text lines, because the file is read
		' next.
		strTempFName = strOriginalFName & vbNullChar
		intFlngCheck = TransFile((0), strFileName, strTempFName)
		If intFlngCheck <> 0 Then
			Call ErrLogMake((-57), intSinseiNum, "")
			Exit Function
		End If
		
        ' FreeFile gives an unused file number, and the same number is used for the open and close
        ' below.
        intFileNo = FreeFile()

		strFileName = strOriginalFName
		''ファイルのオープンチェック
		intFlngCheck = GFlngFileOpen(strFileName)
		
		' If the check fails, a message is logged and -1 is returned, and Work.txt is left on
		' disk.
		If intFlngCheck <> 0 Then
            Call GSLogOut("× SetXML20456_2(" & strFileName & "）有無異常")
            Exit Function
		End If
		
		FileOpen(intFileNo, strOriginalFName, OpenMode.Input)
		
		'データ入力・・
		i = 0
		' The whole work file is loaded, one element per line, and growing the array by ReDim
		' Preserve on each line keeps the order.
		Do While EOF(intFileNo) = False
            ReDim Preserve strRowData(i)
            strRowData(i) = LineInput(intFileNo)
            i = i + 1
		Loop 
		
		' The file is closed before the lines are edited, because it is reopened later for output.
		FileClose(intFileNo)
		
        ' The anchor lines are 81 for page 1 and 399 for page 2. The splices below depend on the
        ' template keeping this exact line layout.
        If intPageNum = 1 Then
            '賃金に関する発行控の場所まで
            intPaystatusName = 81
        ElseIf intPageNum = 2 Then
            intPaystatusName = 399
        End If

        For i = 0 To intSetNum - 1
           
            ' Each value is inserted just before the closing tag on its line, so it becomes that
            ' element's text. Count -1 replaces every match on the line, and Binary compare
            ' matches the tag text exactly.
            strRowData(intPaystatusName) = Replace(strRowData(intPaystatusName), "</月>", strSetData(i).strPayStateItem(0) & "</月>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 1) = Replace(strRowData(intPaystatusName + 1), "</日>", strSetData(i).strPayStateItem(1) & "</日>", 1, -1, CompareMethod.Binary)
            ' Offsets 0 and 1, then 4 and 5, hold the two month and day pairs. The lines in
            ' between are skipped, so each item lands in its own element.
            strRowData(intPaystatusName + 4) = Replace(strRowData(intPaystatusName + 4), "</月>", strSetData(i).strPayStateItem(2) & "</月>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 5) = Replace(strRowData(intPaystatusName + 5), "</日>", strSetData(i).strPayStateItem(3) & "</日>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 7) = Replace(strRowData(intPaystatusName + 7), "</被保険者期間算定対象期間_基礎日数>", strSetData(i).strPayStateItem(4) & "</被保険者期間算定対象期間_基礎日数>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 9) = Replace(strRowData(intPaystatusName + 9), "</月>", strSetData(i).strPayStateItem(5) & "</月>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 10) = Replace(strRowData(intPaystatusName + 10), "</日>", strSetData(i).strPayStateItem(6) & "</日>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 13) = Replace(strRowData(intPaystatusName + 13), "</月>", strSetData(i).strPayStateItem(7) & "</月>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 14) = Replace(strRowData(intPaystatusName + 14), "</日>", strSetData(i).strPayStateItem(8) & "</日>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 16) = Replace(strRowData(intPaystatusName + 16), "</賃金支払対象期間_基礎日数>", strSetData(i).strPayStateItem(9) & "</賃金支払対象期間_基礎日数>", 1, -1, CompareMethod.Binary)
            ' Items 10 to 13 go on the four lines from offset 17 to offset 20. The rest of each
            ' 24-line block is left as it is.
            strRowData(intPaystatusName + 17) = Replace(strRowData(intPaystatusName + 17), "</賃金額A>", strSetData(i).strPayStateItem(10) & "</賃金額A>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 18) = Replace(strRowData(intPaystatusName + 18), "</賃金額B>", strSetData(i).strPayStateItem(11) & "</賃金額B>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 19) = Replace(strRowData(intPaystatusName + 19), "</賃金額計>", strSetData(i).strPayStateItem(12) & "</賃金額計>", 1, -1, CompareMethod.Binary)
            strRowData(intPaystatusName + 20) = Replace(strRowData(intPaystatusName + 20), "</備考>", strSetData(i).strPayStateItem(13) & "</備考>", 1, -1, CompareMethod.Binary)
			
            ' Moves the anchor to the next row's block, 24 lines further down in the template.
            intPaystatusName = intPaystatusName + 24
		Next 
		
		' A new file number is taken for rewriting the same work file.
		intFileNo = FreeFile()
		
		strFileName = strOriginalFName
		''ファイルのオープンチェック
		intFlngCheck = GFlngFileOpen(strFileName)
		
		' If this check fails, the edited lines are discarded and -1 is returned.
		If intFlngCheck <> 0 Then
            Call GSLogOut("× SetXML20456_2(" & strFileName & "）有無異常")
            Exit Function
		End If
		
		' Output mode truncates Work.txt, and PrintLine writes each edited line back in order with
		' a line ending.
		FileOpen(intFileNo, strOriginalFName, OpenMode.Output)
		
		' Every line read, edited or not, is written back, so the file keeps all its lines.
		For i = 0 To UBound(strRowData)
			PrintLine(intFileNo, strRowData(i))
		Next 
		
		FileClose(intFileNo)
		
		'一時ファイル書き込み
		strFileName = strOriginalFName & vbNullChar
		' Mode 1 runs in the other direction, from Work.txt back onto the XML copy, which
		' SetXML20456_2 then loads.
		strTempFName = strSetFileName & vbNullChar
		intFlngCheck = TransFile((1), strFileName, strTempFName)
		'intFlngCheck = 0のとき成功
		If intFlngCheck <> 0 Then
			Call ErrLogMake((-57), intSinseiNum, "")
			Exit Function
		End If
		
        strTempFName = strOriginalFName
        ''ファイルのオープンチェック
		If GFlngFopenCk(strTempFName) <> 0 Then
            Call GSLogOut("× SetXML20456_2(" & strTempFName & "）有無異常")
            Exit Function
		End If
		
		' Deleting the work file lets the next call, for the other page, start from a new
		' conversion of the updated XML copy.
		Kill(strOriginalFName)
		
		' Success is returned only after the copy has been updated and the work file removed.
		SetPayStatusInfo = 0
	End Function
	
	
	
End Module
