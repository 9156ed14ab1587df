' Fills one application XML for a single set from one row of batch input. A template XML in the
' application's XML folder is copied to a working file and loaded under the root DataRoot. Each
' non-blank cell of strFileLineData.strFileCellData is then written to a fixed element path:
' single items go through XMLItemWrite, and two fifteen-row wage tables go through XMLItemAcc2.
' The return codes of all writes are summed and checked only after the last write, so one failed
' item fails the whole set. On success the file is saved, handed to AppointSetFolder for the set's
' folder, its name is recorded in strSinseiUnit, a completion line is logged and 0 is returned;
' every handled failure logs a code and returns -1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Module basSetXML20458_2
	
	
	''' <summary>
	''' Returns 0 when the file was built, saved and placed, and -1 on any handled failure.
	''' intSinSetNum counts from zero: the folder call and the log message both use intSinSetNum +
	''' 1, so set 0 is reported as 1 セット目. Only slot 0 of strSinseiUnit.strTempFileName is written,
	''' and only on success.
	''' </summary>
	Function SetXML20458_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
		
		' Row counter for the two wage tables. It runs 0 to 14, which gives fifteen rows per
		' table, and each row is passed on as n + 1.
		Dim n As Short
		' intRet holds each helper's return code. temp adds them all up, starting from the default
		' 0 of a new local, so that a single check after the last write decides whether the set
		' failed.
		Dim intRet, temp As Short
		
		' A new MSXML 6 DOM document is made on each call. XMLLoad fills it, and objRoot receives
		' the DataRoot node that every write below starts from.
		Dim XMLDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
		Dim objRoot As MSXML2.IXMLDOMNode
		' Holds a group path ending in a slash, so an item name can be appended straight to it. It
		' is reassigned before each grouped section, and a section must follow its own assignment.
		Dim strForm As String
		Dim strPreFile As String
		' strprefix selects the form part. It is switched from the first sheet to the continuation
		' sheet and then to the second part's root, so the order of the sections below matters.
		Dim strNewFileName, strFileName, strprefix As String

        '申請書XMLテンプレートファイルのコピー（この時点ではまだファイル日付はセットしない）
        objRoot = Nothing
		' The failure result is set first. Every error branch jumps to XMLERR_TRAP without
		' assigning it, so they all return -1; only the end of the success path sets 0.
		SetXML20458_2 = -1
        ' The template is only read. All loading, writing and saving below use the _01 copy made
        ' from it.
        strPreFile = My.Application.Info.DirectoryPath & "\XML\495000020458030006.xml"

        FileCopy(strPreFile, My.Application.Info.DirectoryPath & "\XML\495000020458030006_01.xml")

        ' Same path as the copy target. This one path is loaded, saved, passed to GetFileName and
        ' then handed to the set folder.
        strNewFileName = My.Application.Info.DirectoryPath & "\XML\495000020458030006_01.xml"

        'XMLファイルのオープン
        intRet = basXMLAccess.XMLLoad(strNewFileName, "DataRoot", XMLDoc, objRoot)
		' A load failure logs code -42 and returns -1 before any cell is read, so nothing is
		' written and nothing is saved.
		If intRet <> 0 Then
			Call basErrLogMake.ErrLogMake((-42), basIkkatuRun.intSinseiNum, "")
			GoTo XMLERR_TRAP
		End If
		
		' Every field below keeps one rule: a cell that is empty or only spaces after Trim is
		' skipped, so that element keeps whatever the template holds. A cell with content is
		' written untrimmed. Paths in the first part start with this prefix.
		strprefix = "A-250077-002_1/"
        '----------申請書(1/2)
        '① 休業開始時賃金月額証明書（第128号様式まで）が添付されている場合は「ア」を、されていない場合は「イ」を選択してください。
        If Trim(strFileLineData.strFileCellData(3)) <> "" Then
            ' One input cell feeds two elements, the certificate item and its 受理 item, so both
            ' always get the same value. Both return codes are added to temp.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), strprefix & "休業開始時賃金月額証明書", objRoot)
            temp = temp + intRet
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(3), strprefix & "休業開始時賃金月額証明書受理", objRoot)
            temp = temp + intRet
        End If

        ' ②　所定労働時間短縮開始時賃金証明書（第134号様式）が添付されていますか
        If Trim(strFileLineData.strFileCellData(4)) <> "" Then
            ' Same pairing as above: cell 4 fills both the certificate element and its 受理 element.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), strprefix & "所定労働時間短縮開始時賃金証明書", objRoot)
            temp = temp + intRet
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(4), strprefix & "所定労働時間短縮開始時賃金証明書受理", objRoot)
            temp = temp + intRet
        End If

        ' 被保険者番号
        ' ③ 被保険者番号（被保険者が負傷又は疾病にかかった日現在によるもの。）
        If Trim(strFileLineData.strFileCellData(5)) <> "" Then
            ' The insured person's number is split over cells 5 to 7, holding its 4-digit, 6-digit
            ' and CD parts. Each part is written on its own, so a blank part leaves only that
            ' sub-element as the template had it.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(5), strprefix & "被保険者番号/被保険者番号4桁", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(6)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(6), strprefix & "被保険者番号/被保険者番号6桁", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(7)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(7), strprefix & "被保険者番号/被保険者番号CD", objRoot)
            temp = temp + intRet
        End If

        '事業所番号
        ' ④ 事業所番号（被保険者が負傷又は疾病にかかった日現在によるもの。）
        If Trim(strFileLineData.strFileCellData(8)) <> "" Then
            ' The office number uses the same three-part layout in cells 8 to 10.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(8), strprefix & "事業所番号/事業所番号4桁", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(9)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(9), strprefix & "事業所番号/事業所番号6桁", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(10)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(10), strprefix & "事業所番号/事業所番号CD", objRoot)
            temp = temp + intRet
        End If
        'フリガナ
        ' ⑤　休業等を開始した者
        If Trim(strFileLineData.strFileCellData(11)) <> "" Then


            ' Cells 11 and 12 hold the furigana and the name of the person who started the leave.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(11), strprefix & "フリガナ", objRoot)
            temp = temp + intRet
        End If

        '氏名
        ' ⑤　休業等を開始した者
        If Trim(strFileLineData.strFileCellData(12)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(12), strprefix & "休業等を開始した者の氏名", objRoot)
            temp = temp + intRet
        End If

        ' ⑥　休業等を開始した日の年月日
        If Trim(strFileLineData.strFileCellData(14)) <> "" Then
            ' The start date comes as separate year, month and day cells, 14 to 16, each under its
            ' own child element.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(14), strprefix & "休業等を開始した日の年月日/年", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(15)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(15), strprefix & "休業等を開始した日の年月日/月", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(16)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(16), strprefix & "休業等を開始した日の年月日/日", objRoot)
            temp = temp + intRet
        End If

        ' ⑦　事業所

        If Trim(strFileLineData.strFileCellData(17)) <> "" Then
            ' The office group reads cells 17 to 21: name, location, and a phone number split into
            ' three parts.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(17), strprefix & "事業所/名称", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(18)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(18), strprefix & "事業所/所在地", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(19)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(19), strprefix & "事業所/電話番号/市外局番", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(20)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(20), strprefix & "事業所/電話番号/市内局番", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(21)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(21), strprefix & "事業所/電話番号/加入者番号", objRoot)
            temp = temp + intRet
        End If

        ' ⑧　休業等を開始した者の住所又は居所

        If Trim(strFileLineData.strFileCellData(22)) <> "" Then
            ' The address group reads cells 22 to 27: a two-part postal code, the address, and a
            ' three-part phone number.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(22), strprefix & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(23)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(23), strprefix & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(24)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(24), strprefix & "休業等を開始した者の住所又は居所/住所", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(25)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(25), strprefix & "休業等を開始した者の住所又は居所/電話番号/市外局番", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(26)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(26), strprefix & "休業等を開始した者の住所又は居所/電話番号/市内局番", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(27)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(27), strprefix & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objRoot)
            temp = temp + intRet
        End If

        ' ⑨　事業主
        If Trim(strFileLineData.strFileCellData(28)) <> "" Then
            ' The employer's address and name come from cells 28 and 29.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(28), strprefix & "事業主/住所", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(29)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(29), strprefix & "事業主/氏名", objRoot)
            temp = temp + intRet
        End If

        ' ⑩　休業等を開始した日
        If Trim(strFileLineData.strFileCellData(30)) <> "" Then

            ' Cells 30 and 31 give only a month and a day. They go under a different element group
            ' than the full date in cells 14 to 16.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(30), strprefix & "休業等を開始した日/月", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(31)) <> "" Then

            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(31), strprefix & "休業等を開始した日/日", objRoot)
            temp = temp + intRet
        End If
        '－－－－－－－－－－－－－－－－--申請書１
        ' ⑪　休業等を開始した日前の賃金支払状況等1

        '申請書１
        strForm = strprefix & "休業等を開始した日前の賃金支払状況等1/"
        '被表験者期間算定対象期間
        If Trim(strFileLineData.strFileCellData(32)) <> "" Then
            ' strForm now points at the group ending in 1. Cells 32 to 41 fill its period starts,
            ' base day counts, wage amounts A, B and total, and remarks.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(32), strForm & "被保険者期間算定対象期間_開始/月", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(33)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(33), strForm & "被保険者期間算定対象期間_開始/日", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(34)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(34), strForm & "被保険者期間算定対象期間_基礎日数", objRoot)
            temp = temp + intRet
        End If

        '賃金支払対象期間
        If Trim(strFileLineData.strFileCellData(35)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(35), strForm & "賃金支払対象期間_開始/月", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(36)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(36), strForm & "賃金支払対象期間_開始/日", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(37)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(37), strForm & "賃金支払対象期間_基礎日数", objRoot)
            temp = temp + intRet
        End If

        ' ⑫　休業等を開始した日前の賃金支払状況等１

        If Trim(strFileLineData.strFileCellData(38)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(38), strForm & "賃金額A", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(39)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(39), strForm & "賃金額B", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(40)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(40), strForm & "賃金額計", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(41)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(41), strForm & "備考", objRoot)
            temp = temp + intRet
        End If

        '申請書（１）続き
        strForm = strprefix & "休業等を開始した日前の賃金支払状況等2/"
        ' Fifteen rows of 14 cells each: row n reads cells 42 + n*14 through 55 + n*14. For n = 2
        ' that is cells 70 to 83, written as row 3. The last row, n = 14, ends at cell 251, which
        ' is why the next single item reads cell 252.
        For n = 0 To 14
            '  Write　１回　被保険者期間算定対象期間
            If Trim(strFileLineData.strFileCellData(42 + n * 14)) <> "" Then
                ' XMLItemAcc2 gets the constant 2, the cell value, a base path, the 1-based row
                ' number n + 1 and a final name. For the period dates, the base path includes the
                ' period element and the final name is 月 or 日.
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(42 + n * 14), strForm & "被保険者期間算定対象期間_開始", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(43 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(43 + n * 14), strForm & "被保険者期間算定対象期間_開始", n + 1, "日", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(44 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(44 + n * 14), strForm & "被保険者期間算定対象期間_終了", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(45 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(45 + n * 14), strForm & "被保険者期間算定対象期間_終了", n + 1, "日", objRoot)
                temp = temp + intRet
            End If

            If Trim(strFileLineData.strFileCellData(46 + n * 14)) <> "" Then
                ' For single-valued fields the base path stops at the group itself and the field
                ' name goes last instead. strprefix joined to the group name equals strForm
                ' without its trailing slash, so both forms address the same group.
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(46 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "被保険者期間算定対象期間_基礎日数", objRoot)
                temp = temp + intRet
            End If

            '賃金支払対象期間
            If Trim(strFileLineData.strFileCellData(47 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(47 + n * 14), strForm & "賃金支払対象期間_開始", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(48 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(48 + n * 14), strForm & "賃金支払対象期間_開始", n + 1, "日", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(49 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(49 + n * 14), strForm & "賃金支払対象期間_終了", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(50 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(50 + n * 14), strForm & "賃金支払対象期間_終了", n + 1, "日", objRoot)
                temp = temp + intRet
            End If

            If Trim(strFileLineData.strFileCellData(51 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(51 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金支払対象期間_基礎日数", objRoot)
                temp = temp + intRet
            End If

            '賃金額
            If Trim(strFileLineData.strFileCellData(52 + n * 14)) <> "" Then
                ' The three wage amounts of each row (A, B and total) use the same
                ' group-plus-field form, with the same row number n + 1.
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(52 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金額A", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(53 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(53 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金額B", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(54 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(54 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金額計", objRoot)
                temp = temp + intRet
            End If

            '備考
            If Trim(strFileLineData.strFileCellData(55 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(55 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "備考", objRoot)
                temp = temp + intRet
            End If
        Next n
        ' ⑬　賃金に関する特記事項
        If Trim(strFileLineData.strFileCellData(252)) <> "" Then
            ' Cell 252 comes right after the last cell of the first table.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(252), strprefix & "賃金に関する特記事項", objRoot)
            temp = temp + intRet
        End If

        ' ⑭　休業開始時における雇用期間
        strForm = strprefix & "休業開始時における雇用期間/"
        If Trim(strFileLineData.strFileCellData(253)) <> "" Then
            ' The employment period section reads cell 253 for whether a period is fixed, then
            ' cells 255 to 259 for the end date and the length in years and months.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(253), strForm & "雇用期間の定め", objRoot)
            temp = temp + intRet
        End If

        ' 雇用期間期間終了

        If Trim(strFileLineData.strFileCellData(255)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(255), strForm & "雇用期間_終了/年", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(256)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(256), strForm & "雇用期間_終了/月", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(257)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(257), strForm & "雇用期間_終了/日", objRoot)
            temp = temp + intRet
        End If
        '雇用期間年月数
        If Trim(strFileLineData.strFileCellData(258)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(258), strForm & "雇用期間_年月数/年", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(259)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(259), strForm & "雇用期間_年月数/月", objRoot)
            temp = temp + intRet
        End If

        '社会保険労務士記載欄
        strForm = strprefix & "社会保険労務士記載欄/"
        ' The preparer section reads cells 261 to 269: creation date, agent display, name,
        ' three-part phone number and a note.
        If Trim(strFileLineData.strFileCellData(261)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(261), strForm & "作成年月日/年", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(262)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(262), strForm & "作成年月日/月", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(263)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(263), strForm & "作成年月日/日", objRoot)
            temp = temp + intRet
        End If

        If Trim(strFileLineData.strFileCellData(264)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(264), strForm & "提出代行者_事務代理者の表示", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(265)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(265), strForm & "氏名", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(266)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(266), strForm & "電話番号/市外局番", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(267)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(267), strForm & "電話番号/市内局番", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(268)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(268), strForm & "電話番号/加入者番号", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(269)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(269), strForm & "付記欄", objRoot)
            temp = temp + intRet
        End If

        ' Switch to the continuation sheet. From here the same element names as the first table
        ' resolve under A-250077-002_2/続紙/, so they fill a different part of the document.
        strprefix = "A-250077-002_2/続紙/"

        '続紙（１）
        '賃金支払区間

        strForm = strprefix & "休業等を開始した日前の賃金支払状況等2/"
        ' Same 14-cell row layout, starting at cell 282: row n covers 282 + n*14 to 295 + n*14. So
        ' n = 0 uses 282 to 295, and n = 14 ends at 491, just before cell 492.
        For n = 0 To 14
            '  Write　１回　被保険者期間算定対象期間
            If Trim(strFileLineData.strFileCellData(282 + n * 14)) <> "" Then
                ' Paths here are built exactly as in the first table. Only the prefix differs, so
                ' changing a field name means changing it in both loops.
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(282 + n * 14), strForm & "被保険者期間算定対象期間_開始", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(283 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(283 + n * 14), strForm & "被保険者期間算定対象期間_開始", n + 1, "日", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(284 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(284 + n * 14), strForm & "被保険者期間算定対象期間_終了", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(285 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(285 + n * 14), strForm & "被保険者期間算定対象期間_終了", n + 1, "日", objRoot)
                temp = temp + intRet
            End If

            If Trim(strFileLineData.strFileCellData(286 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(286 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "被保険者期間算定対象期間_基礎日数", objRoot)
                temp = temp + intRet
            End If

            '賃金支払対象期間
            If Trim(strFileLineData.strFileCellData(287 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(287 + n * 14), strForm & "賃金支払対象期間_開始", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(288 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(288 + n * 14), strForm & "賃金支払対象期間_開始", n + 1, "日", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(289 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(289 + n * 14), strForm & "賃金支払対象期間_終了", n + 1, "月", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(290 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(290 + n * 14), strForm & "賃金支払対象期間_終了", n + 1, "日", objRoot)
                temp = temp + intRet
            End If

            If Trim(strFileLineData.strFileCellData(291 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(291 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金支払対象期間_基礎日数", objRoot)
                temp = temp + intRet
            End If

            '賃金額
            If Trim(strFileLineData.strFileCellData(292 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(292 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金額A", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(293 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(293 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金額B", objRoot)
                temp = temp + intRet
            End If
            If Trim(strFileLineData.strFileCellData(294 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(294 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "賃金額計", objRoot)
                temp = temp + intRet
            End If

            '備考
            If Trim(strFileLineData.strFileCellData(295 + n * 14)) <> "" Then
                intRet = basXMLAccess.XMLItemAcc2(2, strFileLineData.strFileCellData(295 + n * 14), strprefix & "休業等を開始した日前の賃金支払状況等2", n + 1, "備考", objRoot)
                temp = temp + intRet
            End If
        Next n

        ' Special remarks for the continuation sheet. They are stored under the 続紙 prefix,
        ' separate from the first sheet's cell 252.
        If Trim(strFileLineData.strFileCellData(492)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(492), strprefix & "賃金に関する特記事項", objRoot)
            temp = temp + intRet
        End If

        ' Back to the second part's root, without 続紙, for the two flag elements that follow.
        strprefix = "A-250077-002_2/"

        If Trim(strFileLineData.strFileCellData(493)) <> "" Then
            ' Cells 493 and 494 are the last cells read and set check_flg and check_flg2.
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(493), strprefix & "check_flg", objRoot)
            temp = temp + intRet
        End If
        If Trim(strFileLineData.strFileCellData(494)) <> "" Then
            intRet = basXMLAccess.XMLItemWrite(strFileLineData.strFileCellData(494), strprefix & "check_flg2", objRoot)
            temp = temp + intRet
        End If

        ''''------以下はファイル保存------''''

        If temp <> 0 Then
            ' A non-zero sum from any write fails the whole set with code -40. The document is not
            ' saved, so the working copy still holds the template content, and the DOM references
            ' are released before the jump.
            Call basErrLogMake.ErrLogMake((-40), basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            XMLDoc = Nothing
            GoTo XMLERR_TRAP
        End If

        '作成されたXMLデータをファイルにSave
        intRet = basXMLAccess.XMLSave(strNewFileName, XMLDoc)
        ' The filled document is saved back to the working copy path. A failure here logs -46 and
        ' returns -1.
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake((-46), basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            XMLDoc = Nothing
            GoTo XMLERR_TRAP
        End If
        '***************************************************************************
        '各セット用フォルダに作成されたXMLデータの格納
        '****************************************************************************
        strFileName = basIkkatuRun.GetFileName(strNewFileName)
        '*対象ファイルがあるフォルダにアクセス
        intRet = basIkkatuRun.AppointSetFolder(strNewFileName, intSinSetNum + 1, strFileName)
        ' AppointSetFolder receives the working file path, the one-based set number and
        ' strFileName. A non-zero result logs -41, and no file name is recorded in the set unit.
        If intRet <> 0 Then
            Call basErrLogMake.ErrLogMake((-41), basIkkatuRun.intSinseiNum, "")
            objRoot = Nothing
            XMLDoc = Nothing
            GoTo XMLERR_TRAP
        End If
        ' strFileName, as it stands after the folder call, goes into slot 0 of the caller's set
        ' unit. This line is reached only when save and placement have both succeeded.
        strSinseiUnit.strTempFileName(0) = strFileName
        ' The log line uses the one-based set number, matching the number passed to
        ' AppointSetFolder.
        Call basIkkatu.GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!") 'ログ書き込み
        ' The COM references are released on the success path too, before the result is set.
        objRoot = Nothing
        XMLDoc = Nothing
        ' The only place 0 is assigned. Reaching it means load, every write, save and folder
        ' placement all succeeded.
        SetXML20458_2 = 0
' Common exit label: reached by falling through on success with 0, or by GoTo from any failure
' with the -1 set at the start.
XMLERR_TRAP:


    End Function
End Module
