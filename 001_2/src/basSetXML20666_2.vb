' Builds one XML application file for the employment-insurance wage certificate for the start of
' leave or of shortened working hours, using the cells of one input row. The template named by
' FileID is copied to a working file and loaded from its "DataRoot" node. Each cell is then
' trimmed and written to a fixed element path, first under the page-1 prefix and then under the
' page-2 prefix. Each page has a 15-row wage table with 14 cells per row. The write results are
' summed in intCnt, and the file is saved and handed to AppointSetFolder only if that sum is zero.
Option Strict Off
Option Explicit On

Imports MSXML2
Module basSetXML20666_2
    '休業開始時賃金月額証明書・所定労働時間短縮開始時賃金証明書（003）

    Const FileID As String = "495000020666030321"

    ''' <summary>
    ''' strFileLineData supplies the cells, read by fixed index from 3 to 495. intSinSetNum is the
    ''' zero-based set number; it is shown to users and folders as intSinSetNum + 1. strSinseiUnit
    ''' receives the stored file name. The function returns 0 on success and -1 on every failure
    ''' path.
    ''' </summary>
    Public Function SetXML20666_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
        Dim objDom As DOMDocument60 '─DOM
        objDom = New DOMDocument60
        Dim objOuterNode As MSXML2.IXMLDOMNode '─ノード
        Dim intRtn As Short '戻り値
        Dim intCnt As Short '─カウンタ

        Dim strTemp As String
        Dim strXMLFile As String 'XMLファイルパス
        Dim i As Short

        objOuterNode = Nothing

        ' The function starts out as failed, so any Exit Function below returns -1 without setting
        ' it again.
        SetXML20666_2 = -1

        '雛形ファイルよりファイル作成
        '20666@一括 2009/11/05
        Dim TmpFileName As String = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' Every call uses the same working path, so the working file never carries a per-set name.
        ' Keeping each set apart is left to AppointSetFolder. No error handler is active, so an
        ' exception from FileCopy leaves the function without being logged.
        FileCopy(TmpFileName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
        strXMLFile = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"
        ' XMLLoad fills objDom and sets objOuterNode to the "DataRoot" node. Every item path below
        ' is relative to that node.
        intRtn = XMLLoad(strXMLFile, "DataRoot", objDom, objOuterNode)
        If intRtn <> 0 Then
            ' Errors are logged under intSinseiNum, which is not declared in this function and is
            ' separate from the intSinSetNum parameter. Code -42 marks a load failure.
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        'タグ書き込み ====================================================================================
        '雇用保険被保険者休業開始時賃金月額証明書　新様式5線用様式　第1面
        strTemp = "A-250075-107_1/"
        ' Cells 3 and 4 carry the two certificate-type items. They are written again at the end of
        ' page 1 into the matching 受理 items.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTemp & "休業開始時賃金月額証明書", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTemp & "所定労働時間短縮開始時賃金証明書", objOuterNode)

        ' Numbers are split into separate parts, as in 4 digits + 6 digits + check digit, with one
        ' cell per part, so the input must already be split this way.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strTemp & "被保険者番号/被保険者番号4桁", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strTemp & "被保険者番号/被保険者番号6桁", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strTemp & "被保険者番号/被保険者番号CD", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strTemp & "事業所番号/事業所番号4桁", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strTemp & "事業所番号/事業所番号6桁", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strTemp & "事業所番号/事業所番号CD", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strTemp & "フリガナ", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strTemp & "休業等を開始した者の氏名", objOuterNode)

        ' Full dates take four cells: era, year, month and day.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strTemp & "休業等を開始した日の年月日/年号", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strTemp & "休業等を開始した日の年月日/年", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strTemp & "休業等を開始した日の年月日/月", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strTemp & "休業等を開始した日の年月日/日", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strTemp & "事業所/名称", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strTemp & "事業所/所在地", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strTemp & "事業所/電話番号/市外局番", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strTemp & "事業所/電話番号/市内局番", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strTemp & "事業所/電話番号/加入者番号", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strTemp & "休業等を開始した者の住所又は居所/郵便番号/配達局番号", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strTemp & "休業等を開始した者の住所又は居所/郵便番号/町域番号", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strTemp & "休業等を開始した者の住所又は居所/住所", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strTemp & "休業等を開始した者の住所又は居所/電話番号/市外局番", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strTemp & "休業等を開始した者の住所又は居所/電話番号/市内局番", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strTemp & "休業等を開始した者の住所又は居所/電話番号/加入者番号", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strTemp & "事業主/住所", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strTemp & "事業主/氏名", objOuterNode)
        ' The signature item reads cell 495, the highest index used. It sits outside the
        ' sequential 3 to 41 run of page 1.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(495)), strTemp & "確認印又は自筆による署名", objOuterNode)

        ' This second start date is stored as month and day only, in cells separate from the era
        ' date in cells 13 to 16.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strTemp & "休業等を開始した日/月", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strTemp & "休業等を開始した日/日", objOuterNode)

        ' Row 1 of the wage table has its own element names, with only start dates and no end
        ' dates. Its cells 32 to 41 are written directly, not through the loop below.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strTemp & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/月", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strTemp & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_開始/日", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strTemp & "休業等を開始した日前の賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strTemp & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/月", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strTemp & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_開始/日", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strTemp & "休業等を開始した日前の賃金支払状況等1/賃金支払対象期間_基礎日数", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strTemp & "休業等を開始した日前の賃金支払状況等1/賃金額A", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strTemp & "休業等を開始した日前の賃金支払状況等1/賃金額B", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strTemp & "休業等を開始した日前の賃金支払状況等1/賃金額計", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strTemp & "休業等を開始した日前の賃金支払状況等1/備考", objOuterNode)

        '繰り返し(15回)
        For i = 0 To 15 - 1
            ' Each of the 15 rows (i = 0 to 14) uses 14 consecutive cells starting at 42 + i * 14,
            ' passed to SetXMLItemAcc2 with the 1-based row number i + 1. For i = 2, cells 70 to
            ' 83 fill row 3, and the last row ends at 42 + 14 * 14 + 13 = 251. The cells in a row
            ' go in this order: insured-period start month/day, end month/day, base days,
            ' pay-period start month/day, end month/day, base days, amounts A, B and total, and
            ' remarks.
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objOuterNode)

            ' Items that sit directly under the row element pass only the table path, with the
            ' leaf name as the last argument. Date items add the period name to the path and pass
            ' 月 or 日 as the leaf.
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + i * 14)), strTemp & "休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objOuterNode)
        Next i
        ' Cell 252 directly follows the last page-1 table cell, 251.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), strTemp & "賃金に関する特記事項", objOuterNode)
        ' This is the second use of cells 3 and 4 on this page, so the 受理 items always match the
        ' certificate-type items written at the top.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strTemp & "休業開始時賃金月額証明書受理", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strTemp & "所定労働時間短縮開始時賃金証明書受理", objOuterNode)

        '休業開始時における雇用期間
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), strTemp & "休業開始時における雇用期間/雇用期間の定め", objOuterNode)

        ' Cells 253 to 269 run in sequence: the employment-period type, its end date (era, year,
        ' month, day) and its length in years and months.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), strTemp & "休業開始時における雇用期間/雇用期間_終了/年号", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), strTemp & "休業開始時における雇用期間/雇用期間_終了/年", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), strTemp & "休業開始時における雇用期間/雇用期間_終了/月", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), strTemp & "休業開始時における雇用期間/雇用期間_終了/日", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), strTemp & "休業開始時における雇用期間/雇用期間_年月数/年", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), strTemp & "休業開始時における雇用期間/雇用期間_年月数/月", objOuterNode)

        ' The labour and social security attorney block uses cells 260 to 269. If it is empty in
        ' the input, empty values are passed to the writer in the same way.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), strTemp & "社会保険労務士記載欄/作成年月日/年号", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), strTemp & "社会保険労務士記載欄/作成年月日/年", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), strTemp & "社会保険労務士記載欄/作成年月日/月", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), strTemp & "社会保険労務士記載欄/作成年月日/日", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), strTemp & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), strTemp & "社会保険労務士記載欄/氏名", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), strTemp & "社会保険労務士記載欄/電話番号/市外局番", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), strTemp & "社会保険労務士記載欄/電話番号/市内局番", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), strTemp & "社会保険労務士記載欄/電話番号/加入者番号", objOuterNode)

        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), strTemp & "社会保険労務士記載欄/付記欄", objOuterNode)

        '第2面 ==========================================================================================

        strTemp = "A-250075-107_2/"

        '繰り返し(15回)
        For i = 0 To 15 - 1
            ' This is the page-2 continuation table under the 続紙 prefix, laid out like page 1 but
            ' based at cell 282. Row i reads cells 282 + i * 14 to 295 + i * 14; for example, row
            ' 15 ends at 282 + 196 + 13 = 491. Cells 270 to 281 are not read anywhere in this
            ' function.
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(282 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(283 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(284 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(285 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(286 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "被保険者期間算定対象期間_基礎日数", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(287 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(288 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(289 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(290 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(291 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", objOuterNode)

            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(292 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額A", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(293 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額B", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "賃金額計", objOuterNode)
            intCnt = intCnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + i * 14)), strTemp & "続紙/休業等を開始した日前の賃金支払状況等2", i + 1, "備考", objOuterNode)

        Next i

        ' Cell 492 directly follows the last page-2 table cell.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(492)), strTemp & "続紙/賃金に関する特記事項", objOuterNode)

        ' Cells 493 and 494 go to the check_flg items under the page-2 prefix.
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(493)), strTemp & "check_flg", objOuterNode)
        intCnt = intCnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(494)), strTemp & "check_flg2", objOuterNode)

        ' Every write call adds its return value to intCnt, so any nonzero sum stops the function
        ' before the file is saved. It logs -40, and the XML file on disk keeps its template
        ' content.
        If intCnt <> 0 Then
            Call ErrLogMake(-40, intSinseiNum, "")
            objOuterNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        'ファイル保存 ====================================================================================
        intRtn = XMLSave(strXMLFile, objDom)
        ' Code -46 marks a failed save of the working file at strXMLFile.
        If intRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            objOuterNode = Nothing
            objDom = Nothing
            Exit Function
        End If

        ' This name is filled by GetFileName and passed to AppointSetFolder. It is stored in
        ' strSinseiUnit only when placement succeeds.
        Dim strTempFileName As String '一時保存したファイルＩＤ

        strTempFileName = GetFileName(strXMLFile)
        ' The set number passed here is 1-based, so set 0 is placed as set 1. The value of
        ' strTempFileName after this call is the one recorded in slot 0 of
        ' strSinseiUnit.strTempFileName.
        intRtn = AppointSetFolder(strXMLFile, CShort(intSinSetNum + 1), strTempFileName)
        If intRtn <> 0 Then
            ' Code -41 marks a placement failure. strSinseiUnit is not changed in that case.
            Call ErrLogMake(-41, intSinseiNum, "")
            objOuterNode = Nothing
            objDom = Nothing
            Exit Function
        Else
            '一時保存されたファイル名を保存する
            strSinseiUnit.strTempFileName(0) = strTempFileName
        End If

        ' The completion log uses the same 1-based set number, so the messages match the set
        ' numbers given to AppointSetFolder.
        Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

        ' The DOM references are dropped on this path as well as on the failure paths after
        ' loading.
        objOuterNode = Nothing
        objDom = Nothing

        ' This is the only point where 0 is returned, reached only after the writes, the save, the
        ' placement and the completion log have all run.
        SetXML20666_2 = 0
    End Function


End Module
