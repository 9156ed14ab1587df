' Builds one application XML file from a parsed input row. A bundled template is copied, loaded,
' filled cell by cell, saved, and then placed in a per-set folder. SetXML20337_2 reads
' strFileLineData.strFileCellData by fixed index and writes each non-blank cell to a path under
' the loaded root: single fields go through XMLItemWrite, and the two fifteen-row wage tables go
' through XMLItemAcc2. The return value of every write is summed into atmCnt, and a nonzero total
' stops the run before saving. The function returns 0 only after every step succeeds and the file
' name has been stored in strSinseiUnit.strTempFileName(0); otherwise it returns -1.
Option Strict Off
Option Explicit On
Module basSetXML20337_2
	
	'********************************************************************************
	'*  機能：
	'*  　　　休業開始時賃金月額証明書の申請書XMLファイル作成
	'*
	'*  戻り値：
	'*  　　　0：正常終了　-1：異常終了
	'*
	'*　作成：2016/01/26
	'********************************************************************************
	Public Function SetXML20337_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		' Row counter for both wage-table loops; 0 to 14 fits easily in a Short.
		Dim i As Short

        ' Created empty here and filled by XMLLoad; it is the object that XMLSave later writes to
        ' disk.
        Dim xmlDocument As New MSXML2.DOMDocument60
        ' ヘッダのXML処理の為の
        Dim oXMLElement As MSXML2.IXMLDOMNode

        ' Reused for every helper's result and overwritten on each call, so only atmCnt keeps the
        ' write results across fields.
        Dim intRet As Short

		Dim strFileName As String

        Dim strFileXMLName As String

		' Starts at 0 as a Short and collects the return value of every write call; it is checked
		' once, after all fields have been written.
		Dim atmCnt As Short   'XML属性部数

        Dim strXPath As String
        ' Sheet prefix that is prepended to every field path; it is reassigned twice below, and
        ' each section depends on the value current at that point.
        Dim HJHUnit As String

        Dim strXMLFileName_01 As String

		
		' The failure code is set first so every Exit Function below returns -1; only the final
		' statement changes it to 0.
		SetXML20337_2 = -1
		
		oXMLElement = Nothing
		
		' Template path under the application folder's XML subdirectory; in this function it is
		' only used as the source of the copy.
		strFileXMLName = My.Application.Info.DirectoryPath & "\XML\" & "495000020337029857.xml"
		
		
		' The _01 working copy is what gets loaded, filled and saved, so the template stays
		' unchanged and each call starts from the same blank form.
		FileCopy(strFileXMLName, My.Application.Info.DirectoryPath & "\XML\" & "495000020337029857_01.xml")
		
		strXMLFileName_01 = My.Application.Info.DirectoryPath & "\XML\" & "495000020337029857_01.xml"

        ' XMLLoad fills xmlDocument and hands back oXMLElement under the "DataRoot" name; every
        ' later write receives oXMLElement together with a path that has no leading slash. A
        ' nonzero result aborts with log code -42 before any cell is read.
        intRet = XMLLoad(strXMLFileName_01, "DataRoot", xmlDocument, oXMLElement)
		
		If intRet <> 0 Then
			Call ErrLogMake(-42, intSinseiNum, "") ' キャッチした例外をログに書く
			Exit Function
		End If
		
		' Prefix for the first sheet; each field path is this prefix plus the item's element path,
		' so cell 5 goes to "A-250077-002_1/被保険者番号/被保険者番号4桁".
		HJHUnit = "A-250077-002_1/" '被保険関係書欄のノード
		'１枚目
		'休業開始時賃金月額証明書
		If Trim(strFileLineData.strFileCellData(3)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(3), HJHUnit & "休業開始時賃金月額証明書", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'所定労働時間短縮開始時賃金証明書
		If Trim(strFileLineData.strFileCellData(4)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(4), HJHUnit & "所定労働時間短縮開始時賃金証明書", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'被保険者番号
		If Trim(strFileLineData.strFileCellData(5)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(5), HJHUnit & "被保険者番号/被保険者番号4桁", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'被保険者番号
		If Trim(strFileLineData.strFileCellData(6)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(6), HJHUnit & "被保険者番号/被保険者番号6桁", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '被保険者番号
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(7), HJHUnit & "被保険者番号/被保険者番号CD", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '事業所番号
		If Trim(strFileLineData.strFileCellData(8)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(8), HJHUnit & "事業所番号/事業所番号4桁", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'事業所番号
		If Trim(strFileLineData.strFileCellData(9)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(9), HJHUnit & "事業所番号/事業所番号6桁", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'事業所番号
		If Trim(strFileLineData.strFileCellData(10)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(10), HJHUnit & "事業所番号/事業所番号CD", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'フリガナ
		If Trim(strFileLineData.strFileCellData(11)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(11), HJHUnit & "フリガナ", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'休業等を開始した者の氏名
		If Trim(strFileLineData.strFileCellData(12)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(12), HJHUnit & "休業等を開始した者の氏名", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'休業等を開始した日/年
		If Trim(strFileLineData.strFileCellData(14)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(14), HJHUnit & "休業等を開始した日の年月日/年", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'休業等を開始した日/月
		If Trim(strFileLineData.strFileCellData(15)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(15), HJHUnit & "休業等を開始した日の年月日/月", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'休業等を開始した日/日
		If Trim(strFileLineData.strFileCellData(16)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(16), HJHUnit & "休業等を開始した日の年月日/日", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'事業所/名称
		If Trim(strFileLineData.strFileCellData(17)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(17), HJHUnit & "事業所/名称", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'事業所/所在地
		If Trim(strFileLineData.strFileCellData(18)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(18), HJHUnit & "事業所/所在地", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'事業所/電話番号/市外局番
		If Trim(strFileLineData.strFileCellData(19)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(19), HJHUnit & "事業所/電話番号/市外局番", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'事業所/電話番号/市内局番
		If Trim(strFileLineData.strFileCellData(20)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(20), HJHUnit & "事業所/電話番号/市内局番", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'事業所/電話番号/加入者番号
		If Trim(strFileLineData.strFileCellData(21)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(21), HJHUnit & "事業所/電話番号/加入者番号", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した者の住所又は居所/郵便番号/配達局番号
        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(22), HJHUnit & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した者の住所又は居所/郵便番号/町域番号
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(23), HJHUnit & "休業等を開始した者の住所又は居所/郵便番号/町域番号", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した者の住所又は居所/住所
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(24), HJHUnit & "休業等を開始した者の住所又は居所/住所", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した者の住所又は居所/電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(25), HJHUnit & "休業等を開始した者の住所又は居所/電話番号/市外局番", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した者の住所又は居所/電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(26), HJHUnit & "休業等を開始した者の住所又は居所/電話番号/市内局番", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した者の住所又は居所/電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(27), HJHUnit & "休業等を開始した者の住所又は居所/電話番号/加入者番号", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '事業主/住所
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(28), HJHUnit & "事業主/住所", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '事業主/氏名
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(29), HJHUnit & "事業主/氏名", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した日/月
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(30), HJHUnit & "休業等を開始した日/月", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '休業等を開始した日/日
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(31), HJHUnit & "休業等を開始した日/日", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        ' strXPath ends in a slash so leaf names append directly; it is reassigned before each
        ' later section, so a section's writes must follow its own assignment.
        strXPath = HJHUnit & "休業等を開始した日前の賃金支払状況等1/" '被保険関係書欄の休業開始
        '休業等を開始した日前の賃金支払状況等1
        '被保険者期間算定対象期間/開始/月
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(32), strXPath & "被保険者期間算定対象期間_開始/月", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '被保険者期間算定対象期間/開始/日
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(33), strXPath & "被保険者期間算定対象期間_開始/日", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '被保険者期間算定対象期間/基礎日数
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(34), strXPath & "被保険者期間算定対象期間_基礎日数", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        '賃金支払対象期間/開始/月
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(35), strXPath & "賃金支払対象期間_開始/月", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        '賃金支払対象期間/開始/日
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(36), strXPath & "賃金支払対象期間_開始/日", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '賃金支払対象期間/基礎日数
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(37), strXPath & "賃金支払対象期間_基礎日数", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '賃金額A
        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(38), strXPath & "賃金額A", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '賃金額B
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(39), strXPath & "賃金額B", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '賃金額計
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(40), strXPath & "賃金額計", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '備考
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(41), strXPath & "備考", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        ' Fifteen rows of fourteen cells each: row i starts at cell 42 + i*14, so the table spans
        ' cells 42 to 251 and cell 252 follows right after it. For example, i = 2 reads cells 70
        ' to 83 and passes row number 3.
        strXPath = HJHUnit & "休業等を開始した日前の賃金支払状況等2/"
        For i = 0 To 14
            '休業等を開始した日前の賃金支払状況等１月目
            If Trim(strFileLineData.strFileCellData(42 + (i * 14))) <> "" Then

                ' XMLItemAcc2 receives the group path, the 1-based row number i + 1 and a leaf
                ' name as separate arguments; the leading 2 is the same on every call in this
                ' function.
                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(42 + (i * 14)), strXPath & "被保険者期間算定対象期間_開始", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等2
            If Trim(strFileLineData.strFileCellData(43 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(43 + (i * 14)), strXPath & "被保険者期間算定対象期間_開始", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If
            '休業等を開始した日前の賃金支払状況等3
            If Trim(strFileLineData.strFileCellData(44 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(44 + (i * 14)), strXPath & "被保険者期間算定対象期間_終了", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等4
            If Trim(strFileLineData.strFileCellData(45 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(45 + (i * 14)), strXPath & "被保険者期間算定対象期間_終了", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If
            '休業等を開始した日前の賃金支払状況等5
            If Trim(strFileLineData.strFileCellData(46 + (i * 14))) <> "" Then

                ' Row offsets 4, 9, 10, 11, 12 and 13 pass the bare group path "…等2" without a
                ' trailing slash and use the item name as the leaf. The date offsets instead pass
                ' a sub-element path and use 月 or 日 as the leaf.
                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(46 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等6
            If Trim(strFileLineData.strFileCellData(47 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(47 + (i * 14)), strXPath & "賃金支払対象期間_開始", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If


            '休業等を開始した日前の賃金支払状況等7
            If Trim(strFileLineData.strFileCellData(48 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(48 + (i * 14)), strXPath & "賃金支払対象期間_開始", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等8
            If Trim(strFileLineData.strFileCellData(49 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(49 + (i * 14)), strXPath & "賃金支払対象期間_終了", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等9
            If Trim(strFileLineData.strFileCellData(50 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(50 + (i * 14)), strXPath & "賃金支払対象期間_終了", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等10
            If Trim(strFileLineData.strFileCellData(51 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(51 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", oXMLElement)
                atmCnt = atmCnt + intRet

            End If


            '休業等を開始した日前の賃金支払状況等11
            If Trim(strFileLineData.strFileCellData(52 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(52 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等12
            If Trim(strFileLineData.strFileCellData(53 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(53 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等13
            If Trim(strFileLineData.strFileCellData(54 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(54 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等14
            If Trim(strFileLineData.strFileCellData(55 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(55 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

        Next

        '賃金に関する事項
        If Trim(strFileLineData.strFileCellData(252)) <> "" Then
			' Cell 252 sits right after the last table cell (251) and is written to a single field
			' directly under the first-sheet prefix.
			intRet = XMLItemWrite(strFileLineData.strFileCellData(252), HJHUnit & "賃金に関する特記事項", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        ' Employment-period section: cell 253 holds the fixed-term entry, cells 255 to 257 an end
        ' date, and cells 258 and 259 a length in years and months; cell 254 is not read.
        strXPath = HJHUnit & "休業開始時における雇用期間/"
        '休業開始時における雇用期間
        '雇用期間の定めの有無
        If Trim(strFileLineData.strFileCellData(253)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(253), strXPath & "雇用期間の定め", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        '雇用期間/終了/年
        If Trim(strFileLineData.strFileCellData(255)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(255), strXPath & "雇用期間_終了/年", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        '雇用期間/終了/月
        If Trim(strFileLineData.strFileCellData(256)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(256), strXPath & "雇用期間_終了/月", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        '雇用期間/終了/日
        If Trim(strFileLineData.strFileCellData(257)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(257), strXPath & "雇用期間_終了/日", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        '雇用期間/年月数/年
        If Trim(strFileLineData.strFileCellData(258)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(258), strXPath & "雇用期間_年月数/年", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '雇用期間/年月数/月
        If Trim(strFileLineData.strFileCellData(259)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(259), strXPath & "雇用期間_年月数/月", oXMLElement)
			atmCnt = atmCnt + intRet
		End If


        ' Preparer section filled from cells 261 to 269; cell 260 is not read.
        strXPath = HJHUnit & "社会保険労務士記載欄/"
        '社会保険労務士記載欄
        '作成年月日/年
        If Trim(strFileLineData.strFileCellData(261)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(261), strXPath & "作成年月日/年", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '作成年月日/月
        If Trim(strFileLineData.strFileCellData(262)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(262), strXPath & "作成年月日/月", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '作成年月日/日
        If Trim(strFileLineData.strFileCellData(263)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(263), strXPath & "作成年月日/日", oXMLElement)
			atmCnt = atmCnt + intRet
		End If

        '提出代行者_事務代理者の表示
        If Trim(strFileLineData.strFileCellData(264)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(264), strXPath & "提出代行者_事務代理者の表示", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '氏名
        If Trim(strFileLineData.strFileCellData(265)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(265), strXPath & "氏名", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '電話番号/市外局番
        If Trim(strFileLineData.strFileCellData(266)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(266), strXPath & "電話番号/市外局番", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '電話番号/市内局番
        If Trim(strFileLineData.strFileCellData(267)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(267), strXPath & "電話番号/市内局番", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '電話番号/加入者番号
        If Trim(strFileLineData.strFileCellData(268)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(268), strXPath & "電話番号/加入者番号", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
        '付記欄
        If Trim(strFileLineData.strFileCellData(269)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(269), strXPath & "付記欄", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		
        '続紙
        HJHUnit = "A-250077-002_2/" & "続紙/"
        ' HJHUnit has just been switched to the continuation prefix "A-250077-002_2/続紙/", so both
        ' strXPath and the bare group path below point into the second sheet rather than the
        ' first.
        strXPath = HJHUnit & "休業等を開始した日前の賃金支払状況等2/"
        ' Same fifteen-by-fourteen layout as the first table, shifted to start at cell 282: row i
        ' uses cells 282 + i*14 to 295 + i*14, ending at cell 491. For example, i = 14 reads cells
        ' 478 to 491 as row 15.
        For i = 0 To 14
            '休業等を開始した日前の賃金支払状況等１月目
            If Trim(strFileLineData.strFileCellData(282 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(282 + (i * 14)), strXPath & "被保険者期間算定対象期間_開始", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等2
            If Trim(strFileLineData.strFileCellData(283 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(283 + (i * 14)), strXPath & "被保険者期間算定対象期間_開始", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If
            '休業等を開始した日前の賃金支払状況等3
            If Trim(strFileLineData.strFileCellData(284 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(284 + (i * 14)), strXPath & "被保険者期間算定対象期間_終了", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等4
            If Trim(strFileLineData.strFileCellData(285 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(285 + (i * 14)), strXPath & "被保険者期間算定対象期間_終了", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If
            '休業等を開始した日前の賃金支払状況等5
            If Trim(strFileLineData.strFileCellData(286 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(286 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等6
            If Trim(strFileLineData.strFileCellData(287 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(287 + (i * 14)), strXPath & "賃金支払対象期間_開始", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If


            '休業等を開始した日前の賃金支払状況等7
            If Trim(strFileLineData.strFileCellData(288 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(288 + (i * 14)), strXPath & "賃金支払対象期間_開始", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等8
            If Trim(strFileLineData.strFileCellData(289 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(289 + (i * 14)), strXPath & "賃金支払対象期間_終了", i + 1, "月", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等9
            If Trim(strFileLineData.strFileCellData(290 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(290 + (i * 14)), strXPath & "賃金支払対象期間_終了", i + 1, "日", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等10
            If Trim(strFileLineData.strFileCellData(291 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(291 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", oXMLElement)
                atmCnt = atmCnt + intRet


            End If


            '休業等を開始した日前の賃金支払状況等11
            If Trim(strFileLineData.strFileCellData(292 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(292 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等12
            If Trim(strFileLineData.strFileCellData(293 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(293 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等13
            If Trim(strFileLineData.strFileCellData(294 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(294 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", oXMLElement)
                atmCnt = atmCnt + intRet

            End If

            '休業等を開始した日前の賃金支払状況等14
            If Trim(strFileLineData.strFileCellData(295 + (i * 14))) <> "" Then

                intRet = XMLItemAcc2(2, strFileLineData.strFileCellData(295 + (i * 14)), HJHUnit & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", oXMLElement)
                atmCnt = atmCnt + intRet

            End If
        Next

        ' Still under the 続紙 prefix, so this notes field is separate from the first sheet's notes
        ' written from cell 252.
        If Trim(strFileLineData.strFileCellData(492)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(492), HJHUnit & "賃金に関する特記事項", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		
		
        ' The prefix is reset to the second sheet's root so that the two flag cells land directly
        ' beneath it rather than under 続紙.
        HJHUnit = "A-250077-002_2/"
        'check_flg
        If Trim(strFileLineData.strFileCellData(493)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(493), HJHUnit & "check_flg", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		'check_flg2
		If Trim(strFileLineData.strFileCellData(494)) <> "" Then
			intRet = XMLItemWrite(strFileLineData.strFileCellData(494), HJHUnit & "check_flg2", oXMLElement)
			atmCnt = atmCnt + intRet
		End If
		
		
		' atmCnt is the sum of every write result above; any nonzero total logs code -40 and
		' returns -1 without calling XMLSave, so the working copy on disk stays as it was copied
		' from the template.
		If atmCnt <> 0 Then
			Call ErrLogMake(-40, intSinseiNum, "") '項目が一つも入っていなかったらエラー
			' Both references are released on each exit path so the DOM objects are dropped before
			' returning.
			oXMLElement = Nothing
            xmlDocument = Nothing
			Exit Function
		End If
		
		' Saving writes back over the _01 working copy, not the template; a nonzero result logs
		' -46 and returns -1.
		intRet = XMLSave(strXMLFileName_01, xmlDocument)
		
		If intRet <> 0 Then
			Call ErrLogMake(-46, intSinseiNum, "")
			oXMLElement = Nothing
            xmlDocument = Nothing
			Exit Function
		End If
		
		' Only the bare file name is kept. AppointSetFolder receives the full path and the 1-based
		' set number intSinSetNum + 1, which matches the numbering in the log line below; a
		' nonzero result logs -41.
		strFileName = GetFileName(strXMLFileName_01)
		intRet = AppointSetFolder(strXMLFileName_01, intSinSetNum + 1, strFileName)
		If intRet <> 0 Then
			Call ErrLogMake(-41, intSinseiNum, "") 'フォルダ作成失敗
			oXMLElement = Nothing
            xmlDocument = Nothing
			Exit Function
		End If
		
		
		' The caller gets the file name from slot 0 of strTempFileName; this slot is set only
		' after the file has been saved and placed, so any earlier failure leaves it unchanged.
		strSinseiUnit.strTempFileName(0) = strFileName
		
		Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")
		
		oXMLElement = Nothing
        xmlDocument = Nothing
		
		' Reached only when the load, the atmCnt check, the save and the folder placement have all
		' succeeded.
		SetXML20337_2 = 0
		
	End Function
	
End Module
