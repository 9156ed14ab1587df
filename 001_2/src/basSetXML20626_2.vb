''' <summary>
''' Fills one batch record into a copy of a fixed XML form template and passes the result on as one
''' set's application file. SetXML20626_2 copies the template, loads its DataRoot node, and writes
''' every cell from 3 to 479 of the record into nodes on two sheets: the first sheet, the
''' continuation sheet under the 続紙_ prefix, and the second sheet's check flags. Single fields go
''' through SetXMLItemWrite, and the twelve numbered wage rows on each sheet go through
''' SetXMLItemAcc2. The statuses of all writes are summed, and only a total of zero lets the copy be
''' saved, moved with AppointSetFolder, and its name stored in the caller's structure. The steps run
''' in a fixed order: copy, load, write, check, save, get the name, move, store the name, and any
''' failing step logs an error and ends the call with -1.
''' </summary>
Module basSetXML20626_2

    '********************************************************************************
    'XMLファイルに値をセットする
    '
    '　[引数]　strFileLineData：各レコードの内容
    '　　　　　intSinSetNum：セット機関の何セット目か
    '　　　　　strSinseiUnit：申請書枚数ファイルデータ構造体
    '　[戻り値]　True：正常終了、False：異常終了
    '
    '********************************************************************************
    Private Const FileID As String = "495000020626030272"

    ''' <summary>
    ''' Returns 0 on success and -1 on any failure; each failure writes one error log entry with its
    ''' own ID before returning. On success the temp file name is stored in
    ''' strSinseiUnit.strTempFileName(0), which the caller sees through ByRef; on failure that slot
    ''' is left unchanged. strFileLineData is only read here.
    ''' </summary>
    Public Function SetXML20626_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' nodeResult is filled by XMLLoad for the DataRoot element, and every write below is given
        ' it together with a path under the sheet prefix.
        Dim docA As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        ' Starts as Nothing and is set to the DataRoot node only by a successful XMLLoad. It is
        ' never used before that call succeeds.
        Dim nodeResult As MSXML2.IXMLDOMNode = Nothing

        ' flgCnt is a Short running total of every write status in this call. Zero at the end
        ' means every write reported success. intCnt is the wage-row counter, reused by both
        ' 0-to-11 loops.
        Dim flgCnt As Short
        Dim intCnt As Short

        ' XMLName first holds the template path and then the working copy's path. After the copy,
        ' the same value is passed to XMLLoad, XMLSave, GetFileName and AppointSetFolder, so all
        ' of them act on the _01 file.
        Dim XMLName As String
        ' strTempFNm is the name taken from the saved copy's path. It is passed to
        ' AppointSetFolder and copied into the caller's structure only after that call succeeds.
        Dim strTempFNm As String

        ' strPathS is the sheet prefix put before every element path. It takes the values
        ' A-250046-004_1/, A-250046-004_2/続紙_ and A-250046-004_2/ in turn, then returns to the
        ' first, so each write uses whichever prefix was set last.
        Dim strPathS As String

        'フォーム用XMLのコピー

        SetXML20626_2 = -1

        ' The template itself is never written here. It is copied to an _01 file beside it, all
        ' changes go to that copy, and XMLName holds the copy's path from here on.
        XMLName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The copy's name does not depend on intSinSetNum, so every call works on the same _01
        ' path beside the template. If the template file is missing, FileCopy raises an exception
        ' rather than giving a return code, so that case does not reach the -1 path below.
        FileCopy(XMLName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")
        XMLName = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"

        'XML読込
        If XMLLoad(XMLName, "DataRoot", docA, nodeResult) <> 0 Then
            ' intSinseiNum is not a parameter of this function. Every error log here uses it, not
            ' intSinSetNum.
            ErrLogMake(basEarthDef.ErrMsg.ERR_ID_42, intSinseiNum, "")
            ' Nothing has been written yet, so the copy made above is left on disk unchanged and
            ' strSinseiUnit is not touched.
            Return -1
        End If

        'XMLに値をセットする

        strPathS = "A-250046-004_1/"

        ' The marker logs carry the running total, so the group where the sum first turned nonzero
        ' can be found in the log.
        GSLogOut("★2-1 [" & flgCnt.ToString & "]")
        ' Each write returns a status that is added into flgCnt rather than stopping at the first
        ' failure. Every field is attempted, and the record is accepted or rejected as a whole at
        ' the end. flgCnt starts at 0 as its default value. Each cell is trimmed first, so leading
        ' and trailing spaces in the batch file do not reach the XML.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(3)), strPathS & "被保険者番号/被保険者番号4桁", nodeResult)
        ' Cells 0 to 2 of the record are not read by this function. The mapping starts at cell 3,
        ' and each number is split over three cells, for example 3, 4 and 5 for the three parts of
        ' the insured person's number.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(4)), strPathS & "被保険者番号/被保険者番号6桁", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(5)), strPathS & "被保険者番号/被保険者番号CD", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(6)), strPathS & "事業所番号/事業所番号4桁", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(7)), strPathS & "事業所番号/事業所番号6桁", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(8)), strPathS & "事業所番号/事業所番号CD", nodeResult)


        ' The reading in kana and the name are separate cells, 9 and 10, written to two sibling
        ' elements.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(9)), strPathS & "離職者氏名_フリガナ", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(10)), strPathS & "離職者氏名", nodeResult)

        ' The date of leaving comes as four cells, 11 to 14 (era, year, month, day), and each goes
        ' to its own child element. No date is combined or checked here.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(11)), strPathS & "離職年月日/年号", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(12)), strPathS & "離職年月日/年", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(13)), strPathS & "離職年月日/月", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(14)), strPathS & "離職年月日/日", nodeResult)

        ' Cells 15 to 19 hold the workplace's name, address and three-part phone number, in that
        ' order.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(15)), strPathS & "事業所/名称", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(16)), strPathS & "事業所/所在地", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(17)), strPathS & "事業所/電話番号/市外局番", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(18)), strPathS & "事業所/電話番号/市内局番", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(19)), strPathS & "事業所/電話番号/加入者番号", nodeResult)

        ' The postal code is split over cells 20 and 21, followed by the address in 22 and a
        ' three-part phone number in 23 to 25.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(20)), strPathS & "離職者の住所又は居所/郵便番号/配達局番号", nodeResult)


        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(21)), strPathS & "離職者の住所又は居所/郵便番号/町域番号", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(22)), strPathS & "離職者の住所又は居所/住所", nodeResult)


        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(23)), strPathS & "離職者の住所又は居所/電話番号/市外局番", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(24)), strPathS & "離職者の住所又は居所/電話番号/市内局番", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(25)), strPathS & "離職者の住所又は居所/電話番号/加入者番号", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(26)), strPathS & "事業主/住所", nodeResult)

        ' The marker logs only report flgCnt and never change it. A total that is still 0 here
        ' means every write from cell 3 to 26 reported success.
        GSLogOut("★2-2 [" & flgCnt.ToString & "]")
        ' The employer's name spans two elements, upper and lower, taken from cells 27 and 28.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(27)), strPathS & "事業主/氏名_上段", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(28)), strPathS & "事業主/氏名_下段", nodeResult)

        ' Only month and day are taken for the day after leaving (cells 29 and 30). The template
        ' has no year element for it on this path.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(29)), strPathS & "離職日の翌日/月", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(30)), strPathS & "離職日の翌日/日", nodeResult)

        ' The first wage block is a single row written with SetXMLItemWrite to fixed paths, cells
        ' 31 to 40. It is separate from the twelve numbered rows that follow.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(31)), strPathS & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(32)), strPathS & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(33)), strPathS & "賃金支払状況等1/賃金支払基礎日数", nodeResult)


        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(34)), strPathS & "賃金支払状況等1/賃金支払対象期間_開始/月", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(35)), strPathS & "賃金支払状況等1/賃金支払対象期間_開始/日", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(36)), strPathS & "賃金支払状況等1/賃金支払対象期間_基礎日数", nodeResult)


        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(37)), strPathS & "賃金支払状況等1/賃金額A", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(38)), strPathS & "賃金支払状況等1/賃金額B", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(39)), strPathS & "賃金支払状況等1/賃金額計", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(40)), strPathS & "賃金支払状況等1/備考", nodeResult)

        ' Reaching this marker means cells 3 to 40 have all been attempted, whatever their
        ' statuses.
        GSLogOut("★2-3 [" & flgCnt.ToString & "]")
        ' Twelve wage rows follow, 15 cells each, starting at cell 41. Row n (1-based) starts at
        ' 41 + (n - 1) * 15, so intCnt = 2 reads cells 71 to 85 and the last row ends at cell 220.
        ' Adding or removing a column per row shifts every later cell index, including the fixed
        ' fields from 221 on.
        For intCnt = 0 To 11
            ' intCnt + 1 is passed as the row number, so the XML rows are numbered 1 to 12 while
            ' the loop counts from 0.
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(41 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", nodeResult)
            ' The group path and the leaf name are passed apart from the row number.
            ' SetXMLItemAcc2 receives, for example, 被保険者期間算定対象期間_開始, row 1 and 日 for cell 42 when
            ' intCnt is 0.
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(42 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(43 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(44 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", nodeResult)
            ' The short-term column has only a month leaf, so it takes one cell, 45 in row 1.
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(45 + (intCnt * 15))), strPathS & "賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", nodeResult)
            ' For fields without a subgroup, the group argument is the row container itself and
            ' the field name goes in the leaf argument. Row 3 (intCnt = 2) reads cell 46 + 30 = 76
            ' here.
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(46 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(47 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(48 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(49 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(50 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(51 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(52 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金額A", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(53 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金額B", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(54 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金額計", nodeResult)
            ' The last cell of each row is the remark, offset 14. In row 12 that is 55 + 11 * 15 =
            ' 220, the highest cell of this block.
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(55 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "備考", nodeResult)

        Next


        ' By this marker all 180 wage-row writes of the first sheet have been added into flgCnt.
        GSLogOut("★2-4 [" & flgCnt.ToString & "]")
        ' Fixed fields resume at cell 221, directly after the 180 wage-row cells (41 + 12 * 15 =
        ' 221).
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(221)), strPathS & "賃金に関する特記事項", nodeResult)
        ' Cells 221 and 222 are single free-text fields placed directly under the sheet root.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(222)), strPathS & "離職者署名", nodeResult)

        ' The preparer's date follows the same four-cell era, year, month and day split as the
        ' date of leaving, in cells 223 to 226.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(223)), strPathS & "社会保険労務士記載欄/作成年月日/年号", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(224)), strPathS & "社会保険労務士記載欄/作成年月日/年", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(225)), strPathS & "社会保険労務士記載欄/作成年月日/月", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(226)), strPathS & "社会保険労務士記載欄/作成年月日/日", nodeResult)

        ' Cells 227 and 228 hold the proxy indication and the name, followed by a three-part phone
        ' number in 229 to 231 and a note in 232.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(227)), strPathS & "社会保険労務士記載欄/提出代行者_事務代理者の表示", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(228)), strPathS & "社会保険労務士記載欄/氏名", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(229)), strPathS & "社会保険労務士記載欄/電話番号/市外局番", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(230)), strPathS & "社会保険労務士記載欄/電話番号/市内局番", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(231)), strPathS & "社会保険労務士記載欄/電話番号/加入者番号", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(232)), strPathS & "社会保険労務士記載欄/付記欄", nodeResult)

        ' Each reason-for-leaving choice is its own element with its own cell, from 233 to 251.
        ' The values are written as given, with no check of which choices may be set together.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(233)), strPathS & "離職理由/事業主記入欄/選択1_1", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(234)), strPathS & "離職理由/事業主記入欄/選択1_2", nodeResult)
        GSLogOut("★2-5 [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(235)), strPathS & "離職理由/事業主記入欄/選択2", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(236)), strPathS & "離職理由/事業主記入欄/選択3_1", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(237)), strPathS & "離職理由/事業主記入欄/選択3_2", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(238)), strPathS & "離職理由/事業主記入欄/選択3_3", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(239)), strPathS & "離職理由/事業主記入欄/選択3_4", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(240)), strPathS & "離職理由/事業主記入欄/選択4_1", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(241)), strPathS & "離職理由/事業主記入欄/選択4_2", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(242)), strPathS & "離職理由/事業主記入欄/選択4_3_1", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(243)), strPathS & "離職理由/事業主記入欄/選択4_3_2", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(244)), strPathS & "離職理由/事業主記入欄/選択5_1_1", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(245)), strPathS & "離職理由/事業主記入欄/選択5_1_2", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(246)), strPathS & "離職理由/事業主記入欄/選択5_1_3", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(247)), strPathS & "離職理由/事業主記入欄/選択5_1_4", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(248)), strPathS & "離職理由/事業主記入欄/選択5_1_5", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(249)), strPathS & "離職理由/事業主記入欄/選択5_1_6", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(250)), strPathS & "離職理由/事業主記入欄/選択5_2", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(251)), strPathS & "離職理由/事業主記入欄/選択6", nodeResult)
        GSLogOut("★2-6 [" & flgCnt.ToString & "]")
        ' The retirement-age group takes cells 252 to 255: the age, whether continued employment
        ' was wanted, the reason, and the free-text detail.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(252)), strPathS & "離職理由/定年/定年_年齢", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(253)), strPathS & "離職理由/定年/継続雇用希望の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(254)), strPathS & "離職理由/定年/継続雇用希望者_離職理由", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(255)), strPathS & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", nodeResult)

        ' Cell 256 is the dispatched-worker choice under contract expiry. The regular-worker
        ' fields (257 to 263) and the other-worker fields (264 to 270) follow it.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(256)), strPathS & "離職理由/契約期間満了/派遣労働者の選択", nodeResult)
        GSLogOut("★2-7 [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(257)), strPathS & "離職理由/契約期間満了/常用労働者_1回の契約期間", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(258)), strPathS & "離職理由/契約期間満了/常用労働者_通算契約期間", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(259)), strPathS & "離職理由/契約期間満了/常用労働者_契約更新回数", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(260)), strPathS & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(261)), strPathS & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(262)), strPathS & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(263)), strPathS & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", nodeResult)

        ' From cell 264 the same contract questions repeat for workers other than regular ones.
        ' Cell 270 adds a dispatch-instruction choice, and the renewal-notice question asked of
        ' regular workers in cell 262 has no match here.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(264)), strPathS & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(265)), strPathS & "離職理由/契約期間満了/常用労働者以外_通算契約期間", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(266)), strPathS & "離職理由/契約期間満了/常用労働者以外_契約更新回数", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(267)), strPathS & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(268)), strPathS & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", nodeResult)


        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(269)), strPathS & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(270)), strPathS & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", nodeResult)
        GSLogOut("★2-8 [" & flgCnt.ToString & "]")
        ' Cells 271 to 275 are free-text reasons for several reason groups, followed by the
        ' employer's detail field in 276.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(271)), strPathS & "離職理由/希望退職又は退職勧奨_その他_具体的理由", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(272)), strPathS & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(273)), strPathS & "離職理由/職場における事情/事業所移転により通勤困難_所在地", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(274)), strPathS & "離職理由/職場における事情/その他_具体的理由", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(275)), strPathS & "離職理由/その他_具体的理由", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(276)), strPathS & "具体的事情記載欄_事業主用", nodeResult)

        ' The departing worker's objection choice and signature are the last first-sheet cells in
        ' this run, 277 and 278.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(277)), strPathS & "離職者本人の判断/離職理由に異議の有無", nodeResult)

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(278)), strPathS & "離職者本人の判断/署名欄", nodeResult)

        '続紙１－２ここから

        strPathS = "A-250046-004_2/続紙_"
        ' From here the prefix ends in 続紙_, so every element name below carries it. The field
        ' names match the first sheet's, but they are separate nodes filled from cells 279 onward.
        GSLogOut("★2-9 [" & flgCnt.ToString & "]")
        ' On the continuation sheet a marker log follows each single write up to cell 291, so the
        ' log shows the running total after each field rather than after each group.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(279)), strPathS & "被保険者番号/被保険者番号4桁", nodeResult)
        GSLogOut("★2-9-A [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(280)), strPathS & "被保険者番号/被保険者番号6桁", nodeResult)
        GSLogOut("★2-9-B [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(281)), strPathS & "被保険者番号/被保険者番号CD", nodeResult)
        GSLogOut("★2-9-C [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(282)), strPathS & "事業所番号/事業所番号4桁", nodeResult)
        GSLogOut("★2-9-D [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(283)), strPathS & "事業所番号/事業所番号6桁", nodeResult)
        GSLogOut("★2-9-E [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(284)), strPathS & "事業所番号/事業所番号CD", nodeResult)
        GSLogOut("★2-9-F [" & flgCnt.ToString & "]")

        ' The names use cells 285 and 286, in the same order as cells 9 and 10 on the first sheet.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(285)), strPathS & "離職者氏名_フリガナ", nodeResult)
        GSLogOut("★2-9-G [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(286)), strPathS & "離職者氏名", nodeResult)

        GSLogOut("★2-9-H [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(287)), strPathS & "離職年月日/年号", nodeResult)
        GSLogOut("★2-9-I [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(288)), strPathS & "離職年月日/年", nodeResult)


        GSLogOut("★2-9-J [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(289)), strPathS & "離職年月日/月", nodeResult)

        GSLogOut("★2-9-K [" & flgCnt.ToString & "]")
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(290)), strPathS & "離職年月日/日", nodeResult)
        GSLogOut("★2-9-L [" & flgCnt.ToString & "]")

        ' The continuation sheet has no workplace name, address or phone fields. Its next field
        ' after the date of leaving is the employer's address in cell 291.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(291)), strPathS & "事業主/住所", nodeResult)

        GSLogOut("★2-10 [" & flgCnt.ToString & "]")
        ' The employer name halves are in cells 292 and 293, just before the continuation wage
        ' rows.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(292)), strPathS & "事業主/氏名_上段", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(293)), strPathS & "事業主/氏名_下段", nodeResult)
        ' The continuation sheet repeats the same 15-cell row layout from cell 294; row 12 ends at
        ' cell 473.
        For intCnt = 0 To 11
            ' With intCnt = 0 this row reads cells 294 to 308. With intCnt = 11 it reads cells 459
            ' to 473. The row numbers passed to SetXMLItemAcc2 again run from 1 to 12.
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(294 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "月", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(295 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_開始", intCnt + 1, "日", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(296 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "月", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(297 + (intCnt * 15))), strPathS & "賃金支払状況等2/被保険者期間算定対象期間_終了", intCnt + 1, "日", nodeResult)
            ' As on the first sheet, the short-term column has only a month leaf, at offset 4 of
            ' the row.
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(298 + (intCnt * 15))), strPathS & "賃金支払状況等2/短期雇用特例被保険者", intCnt + 1, "月", nodeResult)

            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(299 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金支払基礎日数", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(300 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "月", nodeResult)

            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(301 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_開始", intCnt + 1, "日", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(302 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "月", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(303 + (intCnt * 15))), strPathS & "賃金支払状況等2/賃金支払対象期間_終了", intCnt + 1, "日", nodeResult)

            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(304 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金支払対象期間_基礎日数", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(305 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金額A", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(306 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金額B", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(307 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "賃金額計", nodeResult)
            flgCnt = flgCnt + SetXMLItemAcc2(2, Trim$(strFileLineData.strFileCellData(308 + (intCnt * 15))), strPathS & "賃金支払状況等2", intCnt + 1, "備考", nodeResult)

        Next
        ' All continuation wage rows have been attempted by this point, whatever their statuses.
        GSLogOut("★2-11 [" & flgCnt.ToString & "]")

        ' 294 + 12 * 15 = 474, so the fixed continuation fields start at cell 474.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(474)), strPathS & "賃金に関する特記事項", nodeResult)

        ' Cells 474 and 475 are the only fixed continuation fields after the rows: the wage note
        ' and the preparer's note.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(475)), strPathS & "社会保険労務士記載欄/付記欄", nodeResult)
        GSLogOut("★2-12 [" & flgCnt.ToString & "]")
        ' The check flags sit directly under the second sheet root, not under the 続紙_ prefix, so
        ' the prefix is reset here.
        strPathS = "A-250046-004_2/"

        ' The three flags take cells 476 to 478 in order. As with every other field, their content
        ' is written as trimmed text.
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(476)), strPathS & "check_flg", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(477)), strPathS & "check_flg2", nodeResult)
        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(478)), strPathS & "check_flg3", nodeResult)
        GSLogOut("★2-13 [" & flgCnt.ToString & "]")
        ' The path returns to the first sheet for one more reason-for-leaving choice. It reads
        ' cell 479, after all second-sheet cells, so the record must hold at least 480 cells. If
        ' this line moves into the earlier reason group, it must still read cell 479.
        strPathS = "A-250046-004_1/"

        flgCnt = flgCnt + SetXMLItemWrite(Trim$(strFileLineData.strFileCellData(479)), strPathS & "離職理由/事業主記入欄/選択5_1_7", nodeResult)


        'エラーチェック
        If flgCnt <> 0 Then
            ' This check runs only once, after every cell has been attempted. A single nonzero
            ' status rejects the whole record, and because XMLSave is not reached, this call does
            ' not rewrite the _01 file on disk.
            ErrLogMake(basEarthDef.ErrMsg.ERR_ID_40, intSinseiNum, "")
            ' The node and document references are released on every exit path, success or
            ' failure, before returning.
            nodeResult = Nothing
            docA = Nothing
            Return -1
        End If

        'XML保存
        If XMLSave(XMLName, docA) <> 0 Then
            ' A save failure leaves strSinseiUnit untouched. The name is fetched only after this
            ' step succeeds, so it always comes from a file that was saved.
            ErrLogMake(basEarthDef.ErrMsg.ERR_ID_46, intSinseiNum, "")
            nodeResult = Nothing
            docA = Nothing
            Return -1
        End If

        '申請書名取得
        strTempFNm = GetFileName(XMLName)

        'XML作成先変更(SP)
        If AppointSetFolder(XMLName, intSinSetNum + 1, strTempFNm) <> 0 Then
            ' intSinSetNum is zero-based and is passed on as a one-based set number. For example,
            ' intSinSetNum 0 sends set 1 to AppointSetFolder. On failure the caller's temp file
            ' name slot keeps its earlier value.
            ErrLogMake(basEarthDef.ErrMsg.ERR_ID_41, intSinseiNum, "")
            nodeResult = Nothing
            docA = Nothing
            Return -1
        End If

        '仮ファイル名保存
        strSinseiUnit.strTempFileName(0) = strTempFNm

        ' The completion log uses the same one-based number, so intSinSetNum 2 is logged as set 3.
        GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' This is the only path that reaches the success value. All early exits use Return -1,
        ' which matches the -1 set at the start.
        nodeResult = Nothing
        docA = Nothing

        ' The 0 is set only after the temp file name has been stored, so a caller that sees 0 can
        ' rely on strTempFileName(0) holding this set's file name.
        SetXML20626_2 = 0

    End Function
End Module
