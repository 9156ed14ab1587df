' Builds one filled-in application XML from a single row of input cells by copying a template XML,
' filling its elements and handing the saved copy on. The template in the application's XML folder
' is copied to a fixed working file and loaded into a DOM. Each trimmed cell is then written to an
' element addressed by a slash-separated path under one of two page prefixes, and the 12 wage rows
' on each page repeat a 15-cell pattern. Every item writer's status is summed into one total. The
' save and folder-placement steps run only if that total is zero, and success is the only path
' that returns 0 and records the file name in the caller's unit.
Option Strict Off
Option Explicit On
Module basSetXML20661_2
    '   概要）　離職証明書の申請書XMLファイルを作成する
    '   引数)　strFileLineData : ファイルの１行のデータ
    '   戻値)　0 正常処理　else エラー

    Private Const FileID As String = "495000020661030313"

    ''' <summary>
    ''' Reads cells 3 to 488 of strFileLineData.strFileCellData, so the row must hold at least 489
    ''' entries. intSinSetNum is a zero-based set number: it is shown as intSinSetNum + 1 in the
    ''' folder step and the log. strSinseiUnit is ByRef so that the caller sees the file name stored
    ''' in strTempFileName(0) on success. The return value is 0 on success and -1 on every error
    ''' path.
    ''' </summary>
    Public Function SetXML20661_2(ByRef strFileLineData As T_FileData, _
                                    ByVal intSinSetNum As Short, _
                                    ByRef strSinseiUnit As ikkatuFileSetUnit _
                                ) As Short

        ' Running total of the status codes from every SetXMLItemWrite and SetXMLItemAcc2 call. It
        ' starts at 0, and only a total that is still 0 after all writes lets the document be
        ' saved.
        Dim result As Short = 0        '返り値
        Dim Restemp As Short
        ' The DOM that the template is loaded into and that XMLSave writes back to the working
        ' file; the same instance is passed to both calls.
        Dim xmlDOMDocument As New MSXML2.DOMDocument60
        ' Set by XMLLoad to the node that every item path is resolved against, then passed to each
        ' writer call.
        Dim CommElmNode As MSXML2.IXMLDOMNode
        Dim sinsei As String
        Dim FileName As String
        Dim OriginalFilePath As String
        Dim tmpFilePath As String

        CommElmNode = Nothing
        ' Sets -1 as the default result before any work is done. Every GoTo Last skips the final
        ' assignment of 0, so each error exit returns -1 without setting it again.
        SetXML20661_2 = -1 'エラーの場合はエラーを通知する

        ' The untouched template is copied instead of loaded directly, so the writes and XMLSave
        ' below change only the copy and the template stays clean for the next call.
        OriginalFilePath = My.Application.Info.DirectoryPath & "\XML\495000020661030313.xml"
        ' The working copy always has the same name, so each call replaces the copy made by the
        ' previous set before filling it again. A FileCopy failure raises an exception, not a
        ' status code, so it leaves the function without going through Last or ErrLogMake.
        FileCopy(OriginalFilePath, My.Application.Info.DirectoryPath & "\XML\495000020661030313_01.xml")
        tmpFilePath = My.Application.Info.DirectoryPath & "\XML\495000020661030313_01.xml"

First:
        ' Loads the working copy and points CommElmNode at the DataRoot element; every path
        ' written below is relative to that node.
        Restemp = XMLLoad(tmpFilePath, "DataRoot", xmlDOMDocument, CommElmNode) 'ﾃﾝﾌﾟﾚｰﾄﾌｧｲﾙのﾛｰﾄﾞ
        ' A load failure logs code -42 and exits before any item is written.
        If Restemp <> 0 Then 'ｴﾗｰの場合
            Call ErrLogMake(-42, intSinseiNum, "")
            GoTo Last
        End If

        '----必ず設定する項目----

Second:

        ' Prefix for the first page of the form. Each path below is this prefix plus a relative
        ' element path; the prefix changes once, at the continuation page.
        sinsei = "A-250594-001_1/"

        'XML書き込み　申請者情報
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), sinsei & "被保険者番号/被保険者番号4桁", CommElmNode)
        ' The first-page header fields take cells 3 through 8 in order: three parts of the insured
        ' number, then three parts of the office number.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), sinsei & "被保険者番号/被保険者番号6桁", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), sinsei & "被保険者番号/被保険者番号CD", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), sinsei & "事業所番号/事業所番号4桁", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), sinsei & "事業所番号/事業所番号6桁", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), sinsei & "事業所番号/事業所番号CD", CommElmNode)

        ' Name, separation date (era, year, month, day) and office details follow in cells 9 to
        ' 19, each cell going to the path on its line.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), sinsei & "離職者氏名_フリガナ", CommElmNode)      '離職者氏名　フリガナ
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), sinsei & "離職者氏名", CommElmNode)             '離職者氏名
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), sinsei & "離職年月日/年号", CommElmNode)       '年号
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), sinsei & "離職年月日/年", CommElmNode)         '年
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), sinsei & "離職年月日/月", CommElmNode)         '月
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), sinsei & "離職年月日/日", CommElmNode)         '日
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), sinsei & "事業所/名称", CommElmNode)    '事業所名称
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), sinsei & "事業所/所在地", CommElmNode)      '事業所所在地
        ' The office phone number is split into three cells (17, 18, 19) and written to three
        ' sibling elements, not one string.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), sinsei & "事業所/電話番号/市外局番", CommElmNode)        '電話番号
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), sinsei & "事業所/電話番号/市内局番", CommElmNode)   '電話番号
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), sinsei & "事業所/電話番号/加入者番号", CommElmNode)   '電話番号

        ' The worker's address block uses cells 20 to 25: two postal-code parts, the address, then
        ' three phone-number parts.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), sinsei & "離職者の住所又は居所/郵便番号/配達局番号", CommElmNode)      '離職者の住所又は居所　郵便番号1
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), sinsei & "離職者の住所又は居所/郵便番号/町域番号", CommElmNode)      '離職者の住所又は居所　郵便番号2
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), sinsei & "離職者の住所又は居所/住所", CommElmNode)        '離職者の住所又は居所　住所
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), sinsei & "離職者の住所又は居所/電話番号/市外局番", CommElmNode)    '離職者の住所又は居所　電話番号1
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), sinsei & "離職者の住所又は居所/電話番号/市内局番", CommElmNode)    '離職者の住所又は居所　電話番号2
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), sinsei & "離職者の住所又は居所/電話番号/加入者番号", CommElmNode)    '離職者の住所又は居所　電話番号3
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), sinsei & "事業主/住所", CommElmNode)    		'事業主　住所
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), sinsei & "事業主/氏名_上段", CommElmNode)    		'事業主　氏名
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), sinsei & "事業主/氏名_下段", CommElmNode)    		'事業主　氏名
        ' Cells 29 and 30 hold only a month and a day for the day after separation; no year
        ' element is written here.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), sinsei & "離職日の翌日/月", CommElmNode)    		'離職日の翌日　月
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), sinsei & "離職日の翌日/日", CommElmNode)    		'離職日の翌日　日
        ' Cells 31 to 40 fill the single fixed wage row 賃金支払状況等1, written with SetXMLItemWrite,
        ' not with the numbered writer used in the loop.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), sinsei & "賃金支払状況等1/被保険者期間算定対象期間_開始/月", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), sinsei & "賃金支払状況等1/被保険者期間算定対象期間_開始/日", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), sinsei & "賃金支払状況等1/賃金支払基礎日数", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), sinsei & "賃金支払状況等1/賃金支払対象期間_開始/月", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), sinsei & "賃金支払状況等1/賃金支払対象期間_開始/日", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), sinsei & "賃金支払状況等1/賃金支払対象期間_基礎日数", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), sinsei & "賃金支払状況等1/賃金額A", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), sinsei & "賃金支払状況等1/賃金額B", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), sinsei & "賃金支払状況等1/賃金額計", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), sinsei & "賃金支払状況等1/備考", CommElmNode)

        ' Loop counter shared by both wage-row loops on the two pages.
        Dim n As Short
        ' Fills 12 numbered wage rows. Each row uses 15 consecutive cells starting at 41 + n * 15,
        ' so row n + 1 covers cells 41 + 15n to 55 + 15n. For example, n = 2 (row 3) starts at
        ' cell 71 and ends at 85, and the last row (n = 11) ends at cell 220, just before cell 221
        ' below.
        For n = 0 To 11
            ' SetXMLItemAcc2 receives the group path, the 1-based row number n + 1 and a leaf name
            ' ("月", "日" and so on) as separate arguments, instead of one full path string.
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(41 + n * 15)), sinsei & "賃金支払状況等2/被保険者期間算定対象期間_開始", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(42 + n * 15)), sinsei & "賃金支払状況等2/被保険者期間算定対象期間_開始", n + 1, "日", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(43 + n * 15)), sinsei & "賃金支払状況等2/被保険者期間算定対象期間_終了", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + n * 15)), sinsei & "賃金支払状況等2/被保険者期間算定対象期間_終了", n + 1, "日", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + n * 15)), sinsei & "賃金支払状況等2/短期雇用特例被保険者", n + 1, "月", CommElmNode)
            ' For row-level items the group path is 賃金支払状況等2 itself and the leaf name carries the
            ' item name, so these paths have one level less than the period start and end pairs
            ' above.
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + n * 15)), sinsei & "賃金支払状況等2", n + 1, "賃金支払基礎日数", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + n * 15)), sinsei & "賃金支払状況等2/賃金支払対象期間_開始", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + n * 15)), sinsei & "賃金支払状況等2/賃金支払対象期間_開始", n + 1, "日", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + n * 15)), sinsei & "賃金支払状況等2/賃金支払対象期間_終了", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + n * 15)), sinsei & "賃金支払状況等2/賃金支払対象期間_終了", n + 1, "日", CommElmNode)
            '賃金支払対象期間_基礎日数
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + n * 15)), sinsei & "賃金支払状況等2", n + 1, "賃金支払対象期間_基礎日数", CommElmNode)
            '賃金額
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + n * 15)), sinsei & "賃金支払状況等2", n + 1, "賃金額A", CommElmNode)
            ' Cells 52, 53 and 54 (plus n * 15) go to amount A, amount B and the total. Each value
            ' is written as it was read; no total is computed here.
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + n * 15)), sinsei & "賃金支払状況等2", n + 1, "賃金額B", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + n * 15)), sinsei & "賃金支払状況等2", n + 1, "賃金額計", CommElmNode)
            '備考
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + n * 15)), sinsei & "賃金支払状況等2", n + 1, "備考", CommElmNode)
        Next

        ' Cell 221 comes straight after the last loop cell (220), so the remarks on wages continue
        ' the first-page sequence without a gap.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), sinsei & "賃金に関する特記事項", CommElmNode)    '賃金に関する特記事項

        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), sinsei & "離職者署名", CommElmNode)    '離職者署名

        ' The preparer's section uses cells 223 to 232: the preparation date in four cells, the
        ' agent indicator, the name, a three-part phone number and the note field.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(223)), sinsei & "社会保険労務士記載欄/作成年月日/年号", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(224)), sinsei & "社会保険労務士記載欄/作成年月日/年", CommElmNode)    '年
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(225)), sinsei & "社会保険労務士記載欄/作成年月日/月", CommElmNode)    '月
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(226)), sinsei & "社会保険労務士記載欄/作成年月日/日", CommElmNode)    '日

        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(227)), sinsei & "社会保険労務士記載欄/提出代行者_事務代理者の表示", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(228)), sinsei & "社会保険労務士記載欄/氏名", CommElmNode)    '氏名
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(229)), sinsei & "社会保険労務士記載欄/電話番号/市外局番", CommElmNode)    '電話番号
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(230)), sinsei & "社会保険労務士記載欄/電話番号/市内局番", CommElmNode)    '電話番号
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(231)), sinsei & "社会保険労務士記載欄/電話番号/加入者番号", CommElmNode)    '電話番号

        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(232)), sinsei & "社会保険労務士記載欄/付記欄", CommElmNode)    '付記欄

        '離職理由
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(233)), sinsei & "離職理由/事業主記入欄/選択1_1", CommElmNode)
        ' The employer's selections for the reason for leaving take cells 233 to 251, one cell per
        ' selection element. The element name encodes the group and the sub-choice, for example
        ' 選択4_3_1.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(234)), sinsei & "離職理由/事業主記入欄/選択1_2", CommElmNode)

        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(235)), sinsei & "離職理由/事業主記入欄/選択2", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(236)), sinsei & "離職理由/事業主記入欄/選択3_1", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(237)), sinsei & "離職理由/事業主記入欄/選択3_2", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(238)), sinsei & "離職理由/事業主記入欄/選択3_3", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(239)), sinsei & "離職理由/事業主記入欄/選択3_4", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(240)), sinsei & "離職理由/事業主記入欄/選択4_1", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(241)), sinsei & "離職理由/事業主記入欄/選択4_2", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(242)), sinsei & "離職理由/事業主記入欄/選択4_3_1", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(243)), sinsei & "離職理由/事業主記入欄/選択4_3_2", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(244)), sinsei & "離職理由/事業主記入欄/選択5_1_1", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(245)), sinsei & "離職理由/事業主記入欄/選択5_1_2", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(246)), sinsei & "離職理由/事業主記入欄/選択5_1_3", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(247)), sinsei & "離職理由/事業主記入欄/選択5_1_4", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(248)), sinsei & "離職理由/事業主記入欄/選択5_1_5", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(249)), sinsei & "離職理由/事業主記入欄/選択5_1_6", CommElmNode)
        ' The cell index jumps here: 選択5_1_7 is read from cell 479, which lies after the
        ' continuation page's cells, yet it is written at this point in form order. Any new cell
        ' for this block must keep both the row position and the write order consistent.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(479)), sinsei & "離職理由/事業主記入欄/選択5_1_7", CommElmNode)
        ' The sequence goes back to cell 250 right after the jump to 479, so cells 250 and 251
        ' stay contiguous with 249.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(250)), sinsei & "離職理由/事業主記入欄/選択5_2", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(251)), sinsei & "離職理由/事業主記入欄/選択6", CommElmNode)
        ' Cells 252 to 255 describe separation at retirement age: the age, whether continued
        ' employment was wanted, and the reason with its free-text detail.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(252)), sinsei & "離職理由/定年/定年_年齢", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(253)), sinsei & "離職理由/定年/継続雇用希望の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(254)), sinsei & "離職理由/定年/継続雇用希望者_離職理由", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(255)), sinsei & "離職理由/定年/継続雇用希望者_離職理由_その他_具体的理由", CommElmNode)
        ' The employment-period block is read entirely from cells 480 to 487, after cell 479, but
        ' is placed in the document between the retirement and contract-expiry blocks.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(480)), sinsei & "離職理由/雇用期間到来/雇用期間到来_1回の契約期間", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(481)), sinsei & "離職理由/雇用期間到来/雇用期間到来_通算契約期間", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(482)), sinsei & "離職理由/雇用期間到来/雇用期間到来_契約更新回数", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(483)), sinsei & "離職理由/雇用期間到来/当初_短縮した上限到来による離職当否", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(484)), sinsei & "離職理由/雇用期間到来/当初_上限到来による離職当否", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(485)), sinsei & "離職理由/雇用期間到来/定年後_再雇用時に定めた期限到来による離職当否", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(486)), sinsei & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(487)), sinsei & "離職理由/雇用期間到来/通算契約期間上限到来による離職当否_雇止め法理の法定化以前の定め有無", CommElmNode)

        ' The contract-expiry block covers cells 256 to 270. It is split into fields for regular
        ' workers (257 to 263) and for other workers (264 to 270), with the same kinds of facts
        ' recorded for each group.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(256)), sinsei & "離職理由/契約期間満了/派遣労働者の選択", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(257)), sinsei & "離職理由/契約期間満了/常用労働者_1回の契約期間", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(258)), sinsei & "離職理由/契約期間満了/常用労働者_通算契約期間", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(259)), sinsei & "離職理由/契約期間満了/常用労働者_契約更新回数", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(260)), sinsei & "離職理由/契約期間満了/常用労働者_契約更新する_確約合意の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(261)), sinsei & "離職理由/契約期間満了/常用労働者_契約更新しない_明示の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(262)), sinsei & "離職理由/契約期間満了/常用労働者_契約更新時に雇止め通知の有無", CommElmNode)
        ' Cell 488 is the last cell read by this function. It is written between cells 262 and 263
        ' so that the element order follows the form, not the cell order.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(488)), sinsei & "離職理由/契約期間満了/常用労働者_不更新条項追加の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(263)), sinsei & "離職理由/契約期間満了/常用労働者_労働者_契約更新希望申出の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(264)), sinsei & "離職理由/契約期間満了/常用労働者以外_1回の契約期間", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(265)), sinsei & "離職理由/契約期間満了/常用労働者以外_通算契約期間", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(266)), sinsei & "離職理由/契約期間満了/常用労働者以外_契約更新回数", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(267)), sinsei & "離職理由/契約期間満了/常用労働者以外_契約更新する_確約合意の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(268)), sinsei & "離職理由/契約期間満了/常用労働者以外_契約更新しない_明示の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(269)), sinsei & "離職理由/契約期間満了/常用労働者以外_労働者_契約更新希望申出の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(270)), sinsei & "離職理由/契約期間満了/常用労働者以外_適用基準に該当する派遣就業指示の選択", CommElmNode)
        ' Cells 271 to 275 hold the free-text detail fields for the remaining reasons; each goes
        ' to its own path.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(271)), sinsei & "離職理由/希望退職又は退職勧奨_その他_具体的理由", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(272)), sinsei & "離職理由/職場における事情/職種転換等に適応困難_教育訓練の有無", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(273)), sinsei & "離職理由/職場における事情/事業所移転により通勤困難_所在地", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(274)), sinsei & "離職理由/職場における事情/その他_具体的理由", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(275)), sinsei & "離職理由/その他_具体的理由", CommElmNode)

        ' Cell 276 is the employer's free description of the circumstances.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(276)), sinsei & "具体的事情記載欄_事業主用", CommElmNode)    '事業主用

        '離職者本人の判断
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(277)), sinsei & "離職者本人の判断/離職理由に異議の有無", CommElmNode)
        ' Cells 277 and 278 record whether the worker objects to the stated reason, and the
        ' signature field; they are the last first-page cells before the prefix changes.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(278)), sinsei & "離職者本人の判断/署名欄", CommElmNode)    '署名欄

        ' Switches the prefix to the continuation page. All later paths are resolved under 001_2,
        ' and their element names carry the 続紙_ prefix.
        sinsei = "A-250594-001_2/"

        ' The continuation page repeats the header identifiers in cells 279 to 284, in the same
        ' order as cells 3 to 8 on the first page.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(279)), sinsei & "続紙_被保険者番号/被保険者番号4桁", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(280)), sinsei & "続紙_被保険者番号/被保険者番号6桁", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(281)), sinsei & "続紙_被保険者番号/被保険者番号CD", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(282)), sinsei & "続紙_事業所番号/事業所番号4桁", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(283)), sinsei & "続紙_事業所番号/事業所番号6桁", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(284)), sinsei & "続紙_事業所番号/事業所番号CD", CommElmNode)

        ' Name and separation date repeat in cells 285 to 290, the same layout as cells 9 to 14.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(285)), sinsei & "続紙_離職者氏名_フリガナ", CommElmNode)      '離職者氏名　フリガナ
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(286)), sinsei & "続紙_離職者氏名", CommElmNode)             '離職者氏名
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(287)), sinsei & "続紙_離職年月日/年号", CommElmNode)       '年号
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(288)), sinsei & "続紙_離職年月日/年", CommElmNode)         '年
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(289)), sinsei & "続紙_離職年月日/月", CommElmNode)         '月
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(290)), sinsei & "続紙_離職年月日/日", CommElmNode)         '日

        ' Only the employer's address and the two name lines (cells 291 to 293) are repeated on
        ' this page; the office and worker address blocks are not.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(291)), sinsei & "続紙_事業主/住所", CommElmNode)    		'事業主　住所
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(292)), sinsei & "続紙_事業主/氏名_上段", CommElmNode)    		'事業主　氏名
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(293)), sinsei & "続紙_事業主/氏名_下段", CommElmNode)    		'事業主　氏名

        ' Same 15-cell row pattern as the first loop but based at cell 294. For example, row 1
        ' uses cells 294 to 308 and row 12 (n = 11) uses cells 459 to 473, which ends just before
        ' cell 474.
        For n = 0 To 11
            ' The group paths here carry the 続紙_ prefix, so these rows go into a separate set of
            ' numbered rows from the first page's rows with the same numbers.
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(294 + n * 15)), sinsei & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(295 + n * 15)), sinsei & "続紙_賃金支払状況等2/被保険者期間算定対象期間_開始", n + 1, "日", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(296 + n * 15)), sinsei & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(297 + n * 15)), sinsei & "続紙_賃金支払状況等2/被保険者期間算定対象期間_終了", n + 1, "日", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(298 + n * 15)), sinsei & "続紙_賃金支払状況等2/短期雇用特例被保険者", n + 1, "月", CommElmNode)
            ' As in the first loop, row-level items pass the bare group path and put the item name
            ' in the leaf argument.
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(299 + n * 15)), sinsei & "続紙_賃金支払状況等2", n + 1, "賃金支払基礎日数", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(300 + n * 15)), sinsei & "続紙_賃金支払状況等2/賃金支払対象期間_開始", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(301 + n * 15)), sinsei & "続紙_賃金支払状況等2/賃金支払対象期間_開始", n + 1, "日", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(302 + n * 15)), sinsei & "続紙_賃金支払状況等2/賃金支払対象期間_終了", n + 1, "月", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(303 + n * 15)), sinsei & "続紙_賃金支払状況等2/賃金支払対象期間_終了", n + 1, "日", CommElmNode)
            '賃金支払対象期間_基礎日数
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(304 + n * 15)), sinsei & "続紙_賃金支払状況等2", n + 1, "賃金支払対象期間_基礎日数", CommElmNode)
            '賃金額
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(305 + n * 15)), sinsei & "続紙_賃金支払状況等2", n + 1, "賃金額A", CommElmNode)
            ' Amount B and the total for continuation row n + 1 come from cells 306 + n * 15 and
            ' 307 + n * 15.
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(306 + n * 15)), sinsei & "続紙_賃金支払状況等2", n + 1, "賃金額B", CommElmNode)
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(307 + n * 15)), sinsei & "続紙_賃金支払状況等2", n + 1, "賃金額計", CommElmNode)
            '備考
            result = result + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(308 + n * 15)), sinsei & "続紙_賃金支払状況等2", n + 1, "備考", CommElmNode)
        Next

        ' Cells 474 and 475 follow directly after the last continuation row (473) and hold the
        ' page's remarks on wages and the preparer's note field.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(474)), sinsei & "続紙_賃金に関する特記事項", CommElmNode)    '賃金に関する特記事項
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(475)), sinsei & "続紙_社会保険労務士記載欄/付記欄", CommElmNode)    '付記欄
        ' Cells 476 to 478 go to three flag elements named check_flg, check_flg2 and check_flg3.
        ' They are written under the continuation page prefix like every other item after the
        ' prefix change.
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(476)), sinsei & "check_flg", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(477)), sinsei & "check_flg2", CommElmNode)
        result = result + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(478)), sinsei & "check_flg3", CommElmNode)

        ' Every write has been tried before this check, so one failed item does not stop the rest
        ' from being attempted. Any nonzero total logs -40, and the document is never saved, which
        ' leaves the working copy as plain template content.
        If result <> 0 Then         'ｴﾗｰならXML、DOMﾉｰﾄﾞを解放する
            Call ErrLogMake(-40, intSinseiNum, "")
            ' The node is released before the document on every exit path, in the same order each
            ' time.
            CommElmNode = Nothing
            xmlDOMDocument = Nothing
            GoTo Last
        End If

        ' Writes the DOM back over the working copy that was loaded, not over the template.
        Restemp = XMLSave(tmpFilePath, xmlDOMDocument)               'XMLファイルの上書き保存

        ' A save failure logs -46 and exits before the file is handed on.
        If Restemp <> 0 Then            'ｴﾗｰならXML、DOMﾉｰﾄﾞを解放する
            Call ErrLogMake(-46, intSinseiNum, "")
            CommElmNode = Nothing
            xmlDOMDocument = Nothing
            GoTo Last
        End If

        ' Takes the file name from the working path, so the name given to AppointSetFolder and
        ' recorded below is always the same fixed working-file name.
        FileName = GetFileName(tmpFilePath)
        ' Moves or registers the saved file for the 1-based set number; a nonzero status logs -41,
        ' and no file name is then recorded in strSinseiUnit.
        Restemp = AppointSetFolder(tmpFilePath, intSinSetNum + 1, FileName)
        If Restemp <> 0 Then            'ｴﾗｰならXML、DOMﾉｰﾄﾞを解放する
            Call ErrLogMake(-41, intSinseiNum, "")
            CommElmNode = Nothing
            xmlDOMDocument = Nothing
            GoTo Last
        End If

        ' Only slot 0 of strTempFileName is set, and only once every earlier step has succeeded,
        ' so the caller finds a name there only after a complete save and placement.
        strSinseiUnit.strTempFileName(0) = FileName
        ' Logs completion with the 1-based set number, the same number that was passed to
        ' AppointSetFolder.
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        'XML、DOMﾉｰﾄﾞを解放する
        CommElmNode = Nothing
        ' Releases the DOM on the success path too, after the file has been saved and placed.
        xmlDOMDocument = Nothing

        ' The single place where the result becomes 0; error paths jump past it to Last and keep
        ' -1.
        SetXML20661_2 = 0
' Common exit target for every GoTo; it does nothing, so cleanup has to happen before each jump.
Last:
    End Function

End Module
