Option Strict Off
Option Explicit On

Imports MSXML2

''' <summary>
''' Fills one form and its continuation sheet from a single data line. A fixed template under the
''' application's XML folder is copied, loaded, written item by item, saved and moved into the
''' folder for the set. FileID gives both the template name and the working copy name.
''' </summary>
Module basSetXML20789_2

    '-------------------------------------------------------------------------------
    '   定数宣言
    '-------------------------------------------------------------------------------
    Private Const FileID As String = "495000020789030536" '帳票ID

    '********************************************************************************
    '*  [機能]  被保険者離職証明書のXMLに書き込む(続紙あり)
    '*  [引数]
    '*  [戻値]  0:正常終了、0以外:異常終了
    '*  [作成] 2019/08/09
    '********************************************************************************
    Public Function SetXML20789_2(ByRef strFileLineData As basIkkatuRun.T_FileData, _
                                ByVal intSinSetNum As Short, _
                                ByRef strSinseiUnit As basIkkatuRun.ikkatuFileSetUnit) As Short

        ' Loop counter shared by both wage row loops. Each loop starts it again at 0 and runs to
        ' 11, so the second loop does not depend on the value the first one leaves behind.
        Dim i As Short
        ' Running total of the return codes from every item write for this set. It is checked
        ' once, after the last check_flg write.
        Dim iRet As Short
        ' Holds the status of the load, the save and the move in turn. Each value is tested right
        ' after it is set, so no status carries over from one step to the next.
        Dim iErrSts As Short
        ' Bare file name of the saved working copy. It is used both to move the file and to record
        ' it in the set unit.
        Dim strFileName As String

        ' Holds the copied template in memory. Every item write changes only this in-memory tree
        ' until XMLSave runs.
        Dim xmlDom As DOMDocument60
        ' Node passed to every item write, so all item paths below are resolved from it.
        Dim xmlNodeBody As MSXML2.IXMLDOMNode
        Dim iXmlErr As Short
        Dim sXmlPath As String
        ' Path of the working copy. The load, the save and the file name lookup all use it, so the
        ' same file passes through each step.
        Dim sXmlSave As String
        ' Prefix added in front of every item name. It holds the main sheet prefix first and the
        ' continuation sheet prefix later, and the point where it switches decides which sheet
        ' each item lands on.
        Dim sXmlPrefix As String

        ' A new document is created on each call, so nothing from an earlier set stays in memory.
        xmlDom = New MSXML2.DOMDocument60
        ' Starts as Nothing. The writes below receive whatever XMLLoad leaves in it.
        xmlNodeBody = Nothing
        ' The result starts as -1, so every early exit reports failure. It becomes 0 only after
        ' the file is saved, moved and its name recorded.
        iXmlErr = -1
        ' The item write total must start at zero, or a set with no item errors would still be
        ' rejected.
        iRet = 0

        ' The template must exist before the copy. FileCopy raises an exception when the source
        ' file is missing, and this function has no handler that turns that into the -1 result.
        sXmlPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The template is copied to a fixed working name, and all writes and the save go to that
        ' copy. The name never varies, so each call overwrites the previous working file and sets
        ' must be processed one at a time.
        FileCopy(sXmlPath, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        ' This string must match the copy target built just above. If the two differ, the load
        ' reads a file the copy did not produce.
        sXmlSave = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        ' The root name DataRoot is passed with the body node variable. A nonzero status skips
        ' every write, the save and the move, and the function then returns -1.
        iErrSts = basXMLAccess.XMLLoad(sXmlSave, "DataRoot", xmlDom, xmlNodeBody)
        If iErrSts <> 0 Then
            ' Error codes logged by this function are -42 for load, -40 for item write, -46 for
            ' save and -41 for moving the file into the set folder.
            Call basErrLogMake.ErrLogMake(-42, intSinseiNum, "")
        Else

            'Prefix作成
            sXmlPrefix = "A-250046-004_1/"

            ' Return codes of all item writes are summed and checked only after the last item. A
            ' single bad field still lets the remaining fields be attempted, and any nonzero total
            ' rejects the whole set before saving.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), sXmlPrefix & "被保険者番号/被保険者番号4桁", xmlNodeBody)
            ' Cells 3 to 5 carry the insured person's number in three parts. Each part is written
            ' to its own item as trimmed text, without being joined or checked here. Cells 0 to 2
            ' are not read by this function.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), sXmlPrefix & "被保険者番号/被保険者番号6桁", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), sXmlPrefix & "被保険者番号/被保険者番号CD", xmlNodeBody)
            ' The office number is split the same way, over cells 6 to 8.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), sXmlPrefix & "事業所番号/事業所番号4桁", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), sXmlPrefix & "事業所番号/事業所番号6桁", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), sXmlPrefix & "事業所番号/事業所番号CD", xmlNodeBody)
            ' The name reading in cell 9 is written before the name in cell 10, following the
            ' form's item order.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), sXmlPrefix & "離職者氏名_フリガナ", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), sXmlPrefix & "離職者氏名", xmlNodeBody)
            ' The separation date is spread over four cells, 11 to 14, for era, year, month and
            ' day. No date conversion happens here, and each part is written as trimmed text.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), sXmlPrefix & "離職年月日/年号", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), sXmlPrefix & "離職年月日/年", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), sXmlPrefix & "離職年月日/月", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), sXmlPrefix & "離職年月日/日", xmlNodeBody)
            ' Business name and address come from cells 15 and 16, followed by a phone number
            ' split into three cells, 17 to 19.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), sXmlPrefix & "事業所/名称", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), sXmlPrefix & "事業所/所在地", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), sXmlPrefix & "事業所/電話番号/市外局番", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), sXmlPrefix & "事業所/電話番号/市内局番", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), sXmlPrefix & "事業所/電話番号/加入者番号", xmlNodeBody)
            ' The departing worker's postal code takes two cells, 20 and 21. The address follows
            ' in 22, then a three-part phone number in 23 to 25.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), sXmlPrefix & "離職者の住所又は居所/郵便番号/配達局番号", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), sXmlPrefix & "離職者の住所又は居所/郵便番号/町域番号", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), sXmlPrefix & "離職者の住所又は居所/住所", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), sXmlPrefix & "離職者の住所又は居所/電話番号/市外局番", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), sXmlPrefix & "離職者の住所又は居所/電話番号/市内局番", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), sXmlPrefix & "離職者の住所又は居所/電話番号/加入者番号", xmlNodeBody)
            ' Employer address and a two-line employer name come from cells 26 to 28.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), sXmlPrefix & "事業主/住所", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), sXmlPrefix & "事業主/氏名_上段", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), sXmlPrefix & "事業主/氏名_下段", xmlNodeBody)
            ' Only the month and day of the day after separation are taken, from cells 29 and 30.
            ' No year item is written.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), sXmlPrefix & "離職日の翌日/月", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), sXmlPrefix & "離職日の翌日/日", xmlNodeBody)
            ' The first wage row is written with full paths from 10 cells, 31 to 40. Unlike the
            ' looped rows, it has no end month or day and no short-term item, so it does not
            ' follow the 15-cell row pattern.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), sXmlPrefix & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), sXmlPrefix & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), sXmlPrefix & "賃金支払状況等1/賃金支払基礎日数", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), sXmlPrefix & "賃金支払状況等1/賃金支払対象期間_開始/月", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), sXmlPrefix & "賃金支払状況等1/賃金支払対象期間_開始/日", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), sXmlPrefix & "賃金支払状況等1/賃金支払対象期間_基礎日数", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), sXmlPrefix & "賃金支払状況等1/賃金額A", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), sXmlPrefix & "賃金支払状況等1/賃金額B", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), sXmlPrefix & "賃金支払状況等1/賃金額計", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), sXmlPrefix & "賃金支払状況等1/備考", xmlNodeBody)
            ' Twelve wage rows of 15 cells each. Row i reads cells 41+i*15 to 55+i*15 and is
            ' written as row i+1. For example, i=0 uses cells 41–55 and i=11 uses cells 206–220.
            ' Changing the row count or width shifts every cell index read after this loop.
            For i = 0 To 11
                ' Each call passes the section path, the 1-based row number and the leaf name
                ' separately. The first argument is 2 in every call.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(41 + (i * 15))), sXmlPrefix & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + (i * 15))), sXmlPrefix & "賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", xmlNodeBody)
                ' The end of the insured period comes from the third and fourth cells of each row.
                ' For i=1 that is cells 58 and 59.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + (i * 15))), sXmlPrefix & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (i * 15))), sXmlPrefix & "賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", xmlNodeBody)
                ' The fifth cell of each row goes to leaf 月 under the short-term item. For i=0
                ' that is cell 45.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (i * 15))), sXmlPrefix & "賃金支払状況等2/短期雇用特例被保険者", i + 1, "月", xmlNodeBody)
                ' Here the base path is the section itself and the field name is the leaf. The
                ' date items instead pass a sub-item path with a 月 or 日 leaf.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (i * 15))), sXmlPrefix & "賃金支払状況等2", i + 1, "賃金支払基礎日数", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (i * 15))), sXmlPrefix & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (i * 15))), sXmlPrefix & "賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (i * 15))), sXmlPrefix & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (i * 15))), sXmlPrefix & "賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (i * 15))), sXmlPrefix & "賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", xmlNodeBody)
                ' Wage A, wage B and the total are three separate cells, 52 to 54 when i=0. The
                ' total is taken as given and not computed from A and B.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (i * 15))), sXmlPrefix & "賃金支払状況等2", i + 1, "賃金額A", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (i * 15))), sXmlPrefix & "賃金支払状況等2", i + 1, "賃金額B", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (i * 15))), sXmlPrefix & "賃金支払状況等2", i + 1, "賃金額計", xmlNodeBody)
                ' The remark is the fifteenth and last cell of each row. For i=11 that is cell
                ' 220.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (i * 15))), sXmlPrefix & "賃金支払状況等2", i + 1, "備考", xmlNodeBody)
            Next

            ' Cells resume at 221, directly after the last main sheet wage row.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), sXmlPrefix & "賃金に関する特記事項", xmlNodeBody)
            ' The worker's signature item comes from cell 222.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), sXmlPrefix & "離職者署名", xmlNodeBody)
            ' The preparer's creation date uses the same four-part split as the separation date,
            ' from cells 223 to 226.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), sXmlPrefix & "社会保険労務士記載欄/作成年月日/年号", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), sXmlPrefix & "社会保険労務士記載欄/作成年月日/年", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), sXmlPrefix & "社会保険労務士記載欄/作成年月日/月", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), sXmlPrefix & "社会保険労務士記載欄/作成年月日/日", xmlNodeBody)
            ' Cells 227 to 232 fill the preparer block: the representative display, the name, a
            ' three-part phone number and the note.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), sXmlPrefix & "社会保険労務士記載欄/提出代行者_事務代理者の表示", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), sXmlPrefix & "社会保険労務士記載欄/氏名", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), sXmlPrefix & "社会保険労務士記載欄/電話番号/市外局番", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), sXmlPrefix & "社会保険労務士記載欄/電話番号/市内局番", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), sXmlPrefix & "社会保険労務士記載欄/電話番号/加入者番号", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), sXmlPrefix & "社会保険労務士記載欄/付記欄", xmlNodeBody)
            ' The separation reason choices start at cell 233. Each 選択 item gets its own cell, and
            ' nothing here checks how many of them are filled.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), sXmlPrefix & "離職理由/事業主記入欄/選択1_1", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), sXmlPrefix & "離職理由/事業主記入欄/選択1_2", xmlNodeBody)


            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), sXmlPrefix & "離職理由/事業主記入欄/選択2", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), sXmlPrefix & "離職理由/事業主記入欄/選択3_1", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(237)), sXmlPrefix & "離職理由/事業主記入欄/選択3_2", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(238)), sXmlPrefix & "離職理由/事業主記入欄/選択3_3", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), sXmlPrefix & "離職理由/事業主記入欄/選択3_4", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), sXmlPrefix & "離職理由/事業主記入欄/選択4_1", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), sXmlPrefix & "離職理由/事業主記入欄/選択4_2", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), sXmlPrefix & "離職理由/事業主記入欄/選択4_3_1", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), sXmlPrefix & "離職理由/事業主記入欄/選択4_3_2", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(244)), sXmlPrefix & "離職理由/事業主記入欄/選択5_1_1", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(245)), sXmlPrefix & "離職理由/事業主記入欄/選択5_1_2", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), sXmlPrefix & "離職理由/事業主記入欄/選択5_1_3", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), sXmlPrefix & "離職理由/事業主記入欄/選択5_1_4", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), sXmlPrefix & "離職理由/事業主記入欄/選択5_1_5", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), sXmlPrefix & "離職理由/事業主記入欄/選択5_1_6", xmlNodeBody)
            ' Cell 479 is written here, between cells 249 and 250. The write order follows the
            ' form's item order, not the cell order, so cells 479 to 488 are spread through the
            ' separation reason section.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(479)), sXmlPrefix & "離職理由/事業主記入欄/選択5_1_7", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), sXmlPrefix & "離職理由/事業主記入欄/選択5_2", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), sXmlPrefix & "離職理由/事業主記入欄/選択6", xmlNodeBody)
            ' The retirement age block reads cells 252 to 255 in order.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), sXmlPrefix & "離職理由/定年/定年_年齢", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), sXmlPrefix & "離職理由/定年/継続雇用希望の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), sXmlPrefix & "離職理由/定年/継続雇用希望者_離職理由", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), sXmlPrefix & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", xmlNodeBody)
            ' Cells 480 to 487 are read in sequence for the employment period items, even though
            ' they sit after the continuation sheet cells in the data line.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(480)), sXmlPrefix & "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(481)), sXmlPrefix & "離職理由/雇用期間到来/雇用期間到来_通算契約期間", xmlNodeBody)

            ' The renewal count comes from cell 482, continuing the out-of-order run that began at
            ' 480.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(482)), sXmlPrefix & "離職理由/雇用期間到来/雇用期間到来_契約更新回数", xmlNodeBody)

            ' Cells 483 to 487 each fill one item of the employment period block, in cell order.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(483)), sXmlPrefix & "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(484)), sXmlPrefix & "離職理由/雇用期間到来/当初_上限到来による離職当否", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(485)), sXmlPrefix & "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(486)), sXmlPrefix & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(487)), sXmlPrefix & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", xmlNodeBody)

            ' The contract expiry block reads cells 256 to 270, with cell 488 inserted after cell
            ' 262.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), sXmlPrefix & "離職理由/契約期間満了/派遣労働者の選択", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_1回の契約期間", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_通算契約期間", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_契約更新回数", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", xmlNodeBody)

            ' Cell 488 is the highest cell this function reads, so each data line must hold at
            ' least 489 cells.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(488)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", xmlNodeBody)

            ' Reading resumes at cell 263 after cell 488. Cells 262 and 263 are neighbours in the
            ' data line but not in the write order.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), sXmlPrefix & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", xmlNodeBody)
            ' The non-regular worker items, cells 264 to 270, follow the regular worker items.
            ' They have no non-renewal notice or added-clause item and add a dispatch instruction
            ' choice instead.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), sXmlPrefix & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), sXmlPrefix & "離職理由/契約期間満了/常用労働者以外_通算契約期間", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), sXmlPrefix & "離職理由/契約期間満了/常用労働者以外_契約更新回数", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), sXmlPrefix & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), sXmlPrefix & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), sXmlPrefix & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), sXmlPrefix & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", xmlNodeBody)
            ' Cells 271 to 275 hold free-text reasons for several reason categories.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), sXmlPrefix & "離職理由/希望退職又は退職勧奨_その他_具体的理由", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), sXmlPrefix & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), sXmlPrefix & "離職理由/職場における事情/事業所移転により通勤困難_所在地", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), sXmlPrefix & "離職理由/職場における事情/その他_具体的理由", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), sXmlPrefix & "離職理由/その他_具体的理由", xmlNodeBody)
            ' Cell 276 holds the employer's description. Cells 277 and 278 hold the worker's
            ' objection choice and signature, the last cells of the main sheet.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), sXmlPrefix & "具体的事情記載欄_事業主用", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), sXmlPrefix & "離職者本人の判断/離職理由に異議の有無", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), sXmlPrefix & "離職者本人の判断/署名欄", xmlNodeBody)
            ' From here items go to the continuation sheet. The prefix is replaced rather than
            ' extended, and the field names carry their own 続紙_ prefix.
            sXmlPrefix = "A-250046-004_2/"
            ' The continuation header cells 279 to 293 repeat the main sheet's numbers, name, date
            ' and employer fields. They are read from their own cells and not copied from cells 3
            ' to 28, so both copies must be filled in the data line.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), sXmlPrefix & "続紙_被保険者番号/被保険者番号4桁", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), sXmlPrefix & "続紙_被保険者番号/被保険者番号6桁", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), sXmlPrefix & "続紙_被保険者番号/被保険者番号CD", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), sXmlPrefix & "続紙_事業所番号/事業所番号4桁", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), sXmlPrefix & "続紙_事業所番号/事業所番号6桁", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), sXmlPrefix & "続紙_事業所番号/事業所番号CD", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), sXmlPrefix & "続紙_離職者氏名_フリガナ", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), sXmlPrefix & "続紙_離職者氏名", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), sXmlPrefix & "続紙_離職年月日/年号", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), sXmlPrefix & "続紙_離職年月日/年", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), sXmlPrefix & "続紙_離職年月日/月", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), sXmlPrefix & "続紙_離職年月日/日", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), sXmlPrefix & "続紙_事業主/住所", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), sXmlPrefix & "続紙_事業主/氏名_上段", xmlNodeBody)
            ' This is the lower employer name line, cell 293. The wage loop starts at the next
            ' cell, 294.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), sXmlPrefix & "続紙_事業主/氏名_下段", xmlNodeBody)
            ' This has the same 15-cell row layout as the main sheet, starting at cell 294. For
            ' example, i=0 uses cells 294–308 and i=11 uses cells 459–473, so the next cell read
            ' after the loop is 474.
            For i = 0 To 11
                ' The call shape is the same as in the main sheet loop, but with the 続紙_ section
                ' name. Row numbers again run from 1 to 12, so rows on the two sheets share
                ' numbers and differ only by path.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", i + 1, "日", xmlNodeBody)
                ' The end month and day of the insured period come from cells 296 and 297 when
                ' i=0, and from 461 and 462 when i=11.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(296 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(297 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", i + 1, "日", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(298 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/短期雇用特例被保険者", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(299 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2", i + 1, "賃金支払基礎日数", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(300 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/賃金支払対象期間_開始", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(301 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/賃金支払対象期間_開始", i + 1, "日", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(302 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/賃金支払対象期間_終了", i + 1, "月", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(303 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2/賃金支払対象期間_終了", i + 1, "日", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(304 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2", i + 1, "賃金支払対象期間_基礎日数", xmlNodeBody)
                ' Wage A, wage B and the total are again separate cells, 305 to 307 when i=0,
                ' written without any arithmetic.
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(305 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2", i + 1, "賃金額A", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(306 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2", i + 1, "賃金額B", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(307 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2", i + 1, "賃金額計", xmlNodeBody)
                iRet = iRet + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(308 + (i * 15))), sXmlPrefix & "続紙_賃金支払状況等2", i + 1, "備考", xmlNodeBody)
            Next
            ' Cells 474 and 475 follow directly after the last continuation wage row.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(474)), sXmlPrefix & "続紙_賃金に関する特記事項", xmlNodeBody)
            ' The continuation note comes from cell 475. The main sheet note was cell 232, so the
            ' two notes are filled independently.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(475)), sXmlPrefix & "続紙_社会保険労務士記載欄/付記欄", xmlNodeBody)
            ' The three check_flg items are written under the continuation sheet prefix from cells
            ' 476 to 478.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(476)), sXmlPrefix & "check_flg", xmlNodeBody)
            ' The flags take consecutive cells, so adding a flag would land on cell 479, which is
            ' already read as a separation reason choice.
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(477)), sXmlPrefix & "check_flg2", xmlNodeBody)
            iRet = iRet + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(478)), sXmlPrefix & "check_flg3", xmlNodeBody)

            ' Nothing has been saved yet at this point, so the working copy still holds only
            ' template content plus the partial writes in memory are discarded.
            If iRet <> 0 Then
                ' A single -40 entry covers every item failure in the set. The log does not say
                ' which item failed.
                Call basErrLogMake.ErrLogMake(-40, intSinseiNum, "")
                ' References are released before each early exit, in the same way as at the end of
                ' the success path.
                xmlNodeBody = Nothing
                xmlDom = Nothing
                ' iXmlErr is still -1 here, so the function returns failure.
                SetXML20789_2 = iXmlErr
                Exit Function
            End If

            ' The save targets the working path, so the copied template contents are overwritten
            ' with the filled document.
            iErrSts = basXMLAccess.XMLSave(sXmlSave, xmlDom)
            ' A save failure returns before the move, so no file name is recorded for this set.
            If iErrSts <> 0 Then
                Call basErrLogMake.ErrLogMake(-46, intSinseiNum, "")
                xmlNodeBody = Nothing
                xmlDom = Nothing
                SetXML20789_2 = iXmlErr
                Exit Function
            End If

            '申請書ファイルを申請書フォルダに移動する
            strFileName = GetFileName(sXmlSave)
            ' The set number is passed 1-based, matching the number shown in the completion log
            ' message.
            iErrSts = AppointSetFolder(sXmlSave, intSinSetNum + 1, strFileName)

            ' On a failed move, strTempFileName(0) is left unchanged for this set.
            If iErrSts <> 0 Then
                ' The save has already succeeded at this point, so a -41 entry separates a failed
                ' placement from a failed save.
                Call basErrLogMake.ErrLogMake(-41, intSinseiNum, "")
                xmlNodeBody = Nothing
                xmlDom = Nothing
                SetXML20789_2 = iXmlErr
                Exit Function
            End If

            '申請書ファイル名を保持する
            strSinseiUnit.strTempFileName(0) = strFileName

            ' This message is logged only after the file name has been recorded in slot 0.
            GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

            '終了処理
            xmlNodeBody = Nothing
            ' The document is released before the success code is set, so the file on disk is all
            ' that remains of it.
            xmlDom = Nothing

            ' Success is signalled only here. Every other path leaves the result at -1.
            iXmlErr = 0
        End If

        ' Returns 0 on success, or -1 after any load, write, save or move failure.
        SetXML20789_2 = iXmlErr

    End Function

End Module
