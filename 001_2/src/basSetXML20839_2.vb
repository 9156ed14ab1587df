''' <summary>
''' Fills one form's XML from one parsed CSV row. It copies the form's template, named by FileID, to
''' a working file with an _01 suffix, loads that copy, and writes each trimmed cell value to an
''' element given by a slash path under the DataRoot node. Plain fields go through SetXMLItemWrite
''' and the two twelve-row wage tables go through SetXMLItemAcc2; every return value is summed, and
''' a non-zero total stops the run before the save. After a successful save the file goes to
''' AppointSetFolder for the current set and its name is recorded in strSinseiUnit. Each failure
''' path logs its own code through ErrLogMake and returns -1, and success returns 0.
''' </summary>
Module basSetXML20839_2
    '------------------------------------------------------------------------------------
    '   機能
    '       離職証明書（13501）のXMLファイルに値を設定する
    '   引数
    '       strFileLineData()   : IN     ＣＳＶファイル１行データ
    '       intSinSetNum        : IN     申請書セット数
    '       strSinseiUnit       : I/O    申請書単位構造体
    '   戻り値
    '       成功           = 0
    '       エラーコード   = 0以外
    '------------------------------------------------------------------------------------
    '************************ 2014/09/08 和暦法改正対応    ---->>>>>>>>>>>>>>>>>>>>>>>
    Private Const FileID As String = "495000020839030651"
    ''' <summary>
    ''' Returns 0 only when the copy was loaded, the summed field writes came to zero, the file was
    ''' saved and the set-folder step succeeded. Every other outcome returns -1 after logging -42
    ''' (load), -40 (field writes), -46 (save) or -41 (set folder). strFileLineData must carry cells
    ''' up to index 488. Cells 3 through 478 are read in blocks, and cells 479 through 488 are read
    ''' between them in the first sheet's reason section. Cells 0 to 2 are not read here.
    ''' </summary>
    Public Function SetXML20839_2(ByRef strFileLineData As basIkkatuRun.T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short
        '************************ 2014/09/08 和暦法改正対応    <<<<<<<<<<<<<<<<<<<<<<<
        Dim i As Short
        Dim sRtn As Short
        ' The writes go through oNodeList but the save uses this object, so oNodeList has to point
        ' into this document for the written values to reach the saved file.
        Dim xmlDoc As MSXML2.DOMDocument60 = New MSXML2.DOMDocument60Class
        ' Set by XMLLoad, which is given the name "DataRoot". It is the node passed, with a
        ' relative path, to every field write below.
        Dim oNodeList As MSXML2.IXMLDOMNode = Nothing
        Dim Temp As String
        Dim TempData As String
        ' Returned by each failure path. The return value does not tell the causes apart; only the
        ' code passed to ErrLogMake does.
        Dim ErrCode As Short = -1
        Dim ErrMsg As String
        Dim MostPrevName As String
        Dim FilePath As String

        Dim intSetItemCount As Short

        intSetItemCount = 0
        ' Preset before any step, so an Exit Function on any failure path returns -1 without
        ' setting the result again.
        SetXML20839_2 = ErrCode

        ' Path of the template under the application's XML folder, built from FileID. It is only
        ' read as a copy source, so the template itself keeps its original contents for the next
        ' call.
        MostPrevName = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"

        ' All filling happens on the copy <FileID>_01.xml, never on the template. The name is
        ' fixed, so every row this function handles uses the same working path before
        ' AppointSetFolder is given it.
        FileCopy(MostPrevName, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml")
        ' Must equal the copy target built on the line above. The two strings are assembled
        ' separately, so changing one needs the same change to the other.
        FilePath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01" & ".xml"

        '+++++++++++++++++++++++++++++++++++++++++++++++++
        'XMLファイルのロード
        sRtn = basXMLAccess.XMLLoad(FilePath, "DataRoot", xmlDoc, oNodeList)
        '+++++++++++++++++++++++++++++++++++++++++++++++++

        If sRtn = 0 Then

            ' Path prefix for the first sheet. Every write up to the point where the prefix
            ' switches to the _2 sheet lands under this element.
            Temp = "A-250046-004_1/"

            ' Cells map one-to-one and in ascending order to first-sheet fields. Cells 3 to 8 are
            ' the insured-person and office numbers, each split into 4-digit, 6-digit and CD
            ' parts. Cells 9 and 10 are the leaver's name reading and written name, and cells 11
            ' to 14 are the era, year, month and day of the leaving date.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), Temp & "被保険者番号/被保険者番号4桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), Temp & "被保険者番号/被保険者番号6桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), Temp & "被保険者番号/被保険者番号CD", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), Temp & "事業所番号/事業所番号4桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), Temp & "事業所番号/事業所番号6桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), Temp & "事業所番号/事業所番号CD", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), Temp & "離職者氏名_フリガナ", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), Temp & "離職者氏名", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), Temp & "離職年月日/年号", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), Temp & "離職年月日/年", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), Temp & "離職年月日/月", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), Temp & "離職年月日/日", oNodeList)

            ' Cells 15 to 19 hold the office name, its address and a phone number split into three
            ' parts. Cells 20 to 25 hold the leaver's postal code in two parts, address and phone
            ' in three parts.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), Temp & "事業所/名称", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), Temp & "事業所/所在地", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), Temp & "事業所/電話番号/市外局番", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), Temp & "事業所/電話番号/市内局番", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), Temp & "事業所/電話番号/加入者番号", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), Temp & "離職者の住所又は居所/郵便番号/配達局番号", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), Temp & "離職者の住所又は居所/郵便番号/町域番号", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), Temp & "離職者の住所又は居所/住所", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), Temp & "離職者の住所又は居所/電話番号/市外局番", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), Temp & "離職者の住所又は居所/電話番号/市内局番", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), Temp & "離職者の住所又は居所/電話番号/加入者番号", oNodeList)

            ' Cells 26 to 28 hold the employer's address and a name split over an upper and a
            ' lower line.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), Temp & "事業主/住所", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), Temp & "事業主/氏名_上段", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), Temp & "事業主/氏名_下段", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), Temp & "離職日の翌日/月", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), Temp & "離職日の翌日/日", oNodeList)

            ' Cells 31 to 40 form the single top row of the wage table (賃金支払状況等1), written as
            ' plain fields. The twelve repeating rows that follow use SetXMLItemAcc2 with a row
            ' number instead.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), Temp & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), Temp & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), Temp & "賃金支払状況等1/賃金支払基礎日数", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), Temp & "賃金支払状況等1/賃金支払対象期間_開始/月", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), Temp & "賃金支払状況等1/賃金支払対象期間_開始/日", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), Temp & "賃金支払状況等1/賃金支払対象期間_基礎日数", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), Temp & "賃金支払状況等1/賃金額A", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), Temp & "賃金支払状況等1/賃金額B", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), Temp & "賃金支払状況等1/賃金額計", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), Temp & "賃金支払状況等1/備考", oNodeList)

            ' Twelve wage rows of 15 cells each. Row i reads cells 41+15i to 55+15i, so i=0 uses
            ' 41–55 and i=11 uses 206–220, which leaves 221 as the next cell read. i+1 is passed
            ' as the row number, giving 1 to 12, and the leading 2 is the same on every call.
            For i = 0 To 11
                ' Fields with a month or day part name their subgroup in the path and pass 月 or 日
                ' last. Single-value fields such as 賃金支払基礎日数 pass only the bare group path and put
                ' the field name last. An added column has to follow the same split as its
                ' neighbours, and offsets 0 to 14 must keep this order because each cell index is
                ' computed from it.
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(41 + (i * 15))), Temp & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + (i * 15))), Temp & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + (i * 15))), Temp & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (i * 15))), Temp & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (i * 15))), Temp & "賃金支払状況等2/短期雇用特例被保険者", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (i * 15))), Temp & "賃金支払状況等2", i + 1, "賃金支払基礎日数", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (i * 15))), Temp & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (i * 15))), Temp & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (i * 15))), Temp & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (i * 15))), Temp & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (i * 15))), Temp & "賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (i * 15))), Temp & "賃金支払状況等2", i + 1, "賃金額A", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (i * 15))), Temp & "賃金支払状況等2", i + 1, "賃金額B", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (i * 15))), Temp & "賃金支払状況等2", i + 1, "賃金額計", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (i * 15))), Temp & "賃金支払状況等2", i + 1, "備考", oNodeList)
            Next
            ' Cells 221 to 278 continue the first sheet right after the twelfth wage row. They
            ' keep the same one-to-one ascending order except where cells 479 to 488 are written
            ' in between.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), Temp & "賃金に関する特記事項", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), Temp & "離職者署名", oNodeList)
            ' Cells 223 to 226 are the era, year, month and day of the preparation date in the
            ' attorney section, split the same way as the leaving date.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), Temp & "社会保険労務士記載欄/作成年月日/年号", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), Temp & "社会保険労務士記載欄/作成年月日/年", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), Temp & "社会保険労務士記載欄/作成年月日/月", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), Temp & "社会保険労務士記載欄/作成年月日/日", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), Temp & "社会保険労務士記載欄/提出代行者_事務代理者の表示", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), Temp & "社会保険労務士記載欄/氏名", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), Temp & "社会保険労務士記載欄/電話番号/市外局番", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), Temp & "社会保険労務士記載欄/電話番号/市内局番", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), Temp & "社会保険労務士記載欄/電話番号/加入者番号", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), Temp & "社会保険労務士記載欄/付記欄", oNodeList)
            ' Cells 233 to 251 are the employer's reason-for-leaving selections, one cell per
            ' selection element.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), Temp & "離職理由/事業主記入欄/選択1_1", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), Temp & "離職理由/事業主記入欄/選択1_2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), Temp & "離職理由/事業主記入欄/選択2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), Temp & "離職理由/事業主記入欄/選択3_1", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(237)), Temp & "離職理由/事業主記入欄/選択3_2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(238)), Temp & "離職理由/事業主記入欄/選択3_3", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), Temp & "離職理由/事業主記入欄/選択3_4", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), Temp & "離職理由/事業主記入欄/選択4_1", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), Temp & "離職理由/事業主記入欄/選択4_2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), Temp & "離職理由/事業主記入欄/選択4_3_1", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), Temp & "離職理由/事業主記入欄/選択4_3_2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(244)), Temp & "離職理由/事業主記入欄/選択5_1_1", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(245)), Temp & "離職理由/事業主記入欄/選択5_1_2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), Temp & "離職理由/事業主記入欄/選択5_1_3", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), Temp & "離職理由/事業主記入欄/選択5_1_4", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), Temp & "離職理由/事業主記入欄/選択5_1_5", oNodeList)
            ' After 選択5_1_6 (cell 249), the next element, 選択5_1_7, reads cell 479, which lies past
            ' the continuation sheet's last cell 478. The sequence then resumes with cell 250, so
            ' the CSV and the XML order these fields differently.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), Temp & "離職理由/事業主記入欄/選択5_1_6", oNodeList)
            '************************ 2014/09/08 和暦法改正対応    ---->>>>>>>>>>>>>>>>>>>>>>>
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(479)), Temp & "離職理由/事業主記入欄/選択5_1_7", oNodeList)
            '************************ 2014/09/08 和暦法改正対応    <<<<<<<<<<<<<<<<<<<<<<<
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), Temp & "離職理由/事業主記入欄/選択5_2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), Temp & "離職理由/事業主記入欄/選択6", oNodeList)
            ' Cells 252 to 255 form the retirement-age section: the age, whether continued
            ' employment was wanted, and the reason with its free-text detail.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), Temp & "離職理由/定年/定年_年齢", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), Temp & "離職理由/定年/継続雇用希望の有無", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), Temp & "離職理由/定年/継続雇用希望者_離職理由", oNodeList)
            ' After cell 255, the eight elements of the 雇用期間到来 group come from cells 480 to 487,
            ' and then the contract-expiry group resumes at cell 256.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), Temp & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", oNodeList)

            '************************ 2014/09/08 和暦法改正対応    ---->>>>>>>>>>>>>>>>>>>>>>>
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(480)), Temp & "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(481)), Temp & "離職理由/雇用期間到来/雇用期間到来_通算契約期間", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(482)), Temp & "離職理由/雇用期間到来/雇用期間到来_契約更新回数", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(483)), Temp & "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(484)), Temp & "離職理由/雇用期間到来/当初_上限到来による離職当否", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(485)), Temp & "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(486)), Temp & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(487)), Temp & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", oNodeList)
            '************************ 2014/09/08 和暦法改正対応    <<<<<<<<<<<<<<<<<<<<<<<
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), Temp & "離職理由/契約期間満了/派遣労働者の選択", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), Temp & "離職理由/契約期間満了/常用労働者_1回の契約期間", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), Temp & "離職理由/契約期間満了/常用労働者_通算契約期間", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), Temp & "離職理由/契約期間満了/常用労働者_契約更新回数", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), Temp & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), Temp & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", oNodeList)
            ' Cell 488 feeds the 不更新条項 element, written between cells 262 and 263. With it, each
            ' of the cells 479 to 488 is read exactly once.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), Temp & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", oNodeList)
            '************************ 2014/09/08 和暦法改正対応    ---->>>>>>>>>>>>>>>>>>>>>>>
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(488)), Temp & "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", oNodeList)
            '************************ 2014/09/08 和暦法改正対応    <<<<<<<<<<<<<<<<<<<<<<<
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), Temp & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", oNodeList)
            ' Cells 264 to 270 repeat the contract-expiry questions for the 常用労働者以外 group. This
            ' group lacks the notice and 不更新 items of the group above and adds the
            ' dispatch-instruction choice.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), Temp & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), Temp & "離職理由/契約期間満了/常用労働者以外_通算契約期間", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), Temp & "離職理由/契約期間満了/常用労働者以外_契約更新回数", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), Temp & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), Temp & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), Temp & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), Temp & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", oNodeList)
            ' Cells 271 to 278 are the free-text reasons, the employer's detailed circumstances,
            ' and the leaver's objection choice and signature, which close the first sheet.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), Temp & "離職理由/希望退職又は退職勧奨_その他_具体的理由", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), Temp & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), Temp & "離職理由/職場における事情/事業所移転により通勤困難_所在地", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), Temp & "離職理由/職場における事情/その他_具体的理由", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), Temp & "離職理由/その他_具体的理由", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), Temp & "具体的事情記載欄_事業主用", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), Temp & "離職者本人の判断/離職理由に異議の有無", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), Temp & "離職者本人の判断/署名欄", oNodeList)

            ' Switches the prefix to the continuation sheet. Every write from here on lands under
            ' the _2 element, so moving a field across this line moves it to the other sheet.
            Temp = "A-250046-004_2/"

            ' Cells 279 to 293 repeat the header fields (numbers, name, leaving date, employer) on
            ' the continuation sheet. They are read from their own cells rather than from cells 3
            ' to 28, so the two sheets show whatever the row holds in each place.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), Temp & "続紙_被保険者番号/被保険者番号4桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), Temp & "続紙_被保険者番号/被保険者番号6桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), Temp & "続紙_被保険者番号/被保険者番号CD", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), Temp & "続紙_事業所番号/事業所番号4桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), Temp & "続紙_事業所番号/事業所番号6桁", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), Temp & "続紙_事業所番号/事業所番号CD", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), Temp & "続紙_離職者氏名_フリガナ", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), Temp & "続紙_離職者氏名", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), Temp & "続紙_離職年月日/年号", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), Temp & "続紙_離職年月日/年", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), Temp & "続紙_離職年月日/月", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), Temp & "続紙_離職年月日/日", oNodeList)

            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), Temp & "続紙_事業主/住所", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), Temp & "続紙_事業主/氏名_上段", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), Temp & "続紙_事業主/氏名_下段", oNodeList)

            ' Second twelve-row wage table, laid out like the first. Row i reads cells 294+15i to
            ' 308+15i, so i=0 uses 294–308 and i=11 uses 459–473, with cell 474 next.
            For i = 0 To 11
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + (i * 15))), Temp & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + (i * 15))), Temp & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(296 + (i * 15))), Temp & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(297 + (i * 15))), Temp & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(298 + (i * 15))), Temp & "続紙_賃金支払状況等2/短期雇用特例被保険者", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(299 + (i * 15))), Temp & "続紙_賃金支払状況等2", i + 1, "賃金支払基礎日数", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(300 + (i * 15))), Temp & "続紙_賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(301 + (i * 15))), Temp & "続紙_賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(302 + (i * 15))), Temp & "続紙_賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(303 + (i * 15))), Temp & "続紙_賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(304 + (i * 15))), Temp & "続紙_賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(305 + (i * 15))), Temp & "続紙_賃金支払状況等2", i + 1, "賃金額A", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(306 + (i * 15))), Temp & "続紙_賃金支払状況等2", i + 1, "賃金額B", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(307 + (i * 15))), Temp & "続紙_賃金支払状況等2", i + 1, "賃金額計", oNodeList)
                intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(308 + (i * 15))), Temp & "続紙_賃金支払状況等2", i + 1, "備考", oNodeList)
            Next

            ' Cells 474 and 475 hold the continuation sheet's wage remarks and the attorney note.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(474)), Temp & "続紙_賃金に関する特記事項", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(475)), Temp & "続紙_社会保険労務士記載欄/付記欄", oNodeList)

            ' Cells 476 to 478 go to check_flg, check_flg2 and check_flg3 as trimmed text, the
            ' same way as any other field.
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(476)), Temp & "check_flg", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(477)), Temp & "check_flg2", oNodeList)
            intSetItemCount = intSetItemCount + basSetXMLCom.SetXMLItemWrite(Trim(strFileLineData.strFileCellData(478)), Temp & "check_flg3", oNodeList)

            ' Checked only after every write call has been made, so each call runs even when an
            ' earlier one returned non-zero. A non-zero sum logs -40 and returns -1 without
            ' saving, so the _01 file keeps the template's copied contents.
            If intSetItemCount <> 0 Then
                Call ErrLogMake(-40, intSinseiNum, "")
                oNodeList = Nothing
                xmlDoc = Nothing
                Exit Function
            End If

            '+++++++++++++++++++++++++++++++++++++++++++++++++
            'XMLファイルのセーブ
            sRtn = basXMLAccess.XMLSave(FilePath, xmlDoc)
            '+++++++++++++++++++++++++++++++++++++++++++++++++

            If sRtn <> 0 Then
                ' A save failure is logged as -46 and returns -1, and the folder step is not
                ' attempted.
                Call ErrLogMake(-46, intSinseiNum, "")
                oNodeList = Nothing
                xmlDoc = Nothing
                Exit Function
            End If

            ''' ２０１８年提供終了対応　フォルダ変更 ''' 2018/12/01　ここから↓
            ' -- ２０１９年改正対応　2019/01/10 -- ''''
            MostPrevName = GetFileName(FilePath)

            ' The set number is passed plus one, so AppointSetFolder and the log line below see
            ' 1-based numbers: intSinSetNum 0 becomes set 1. MostPrevName is passed alongside the
            ' path, and whatever value it holds after this call is what gets stored in
            ' strSinseiUnit.
            sRtn = AppointSetFolder(FilePath, intSinSetNum + 1, MostPrevName)

            If sRtn <> 0 Then
                Call ErrLogMake(-41, intSinseiNum, "")  'セットフォルダーが指定されていませんエラーログ出力関数呼び出し
                oNodeList = Nothing
                xmlDoc = Nothing
                Exit Function
            End If
            ' -- ここまで↑ -- ''''
            strSinseiUnit.strTempFileName(0) = MostPrevName
            ' Reached only on full success, after the file name has been stored in slot 0 of
            ' strTempFileName. The log uses the same 1-based set number given to AppointSetFolder.
            Call GSLogOut(CStr(intSinSetNum + 1) & " セット目 申請書ファイル作成 完了!")

            ' The COM references are dropped before returning, as on each error branch above.
            oNodeList = Nothing
            xmlDoc = Nothing

            ' The only place where the result becomes 0.
            SetXML20839_2 = 0
            Exit Function
        Else
            ' Failure to load the working copy is logged as -42. No field is written, and control
            ' falls through to the final assignment, which returns -1.
            Call ErrLogMake(-42, intSinseiNum, "")
        End If
        ' Reached only from the load-failure branch, because every path inside the success branch
        ' exits earlier. It assigns -1, which the result already holds.
        SetXML20839_2 = ErrCode
    End Function

End Module
