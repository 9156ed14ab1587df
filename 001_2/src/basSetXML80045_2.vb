' Fills one application XML document from a single parsed input line. A template XML in the
' application's XML folder is copied to a working "_01" file and loaded. Each field is then
' written from a fixed cell index of strFileLineData.strFileCellData to a path under the DataRoot
' node. Plain fields go through SetXMLItemWrite, and the two 12-row wage tables go through
' SetXMLItemAcc2 with a 1-based row number. Write results are summed and checked only after every
' write; the document is then saved, placed in the set's folder and its name stored in the
' caller's unit. The function returns 0 only when all of these steps succeed and -1 otherwise,
' logging a different ErrLogMake code at each failure point.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports MSXML2

Module basSetXML80045_2
    'Add 2004/06/14
    '一括対応_特例全国_Add_2017/09/28
    '2017/09/28 申請書様式改正対応

    '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    '　機能　：　ＸＭＬ編集ルーチン　１枚目コード80045申請書（２枚申請の１枚目）　　
    '　返り値：　0    --> 成功／-1    --> Ｅｒｒｏｒ（復帰なし）
    '＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝＝
    Const FileID = "495008680045800451"


    ''' <summary>
    ''' Reads cells 3 through 406 of strFileLineData without changing them. The only caller-visible
    ''' change is strSinseiUnit.strTempFileName(0), set after the folder placement succeeds.
    ''' intSinSetNum is used plus one for both the folder call and the log text, so set 0 is
    ''' reported as set 1.
    ''' </summary>
    Public Function SetXML80045_2(ByRef strFileLineData As T_FileData, ByVal intSinSetNum As Short, ByRef strSinseiUnit As ikkatuFileSetUnit) As Short
        Dim i_1 As Short
        Dim i_cnt As Short
        Dim objRoot As MSXML2.IXMLDOMNode
        Dim objXMLDOMDocument As New MSXML2.DOMDocument60
        Dim strSrc As String
        Dim strDst As String
        Dim strSinseiPath As String
        Dim strSinseiName As String
        Dim lngRtn As Short


        objRoot = Nothing
        ' The default result is -1, so the early exit after a failed load and the error label both
        ' return -1. Only the end of the success path replaces it with 0.
        SetXML80045_2 = -1
        ' Running total of every write result below. It is tested once after the last write, so a
        ' failing field does not stop the later ones from being attempted.
        i_cnt = 0

        strSrc = My.Application.Info.DirectoryPath & "\XML\" & FileID & ".xml"
        ' The working copy is what gets loaded, edited and saved, so the template itself is never
        ' modified here. There is no On Error or Try in this function, so a failing copy raises an
        ' exception instead of returning -1.
        Call FileCopy(strSrc, My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml")

        ' The same path is used for loading, saving and the later folder placement, so the saved
        ' edits are the file that gets placed.
        strSinseiPath = My.Application.Info.DirectoryPath & "\XML\" & FileID & "_01.xml"
        'XMLファイルをロード
        lngRtn = XMLLoad(strSinseiPath, "DataRoot", objXMLDOMDocument, objRoot)
        ' A load failure logs -42 and leaves directly through Exit Function, bypassing the error
        ' label.
        If lngRtn <> 0 Then
            Call ErrLogMake(-42, intSinseiNum, "")
            Exit Function
        End If

        '書き込み参照先
        '申請書
        strDst = "A-250073-102_1/"

        'XMLファイル更新

        '一括対応_特例全国_Mod_2017/09/28
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(3)), strDst & "被保険者番号/被保険者番号4桁", objRoot)
        ' Cells 3 to 5 are written to three separate child paths of one parent. Each value is
        ' trimmed first, so a cell holding only spaces is written as an empty string.
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(4)), strDst & "被保険者番号/被保険者番号6桁", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(5)), strDst & "被保険者番号/被保険者番号CD", objRoot)

        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(6)), strDst & "事業所番号/事業所番号4桁", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(7)), strDst & "事業所番号/事業所番号6桁", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(8)), strDst & "事業所番号/事業所番号CD", objRoot)

        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(9)), strDst & "フリガナ", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(10)), strDst & "六十歳に達した者の氏名", objRoot)
        '事業所の名称及び所在地（電話番号）
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(11)), strDst & "事業所/名称", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(12)), strDst & "事業所/所在地", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(13)), strDst & "事業所/電話番号/市外局番", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(14)), strDst & "事業所/電話番号/市内局番", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(15)), strDst & "事業所/電話番号/加入者番号", objRoot)
        '六十歳に達した者の住所又は居所
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(16)), strDst & "六十歳に達した者の住所又は居所/郵便番号/配達局番号", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(17)), strDst & "六十歳に達した者の住所又は居所/郵便番号/町域番号", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(18)), strDst & "六十歳に達した者の住所又は居所/住所", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(19)), strDst & "六十歳に達した者の住所又は居所/電話番号/市外局番", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(20)), strDst & "六十歳に達した者の住所又は居所/電話番号/市内局番", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(21)), strDst & "六十歳に達した者の住所又は居所/電話番号/加入者番号", objRoot)
        '六十歳に達した日等の年月日
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(22)), strDst & "六十歳に達した日等の年月日/年号", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(23)), strDst & "六十歳に達した日等の年月日/年", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(24)), strDst & "六十歳に達した日等の年月日/月", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(25)), strDst & "六十歳に達した日等の年月日/日", objRoot)
        ' 60歳に達した者の生年月日
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(26)), strDst & "六十歳に達した者の生年月日/年号", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(27)), strDst & "六十歳に達した者の生年月日/年", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(28)), strDst & "六十歳に達した者の生年月日/月", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(29)), strDst & "六十歳に達した者の生年月日/日", objRoot)
        '事業主　住所・氏名
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(30)), strDst & "事業主/住所", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(31)), strDst & "事業主/氏名", objRoot)
        ' Cell 406 is taken out of sequence between cells 31 and 32. It sits at the end of the
        ' line's cell range but belongs to this section of the form.
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(406)), strDst & "確認印又は自筆による署名", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(32)), strDst & "六十歳に達した日等の翌日/月", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(33)), strDst & "六十歳に達した日等の翌日/日", objRoot)

        '賃金支払い状況等
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(34)), strDst & "賃金支払状況等1/被保険者期間算定対象期間_前日/月", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(35)), strDst & "賃金支払状況等1/被保険者期間算定対象期間_前日/日", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(36)), strDst & "賃金支払状況等1/被保険者期間算定対象期間_基礎日数", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(37)), strDst & "賃金支払状況等1/賃金支払対象期間_前日/月", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(38)), strDst & "賃金支払状況等1/賃金支払対象期間_前日/日", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(39)), strDst & "賃金支払状況等1/賃金支払対象期間_基礎日数", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(40)), strDst & "賃金支払状況等1/賃金額A", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(41)), strDst & "賃金支払状況等1/賃金額B", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(42)), strDst & "賃金支払状況等1/賃金額計", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(43)), strDst & "賃金支払状況等1/備考", objRoot)

        ' Each of the 12 rows uses 14 consecutive cells starting at 44 + row * 14, with the row
        ' number passed as i_1 + 1. For example, i_1 = 2 reads cells 72 through 85 into row 3. The
        ' last row ends at cell 44 + 11 * 14 + 13 = 211, which is why the next field reads cell
        ' 212.
        For i_1 = 0 To 11
            '被保険者期間算定対象期間_開始月
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(44 + (i_1 * 14))), strDst & "賃金支払状況等2/被保険者期間算定対象期間_開始", i_1 + 1, "月", objRoot)
            '被保険者期間算定対象期間_開始日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(45 + (i_1 * 14))), strDst & "賃金支払状況等2/被保険者期間算定対象期間_開始", i_1 + 1, "日", objRoot)
            '被保険者期間算定対象期間_終了月
            'Add 2004/09/02
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(46 + (i_1 * 14))), strDst & "賃金支払状況等2/被保険者期間算定対象期間_終了", i_1 + 1, "月", objRoot)
            '被保険者期間算定対象期間_終了日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(47 + (i_1 * 14))), strDst & "賃金支払状況等2/被保険者期間算定対象期間_終了", i_1 + 1, "日", objRoot)

            '被保険者期間算定対象期間_基礎日数
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(48 + (i_1 * 14))), strDst & "賃金支払状況等2", i_1 + 1, "被保険者期間算定対象期間_基礎日数", objRoot)
            '賃金支払対象期間_開始月
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(49 + (i_1 * 14))), strDst & "賃金支払状況等2/賃金支払対象期間_開始", i_1 + 1, "月", objRoot)
            '賃金支払対象期間_開始日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(50 + (i_1 * 14))), strDst & "賃金支払状況等2/賃金支払対象期間_開始", i_1 + 1, "日", objRoot)
            '賃金支払対象期間_終了月
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(51 + (i_1 * 14))), strDst & "賃金支払状況等2/賃金支払対象期間_終了", i_1 + 1, "月", objRoot)
            '賃金支払対象期間_終了日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(52 + (i_1 * 14))), strDst & "賃金支払状況等2/賃金支払対象期間_終了", i_1 + 1, "日", objRoot)
            '賃金支払対象期間_基礎日数
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(53 + (i_1 * 14))), strDst & "賃金支払状況等2", i_1 + 1, "賃金支払対象期間_基礎日数", objRoot)
            '賃金額A
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(54 + (i_1 * 14))), strDst & "賃金支払状況等2", i_1 + 1, "賃金額A", objRoot)
            '賃金額B
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(55 + (i_1 * 14))), strDst & "賃金支払状況等2", i_1 + 1, "賃金額B", objRoot)
            '賃金額計
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(56 + (i_1 * 14))), strDst & "賃金支払状況等2", i_1 + 1, "賃金額計", objRoot)
            '備考
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(57 + (i_1 * 14))), strDst & "賃金支払状況等2", i_1 + 1, "備考", objRoot)
        Next i_1
        '「賃金に関する特記事項」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(212)), strDst & "賃金に関する特記事項", objRoot)
        '社会保険労務士記載欄
        '作成年月日
        '「和暦」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(213)), strDst & "社会保険労務士記載欄/作成年月日/年号", objRoot)
        '「年」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(214)), strDst & "社会保険労務士記載欄/作成年月日/年", objRoot)
        '「月」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(215)), strDst & "社会保険労務士記載欄/作成年月日/月", objRoot)
        '「日」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(216)), strDst & "社会保険労務士記載欄/作成年月日/日", objRoot)
        '「提出代行者_事務代理者の表示」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(217)), strDst & "社会保険労務士記載欄/提出代行者_事務代理者の表示", objRoot)
        '「氏名」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(218)), strDst & "社会保険労務士記載欄/氏名", objRoot)
        '「電話番号　市外局番」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(219)), strDst & "社会保険労務士記載欄/電話番号/市外局番", objRoot)
        '「電話番号　市内局番」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(220)), strDst & "社会保険労務士記載欄/電話番号/市内局番", objRoot)
        '「電話番号　局番」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(221)), strDst & "社会保険労務士記載欄/電話番号/加入者番号", objRoot)
        '「付記欄」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(222)), strDst & "社会保険労務士記載欄/付記欄", objRoot)

        'Set7
        strDst = "A-250073-102_2/"
        '続紙
        '  賃金支払い状況等　没キスト編集
        For i_1 = 0 To 11
            'Change 2004/09/02
            '被保険者期間算定対象期間_開始月
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(235 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", i_1 + 1, "月", objRoot)
            '被保険者期間算定対象期間_開始日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(236 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/被保険者期間算定対象期間_開始", i_1 + 1, "日", objRoot)
            '被保険者期間算定対象期間_終了月
            'Add 2004/09/02
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(237 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", i_1 + 1, "月", objRoot)
            '被保険者期間算定対象期間_終了日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(238 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/被保険者期間算定対象期間_終了", i_1 + 1, "日", objRoot)

            '被保険者期間算定対象期間_基礎日数
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(239 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2", i_1 + 1, "被保険者期間算定対象期間_基礎日数", objRoot)
            '賃金支払対象期間_開始月
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(240 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/賃金支払対象期間_開始", i_1 + 1, "月", objRoot)
            '賃金支払対象期間_開始日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(241 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/賃金支払対象期間_開始", i_1 + 1, "日", objRoot)
            '賃金支払対象期間_終了月
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(242 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/賃金支払対象期間_終了", i_1 + 1, "月", objRoot)
            '賃金支払対象期間_終了日
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(243 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2/賃金支払対象期間_終了", i_1 + 1, "日", objRoot)
            '賃金支払対象期間_基礎日数
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(244 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2", i_1 + 1, "賃金支払対象期間_基礎日数", objRoot)
            '賃金額A
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(245 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2", i_1 + 1, "賃金額A", objRoot)
            '賃金額B
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(246 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2", i_1 + 1, "賃金額B", objRoot)
            '賃金額計
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(247 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2", i_1 + 1, "賃金額計", objRoot)
            '備考
            i_cnt = i_cnt + SetXMLItemAcc2(2, Trim(strFileLineData.strFileCellData(248 + (i_1 * 14))), strDst & "続紙/賃金支払状況等2", i_1 + 1, "備考", objRoot)
        Next i_1
        '「賃金に関する特記事項」
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(403)), strDst & "続紙/賃金に関する特記事項", objRoot)

        ' These two flag cells are written under the second section prefix, because strDst was
        ' switched to it before the continuation table and was never changed back.
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(404)), strDst & "check_flg", objRoot)
        i_cnt = i_cnt + SetXMLItemWrite(Trim(strFileLineData.strFileCellData(405)), strDst & "check_flg2", objRoot)

        ' The test is on the sum of all write results. Any nonzero total logs -40 and skips the
        ' save, so the working file on disk keeps the unedited template contents.
        If i_cnt Then
            Call ErrLogMake(-40, intSinseiNum, "")
            GoTo SetXML80045_2_Err
        End If

        ' The edited document is written back over the working copy it was loaded from. A save
        ' failure logs -46.
        lngRtn = XMLSave(strSinseiPath, objXMLDOMDocument)
        If lngRtn <> 0 Then
            Call ErrLogMake(-46, intSinseiNum, "")
            GoTo SetXML80045_2_Err
        End If

        ' Only the file-name part of the working path is kept. It is passed to the folder
        ' placement and then recorded for the caller.
        strSinseiName = GetFileName(strSinseiPath)

        ' Places the saved file into the folder for this set, using the 1-based set number. A
        ' failure logs -41, and the file name is not recorded in the unit.
        lngRtn = AppointSetFolder(strSinseiPath, intSinSetNum + 1, strSinseiName)
        If lngRtn <> 0 Then
            Call ErrLogMake(-41, intSinseiNum, "")
            GoTo SetXML80045_2_Err
        End If


        ' Slot 0 of the unit's temporary file names receives this document's name. This is set
        ' only after the save and the folder placement have both succeeded.
        strSinseiUnit.strTempFileName(0) = strSinseiName
        '申請書ファイルを生成した旨のログメッセージを表示
        Call GSLogOut(intSinSetNum + 1 & " セット目 申請書ファイル作成 完了!")

        ' The success path releases both DOM references itself before returning, because it exits
        ' before reaching the error label's cleanup.
        objRoot = Nothing
        objXMLDOMDocument = Nothing

        ' 0 is assigned only after the XML is written, saved, placed in the folder, recorded in
        ' the unit and logged.
        SetXML80045_2 = 0
        Exit Function

' Reached by any failed write, save or placement. It releases the DOM references and returns the
' -1 set at entry.
SetXML80045_2_Err:
        objRoot = Nothing
        objXMLDOMDocument = Nothing
    End Function

End Module
